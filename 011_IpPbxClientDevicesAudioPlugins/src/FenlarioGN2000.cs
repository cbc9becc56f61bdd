/*
 * Fenlario GN 2000 device with a toggling mute strategy that unmutes the microphone under the
 * device lock when built. On SetMuted it writes the requested value into the strategy's flag.
 */
using System;
using System.Runtime.InteropServices;

using DorriNor;
using IpPbx.Client.AudioDevices.SDK;

namespace IpPbx.Client.Devices.Audio.Plugins
{
	/// <summary>
	/// Implements a the Fenlario GN 2000
	/// </summary>
	[
		ComVisible(true),
		Guid("26C040FF-20AF-4824-9D24-66107DE974FC"),
		ClassInterface(ClassInterfaceType.None),
		ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]
	public class FenlarioGN2000 : FenlarioGenericAudioDevice
	{
	 	public FenlarioGN2000(IHidTelephonyDevice device)
			: base(device)
		{
			Trace ("Constructor FenlarioGN2000 (device)");
			MuteStrategy = new PersistentMuteStrategy ();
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
				Unlock();
			}
		}
				
		public override void SetMuted(bool muted)
		{
			// The base applies the mute first; the flag is then set so the next toggle starts from
			// the requested value.
			base.SetMuted(muted);
			(MuteStrategy as PersistentMuteStrategy).Muted = muted;
		}
	}
}
