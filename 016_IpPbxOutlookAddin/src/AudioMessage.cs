namespace IpPbxOutlookAddin
{
    /// <summary>
    /// Messages used to invoke methods of PhoneDialerForm from other threads.
    /// </summary>
    internal enum AudioMessage {

        /// <summary>
        /// Message shows that system volume level changed. This happens also
        /// when microphone device ('select device' list) is changed.
        /// </summary>
        VolumeChanged = 1,

        /// <summary>
        /// Event shows that Windows selected audio device is changed (Audio devices selection
        /// window is used) for Mic/SpeakerIcon.
        /// </summary>
        DeviceSelectionChanged = 2,

        /// <summary>
        /// Message shows that default Mic/Speaker device changed (this does not mean 
        /// that "default audio device" (in Windows->Controll Panel->Audio/Sound) 
        /// is changed, but "selected Mic device") or was activated/deactivated
        /// (plugged in/pulled out).
        /// </summary>
        DeviceStateChanged = 3,

        /// <summary>
        /// Disable VoicemailPlayer because some errors in setup.
        /// </summary>
        DisableVoicemailPlayer = 4
    }
}
