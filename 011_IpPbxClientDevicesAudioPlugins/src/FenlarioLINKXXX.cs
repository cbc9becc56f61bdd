/*
 * Fenlario LINK 320/330 device with a toggling mute strategy that unmutes the microphone under the
 * device lock when built. On SetMuted it writes the requested value into the strategy's flag.
 */
using System;
using System.Runtime.InteropServices;

using DorriNor;
using IpPbx.Client.AudioDevices.SDK;

namespace IpPbx.Client.Devices.Audio.Plugins
{
	/// <summary>
	/// Implements a the Fenlario LINK 320/330
	/// </summary>
	[
	ComVisible(true),
	Guid("83D6C7A9-F32D-4470-B39E-1D7EC2DDF0B0"),
	ClassInterface(ClassInterfaceType.None),
	ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]
	public class FenlarioLINKXXX : FenlarioGenericAudioDevice
	{
	 	public FenlarioLINKXXX(IHidTelephonyDevice device)
			: base(device)
		{
			Trace ("Constructor FenlarioLINKXXX (device)");
			MuteStrategy = new PersistentMuteStrategy();
			try
			{
				Lock();
				
				FenlarioDevice.SetMicrophoneMuted(false);
			}
			catch(Exception e)
			{
				AudioDeviceTracer.TraceException (e);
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
