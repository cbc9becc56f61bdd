/*
 * Fenlario device that adds a RINGER channel, served by the speaker control, to the generic
 * device's channels. It uses a toggling mute strategy and unmutes the microphone under the device
 * lock when built. Each explicit SetMuted writes the requested value into that strategy.
 */
using System;
using System.Runtime.InteropServices;

using DorriNor;
using IpPbx.Client.AudioDevices.SDK;

namespace IpPbx.Client.Devices.Audio.Plugins
{
	/// <summary>
	/// Implements a Fenlario Device PRO 9470
	/// </summary>
	[
		ComVisible(true),
		Guid("4BD03442-C80C-4bf1-BD26-DE5343A81E0A"),
		ClassInterface(ClassInterfaceType.None),
		ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]	
	public class FenlarioDevicePROGO : FenlarioGenericAudioDevice
	{

		public FenlarioDevicePROGO(IHidTelephonyDevice device)
			: base(device)
		{
			Trace ("Constructor FenlarioDevicePRO9470 (device)");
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
		
		#region AudioDevice Implementation
		public override bool IsSoundChannelSupported(AudioMode am, SoundChannel sc)
		{
			// RINGER is accepted for every audio mode before the base checks run.
			if (sc == SoundChannel.RINGER)
			{
				return true;
			}

			return base.IsSoundChannelSupported(am, sc);
		}

		public override string GetSoundChannelID(SoundChannel sc)
		{
			if (sc == SoundChannel.RINGER)
			{
				// RINGER has no control of its own and reports the speaker's ID.
				return GetSoundChannelID(SoundChannel.SPKR);
			}

			return base.GetSoundChannelID(sc);
		}

		public override void SetVolume(SoundChannel sc, ushort volume)
		{
			Trace(string.Format("Set Volume ({0}, {1})", sc, volume));
			
			try
			{
				IAudioVolumeControl ctrl = null;
				
				// Ringer volume goes to the speaker control, so it also changes the speaker
				// volume.
				if (sc == SoundChannel.SPKR || sc == SoundChannel.RINGER)
				{
					ctrl = GetSpeakerDeviceDescription();
				}	
				else if (sc == SoundChannel.MIC)
				{
					ctrl = GetCaptureDeviceDescription();
				}
				
				if (ctrl != null)
				{
					// Values above 255 make Convert.ToByte throw; the catch passes that to
					// HandleGeneralException and no volume is set.
					ctrl.VolumePercent = Convert.ToByte(volume);
				}
			}
			catch (Exception e)
			{
				HandleGeneralException(e);
			}
		}

		public override void SetMuted(bool muted)
		{
			// After the base call, the strategy's flag gets the requested value, so its next
			// toggle starts from it.
			base.SetMuted(muted);
			(MuteStrategy as PersistentMuteStrategy).Muted = muted;
		}
		#endregion
		
	}
}
