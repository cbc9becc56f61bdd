/*
 * Holds small strategy types that turn a requested audio-link, hook or mute value into the state
 * to apply. It also holds NamedAudioDevice, an abstract base for devices known by a system name
 * and a pair of capture and render GUIDs. Default strategies return the request unchanged, while
 * persistent ones ignore it and flip a stored flag, which the owner can overwrite through a
 * property. NamedAudioDevice loads one shared settings store from an XML file beside the assembly
 * in its static constructor. Each instance then picks its entry by SystemDeviceName for its
 * friendly name and default volumes.
 */
using System;
using System.IO;

using IpPbx.Client.AudioDevices.SDK;
using DorriNor;
using System.Runtime.InteropServices;

namespace IpPbx.Client.Devices.Audio.Plugins
{
    // This IAudioLinkStrategy will just receive the value and assume it's been applied appropriately.
    public class DefaultAudioLinkStrategy : IAudioLinkStrategy
    {
        #region IAudioLinkStrategy Implementation
        public bool SetAudioLink(bool open)
        {
            return open;
        }
        #endregion
    }

    /// <summary>
    /// Implementations return the audio-link state that results from a request, which need not
    /// equal the argument.
    /// </summary>
    public interface IAudioLinkStrategy
    {
        bool SetAudioLink(bool open);
    }

    public class PersistentAudioLinkStrategy : IAudioLinkStrategy
    {
        /// <summary>
        /// Starts false, so the first SetAudioLink call reports the link as open.
        /// </summary>
        bool audioLinkOpen;

        #region IAudioLinkStrategy Implementation
        public bool SetAudioLink(bool ignoredAudioLink)
        {
            // The argument is ignored and each call flips the stored state: false to true on the
            // first call, true to false on the second, whatever is passed.
            audioLinkOpen = !audioLinkOpen;

            return audioLinkOpen;
        }
        #endregion

        /// <summary>
        /// Lets the owner overwrite the toggled state, so the next SetAudioLink flips from the
        /// value written here.
        /// </summary>
        public bool AudioLink
        {
            get { return audioLinkOpen; }
            set { audioLinkOpen = value; }
        }
    }

    // This IHookStrategy will just receive the value and assume it's been applied appropriately.
    public class DefaultHookStrategy : IHookStrategy
    {
        #region IHookStrategy Implementation
        public bool HookOff(bool hook)
        {
            return hook;
        }
        #endregion
    }

    public interface IHookStrategy
    {
        bool HookOff(bool hook);
    }

    public class PersistentHookStrategy : IHookStrategy
    {
        /// <summary>
        /// Starts false, so the first HookOff call reports off hook regardless of its argument.
        /// </summary>
        bool hookedOff;

        #region IHookStrategy Implementation
        public bool HookOff(bool ignoredHook)
        {
            hookedOff = !hookedOff;

            return hookedOff;
        }
        #endregion

        public bool HookedOff
        {
            get { return hookedOff; }
            // Writing this resyncs the toggle, so the next HookOff call starts from the value set.
            set { hookedOff = value; }
        }
    }

    // This IMuteStrategy will just receive the value and assume it's been applied appropriately.
    public class DefaultMuteStrategy : IMuteStrategy
    {
        #region IMuteStrategy Implementation
        public bool SetMuted(bool muted)
        {
            return muted;
        }
        #endregion
    }

    public interface IMuteStrategy
    {
        bool SetMuted(bool muted);
    }

    public class PersistentMuteStrategy : IMuteStrategy
    {
        /// <summary>
        /// Starts false, so the first SetMuted call reports muted regardless of its argument.
        /// </summary>
        bool muted;

        #region IMuteStrategy Implementation
        public bool SetMuted(bool ignoredMuteValue)
        {
            muted = !muted;

            return muted;
        }
        #endregion

        public bool Muted
        {
            get { return muted; }
            // Writing this resyncs the toggle, so the next SetMuted call starts from the value
            // set.
            set { muted = value; }
        }
    }

    [
		ComVisible(true),
		Guid("6AF414F5-9333-492b-BF5D-10EEC36CDD69"), 
		ClassInterface(ClassInterfaceType.None),
		ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]
    public abstract class NamedAudioDevice : AudioDevice
    {
        /// <summary>
        /// Read by the base constructor before any derived constructor body runs, so overrides must
        /// not rely on fields set there; GN8110 and LINK220 return constants.
        /// </summary>
        protected abstract string SystemDeviceName { get; }

        private const string DefaultSettingsFileName = "FenlarioDefaultDeviceSettings.xml";

        private Guid captureDevID = Guid.Empty;
        private Guid renderDevID = Guid.Empty;

        /// <summary>
        /// Shared by all instances and set at most once; stays null when the XML file is missing or
        /// cannot be read.
        /// </summary>
        private static DefaultSettingsStore defaultSettingsStore = null;
        /// <summary>
        /// Null when there is no store, no entry for SystemDeviceName, or the lookup threw.
        /// </summary>
        private DeviceDefaultSettings defaultSettings = null;

        /// <summary>
        /// Runs before the first instance is built, so each constructor sees the store already
        /// loaded or left null.
        /// </summary>
        static NamedAudioDevice()
        {
            InitializeDefaultSettings();
        }

        public NamedAudioDevice(Guid captureDevID, Guid renderDevID) 
            : base()
		{
			try	
			{
				Trace(string.Format("Constructor \"{0}\"", this.GetType()));
                
                // A missing entry is only traced; the device then uses SystemDeviceName as its
                // name and 50 as its default volume.
                if (!InitDeviceDefaultSettings())
                {
                    AudioDeviceTracer.Trace(string.Format("Unable to load default settings for {0}", SystemDeviceName), AudioDeviceTracer.TraceType.Error);
                }

				this.renderDevID = renderDevID;
				this.captureDevID = captureDevID;		
			}
            catch (Exception e)
            {
                HandleGeneralException(e);
            }
        }

        public Guid CaptureDevID
        {
            get { return captureDevID; }
        }

        public Guid RenderDevID
        {
            get { return renderDevID; }
        }

        #region AudioDevice Implementation
        public override AudioModeField PreferredAudioModes => (AudioModeField.Headset);

        public override AudioModeField SupportedAudioModes => PreferredAudioModes;

        public override string FriendlyName
		{
            get
            {
                try
                {
                    // An entry with a null or empty FriendlyName falls back to SystemDeviceName,
                    // like a missing entry.
                    if (defaultSettings != null && !string.IsNullOrEmpty(defaultSettings.FriendlyName))
                    {
                        return defaultSettings.FriendlyName;
                    }
                    else
                    {
                        return SystemDeviceName;
                    }
                }
                catch (Exception e)
                {
                    HandleGeneralException(e);
                }

                // Reached only when reading the name threw.
                return string.Empty;
            }
		}

		public override ushort GetDefaultVolume(AudioMode am, SoundChannel sc)
		{
			Trace(string.Format("GetDefaultVolume (am: {0}, sc: {1})", am, sc));

            try
            {
                ushort volume;

                // The entry's GetDefaultVolume reports through its return value whether it has a
                // volume for this mode and channel.
                if(defaultSettings != null && defaultSettings.GetDefaultVolume(am, sc, out volume))
                {
                    return volume;
                }
            }
            catch (Exception e)
            {
                HandleGeneralException(e);
            }

            // Fallback when there is no entry, no value for (am, sc), or the lookup threw.
            return 50;
		}

		public override bool IsSoundChannelSupported(AudioMode am, SoundChannel sc)
		{
			Trace(string.Format("IsSoundChannelSupported (am: {0}, sc: {1})", am, sc));

            try
            {
                // RINGER and SPKR2 are rejected before the mode check; subclasses that offer them
                // answer in their overrides before calling this.
                if (sc == SoundChannel.RINGER || sc == SoundChannel.SPKR2)
                {
                    return false;
                }

                // Only SPKR and MIC pass, and only in a mode IsAudiomodeSupported accepts; any
                // other channel falls through to false.
                if (IsAudiomodeSupported(am))
                {
                    switch (sc)
                    {
                        case SoundChannel.SPKR:
                        case SoundChannel.MIC:
                            return true;
                    }
                }
            }
            catch (Exception e)
            {
                HandleGeneralException(e);
            }

			return false;
		}

		public override string GetSoundChannelID(SoundChannel sc)
		{
			IAudioVolumeControl ctrl = null;

			// Only SPKR and MIC have controls here; any other channel, or a null control, yields
			// an empty string.
			if (sc == SoundChannel.SPKR)
			{
				ctrl = GetSpeakerDeviceDescription();
			}
			else if (sc == SoundChannel.MIC)
			{
				ctrl = GetCaptureDeviceDescription();
			}

			if (ctrl != null)
			{
                return AudioDevice.FormatGuidForLineMgr(ctrl.GUID);
			}

			return string.Empty;
		}

		public override bool IsChannelUsedByDevice(IAudioVolumeControl ctrl)
		{
			// The control's data flow decides which GUID it is compared with, so a render control
			// whose GUID equals captureDevID still returns false.
			if (ctrl.DataFlow == AudioDeviceDataFlow.Capture)
			{
				return ctrl.GUID.Equals(this.captureDevID);
			}
			else if (ctrl.DataFlow == AudioDeviceDataFlow.Render)
			{
				return ctrl.GUID.Equals(this.renderDevID);
			}

			return false;
		}
		#endregion
		
        /// <summary>
        /// Force the VoIP client to detach from this audio device.
        /// </summary>
        public void SendDetachEvent()
        {
            try
            {
                // An exception from the event goes to HandleGeneralException, not to the caller.
                FireOnDetached();
            }
            catch (Exception e)
            {
                HandleGeneralException(e);
            }
        }

        private static void InitializeDefaultSettings()
        {
            // Only a successful load sets the store, so after a failure it is still null.
            if (defaultSettingsStore != null)
            {
                return;
            }
            
            try
            {
                // Load settings from FenlarioDefaultDeviceSettings.xml, if it exists.
                System.Reflection.Assembly assembly = System.Reflection.Assembly.GetAssembly(typeof(FenlarioGenericAudioDevice));
                
                if (assembly == null)
                {
                    AudioDeviceTracer.Trace("InitializeDefaultSettings: Unable to load assembly.", AudioDeviceTracer.TraceType.Error);
                }
                else
                {
                    // CodeBase is a URI; LocalPath gives the file-system path whose directory
                    // holds the XML file.
                    Uri baseuri = new Uri(assembly.CodeBase);
                    string path = Path.Combine(Path.GetDirectoryName(baseuri.LocalPath), DefaultSettingsFileName);
                    if (File.Exists(path))
                    {
                        using (FileStream fs = File.OpenRead(path))
                        {
                            DefaultSettingsStore store = new DefaultSettingsXMLStore(fs);
                            store.ReadDefaultSettings();
                            // Published only after ReadDefaultSettings returns, so a read failure
                            // leaves the store null.
                            defaultSettingsStore = store;
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // Failures are only traced; devices then run without default settings.
                AudioDeviceTracer.TraceException(e);
            }
        }

        private bool InitDeviceDefaultSettings()
        {
            if (defaultSettingsStore == null)
            {
                return false;
            }
            try
            {
                defaultSettings = defaultSettingsStore.GetDefaultSettingsByInternalName(SystemDeviceName);
            }            
            catch(Exception e)
            {
                AudioDeviceTracer.TraceException(e);
                // A failed lookup is treated like a missing entry.
                defaultSettings = null;
            }

            return defaultSettings != null;
        }
	}
}
