/*
 * Fenlario Handset 450 that defaults to handset mode, prefers the Handset audio mode, uses a
 * toggling mute strategy and unmutes the microphone under the device lock when built. Hook reports
 * from the device pass through HookStrategy to InternalSetHookedOff. Hook notifications always
 * carry DefaultFormFactor rather than the mode passed in.
 */
using System;
using System.Runtime.InteropServices;

using DorriNor;
using IpPbx.Client.AudioDevices.SDK;

namespace IpPbx.Client.Devices.Audio.Plugins
{
	/// <summary>
	/// Implements a Fenlario Handset 450
	/// </summary>
	[
		ComVisible(true),
		Guid("64347C41-7EED-4EF4-96F5-2445FFFF591C"),
		ClassInterface(ClassInterfaceType.None),
		ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]
	public class FenlarioHandset450 : FenlarioGenericAudioDevice
	{
		public FenlarioHandset450(IHidTelephonyDevice device)
			: base(device)
		{
			Trace ("Constructor FenlarioHandset450 (device)");
			// Set before the rest of the constructor, so hook notifications carry HANDSET.
			DefaultFormFactor = AudioMode.HANDSET;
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
				Unlock();
			}
		}

        public override AudioModeField PreferredAudioModes => AudioModeField.Handset;

        public override void SetMuted(bool muted)
		{
			base.SetMuted(muted);
			(MuteStrategy as PersistentMuteStrategy).Muted = muted;
		}

		protected override void TriggerHookedOffEvent(bool hookOffState, AudioMode am)
		{
			Trace(string.Format("TriggerHookedOffEvent ({0})", GetSafeDeviceName()));

			// The am argument is ignored; 1 is sent for off hook and 0 for on hook.
			try 
			{	
				// send notification
				FireOnHook((hookOffState)?(short)1:(short)0, DefaultFormFactor);
			}
			catch (Exception e)
			{
				HandleGeneralException(e);
			}
		}

		protected override void HandleHookEvent(bool hookOff)
		{
			Trace(string.Format("HandleHookEvent ({0})", GetSafeDeviceName()));

			// The strategy, not hookOff, decides the state passed on, so a toggling strategy flips
			// on every device event.
			bool result = HookStrategy.HookOff(hookOff);

            InternalSetHookedOff(result, false);
		}
	}
}
