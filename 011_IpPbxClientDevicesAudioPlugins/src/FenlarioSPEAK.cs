/*
 * Fenlario speakerphone that defaults to and prefers speaker mode. It adds RINGER and SPKR2
 * channels, both served by the speaker control. It uses a toggling mute strategy and unmutes the
 * microphone under the device lock when built. It uses its own ringer only when it is not the
 * configured ringing device.
 */
using System;
using System.Runtime.InteropServices;

using DorriNor;
using IpPbx.Client.AudioDevices.SDK;

namespace IpPbx.Client.Devices.Audio.Plugins
{
	/// <summary>
	/// Implements a the Fenlario SPEAK 510/810, PRO 94XX, BIZ 2400 MS USB 4xx
	/// </summary>
	[
	ComVisible(true),
	Guid("82347165-0824-45b7-BCAB-9AA48BF66416"),
	ClassInterface(ClassInterfaceType.None),
	ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]	
	public class FenlarioSPEAK : FenlarioGenericAudioDevice
	{

		public FenlarioSPEAK(IHidTelephonyDevice device, string name)
			: base(device)
		{
			// name is used only in this trace.
			Trace (string.Format("Constructor {0} (device)", name));	
 			DefaultFormFactor = AudioMode.SPEAKER;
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
				Unlock();
			}			
		}

        #region AudioDevice Implementation
        public override AudioModeField PreferredAudioModes => AudioModeField.Speaker;

        public override bool IsSoundChannelSupported(AudioMode am, SoundChannel sc)
		{
			// RINGER and SPKR2 are accepted for every mode before the base checks run.
			if (sc == SoundChannel.RINGER || sc == SoundChannel.SPKR2)
			{
				return true;
			}

			return base.IsSoundChannelSupported(am, sc);
		}

		public override string GetSoundChannelID(SoundChannel sc)
		{
			if (sc == SoundChannel.RINGER || sc == SoundChannel.SPKR2)
			{
				// Both extra channels report the speaker's ID, so all three share one control.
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
				
				// Setting the RINGER or SPKR2 volume also changes the speaker volume.
				if (sc == SoundChannel.SPKR || sc == SoundChannel.RINGER || sc == SoundChannel.SPKR2)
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
					// HandleGeneralException and nothing is set.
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
			// The flag gets the requested value after the base call, so the strategy's next toggle
			// starts from it.
			base.SetMuted(muted);
			(MuteStrategy as PersistentMuteStrategy).Muted = muted;
		}
		#endregion
				
		protected override bool UseDeviceRinger(bool isConfiguredRingingDevice)
		{
			// Inverted: true when this device is not the configured ringing device, false when it
			// is.
			return !isConfiguredRingingDevice;
		}
	}
}
