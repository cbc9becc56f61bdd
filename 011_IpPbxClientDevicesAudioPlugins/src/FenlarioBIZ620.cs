/*
 * Fenlario BIZ 620 device that uses a toggling mute strategy and clears the microphone mute under
 * the device lock when built. It writes the requested value into that strategy on every explicit
 * SetMuted.
 */
using System;
using System.Runtime.InteropServices;

using DorriNor;
using IpPbx.Client.AudioDevices.SDK;

namespace IpPbx.Client.Devices.Audio.Plugins
{	/// <summary>
	/// Implements a the Fenlario BIZ 620 supporting Handset
	/// </summary>
	[
		ComVisible(true),
		Guid("F7E289AE-41C3-43e3-9C2E-32C4B1BD32C5"),
		ClassInterface(ClassInterfaceType.None),
		ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]
	public class FenlarioBIZ620 : FenlarioGenericAudioDevice
	{
	 	public FenlarioBIZ620(IHidTelephonyDevice device)
			: base(device)
		{
			Trace ("Constructor FenlarioBIZ620 (device)");
			MuteStrategy = new PersistentMuteStrategy();
			try
			{
				Lock();
				
				FenlarioDevice.SetMicrophoneMuted(false);
			}
			catch (Exception e)
			{
				AudioDeviceTracer.TraceException(e);
			}
			finally
			{
				// Unlock runs in finally, so the lock is released even when unmuting throws; the
				// failure is only traced.
				Unlock();
			}
		}
					
		#region AudioDevice Implementation
		public override void SetMuted(bool muted)
		{
			base.SetMuted(muted);
			(MuteStrategy as PersistentMuteStrategy).Muted = muted;
		}
		#endregion
	}
}
