/*
 * Fenlario Dial 520 device with a toggling mute strategy that unmutes the microphone under the
 * device lock when built. On SetMuted it overwrites the strategy's flag with the requested value.
 */
using System;
using System.Runtime.InteropServices;

using DorriNor;
using IpPbx.Client.AudioDevices.SDK;

namespace IpPbx.Client.Devices.Audio.Plugins
{
	/// <summary>
	/// Implements a the Fenlario Dial 520
	/// </summary>
	[
		ComVisible(true),
		Guid("193E5821-3F68-480c-921D-314E0C4FECA4"),
		ClassInterface(ClassInterfaceType.None),
		ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]
	public class FenlarioDial520 : FenlarioGenericAudioDevice
	{
		public FenlarioDial520(IHidTelephonyDevice device)
			: base(device)
		{
			Trace ("Constructor FenlarioDial520 (device)");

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
				// Unlock runs in finally, so the lock is released even when unmuting throws.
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
