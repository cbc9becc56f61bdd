/*
 * GN 8120 device that replaces the hook, mute and audio-link strategies with toggling ones. When
 * built, it puts the device on hook and unmutes the microphone under the device lock. Each
 * explicit set call forwards to the base and then writes the requested value into the matching
 * strategy.
 */
using System;
using System.Runtime.InteropServices;

using DorriNor;
using IpPbx.Client.AudioDevices.SDK;

namespace IpPbx.Client.Devices.Audio.Plugins
{
	/// <summary>
	/// Implements a Fenlario GN 8120
	/// </summary>
	[
		ComVisible(true),
		Guid("607F5ADD-5E32-4d90-95FE-007B966928EB"),
		ClassInterface(ClassInterfaceType.None),
		ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]
	public class FenlarioGN8120 : FenlarioGenericAudioDevice
	{
		public FenlarioGN8120(IHidTelephonyDevice device)
			: base(device)
		{
			// The strategies are set before the lock block, so they are in place even if the
			// device calls below throw.
			MuteStrategy = new PersistentMuteStrategy ();
			HookStrategy = new PersistentHookStrategy ();
			AudioLinkStrategy = new PersistentAudioLinkStrategy();

			try 
			{
				Lock();
                
                FenlarioDevice.SetHookState(false);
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

        #region AudioDevice Implementation
        public override void SetHookedOff(bool hookedOff)
        {
            // For example, SetHookedOff(true) leaves HookedOff true, so the strategy's next toggle
            // reports on hook.
            base.SetHookedOff(hookedOff);
            (HookStrategy as PersistentHookStrategy).HookedOff = hookedOff;
        }

        public override void SetMuted(bool muted)
        {
            base.SetMuted(muted);
            (MuteStrategy as PersistentMuteStrategy).Muted = muted;
        }

        public override void SetAudioLink(bool open)
        {
            base.SetAudioLink(open);
            (AudioLinkStrategy as PersistentAudioLinkStrategy).AudioLink = open;
        }
		#endregion
	}
}
