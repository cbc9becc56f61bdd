/*
 * GN 93XX device with toggling hook, mute and audio-link strategies that is put on hook and
 * unmuted under the device lock when built. A RINGER channel, served by the speaker control,
 * exists only while FenlarioAudioDeviceCollection.IsGN93xxRingingDeviceEnabled is true. Channel
 * support, channel IDs and volume each read that flag on every call, so changing it changes their
 * answers at once. Explicit hook, mute and link calls forward to the base and then write the
 * requested value into the matching strategy.
 */
using System;
using System.Runtime.InteropServices;

using DorriNor;
using IpPbx.Client.AudioDevices.SDK;

namespace IpPbx.Client.Devices.Audio.Plugins
{
	/// <summary>
	/// Implements a Fenlario GN 93XX
	/// </summary>
	[
		ComVisible(true),
		Guid("58A0874D-A2B2-42fd-A867-F18807F3E646"),
		ClassInterface(ClassInterfaceType.None),
		ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]	
	public class FenlarioGN93XX : FenlarioGenericAudioDevice
	{
		public FenlarioGN93XX(IHidTelephonyDevice device)
			: base(device)
		{
			HookStrategy = new PersistentHookStrategy();
			MuteStrategy = new PersistentMuteStrategy();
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
			// Overwrites the toggled flag so later toggles start from the requested value.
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

		public override bool IsSoundChannelSupported(AudioMode am, SoundChannel sc)
		{
			// With the flag off, RINGER is left to the base implementation.
			if (FenlarioAudioDeviceCollection.IsGN93xxRingingDeviceEnabled && sc == SoundChannel.RINGER)
			{
				return true;
			}

			return base.IsSoundChannelSupported(am, sc);
		}

		public override string GetSoundChannelID(SoundChannel sc)
		{
			if (FenlarioAudioDeviceCollection.IsGN93xxRingingDeviceEnabled && sc == SoundChannel.RINGER)
			{
				// While enabled, the ringer reports the speaker's channel ID.
				return base.GetSoundChannelID(SoundChannel.SPKR);
			}

			return base.GetSoundChannelID(sc);
		}
		
		public override void SetVolume(SoundChannel sc, ushort volume)
		{
			Trace(string.Format("Set Volume ({0}, {1})", sc, volume));

			try
			{
				IAudioVolumeControl ctrl = null;

				// With the flag off, a RINGER volume matches no branch, ctrl stays null and
				// nothing is set.
				if (sc == SoundChannel.SPKR || (FenlarioAudioDeviceCollection.IsGN93xxRingingDeviceEnabled && sc == SoundChannel.RINGER))
				{
					ctrl = GetSpeakerDeviceDescription();
				}	
				else if (sc == SoundChannel.MIC)
				{
					ctrl = GetCaptureDeviceDescription();
				}

				if (ctrl != null)
				{
					// Values above 255 make Convert.ToByte throw, and the catch passes that to
					// HandleGeneralException.
					ctrl.VolumePercent = Convert.ToByte(volume);
				}
			}
			catch (Exception e)
			{
				HandleGeneralException(e);
			}
		}
		#endregion
	}
}
