namespace IpPbxOutlookAddin
{
    /// <summary>
    /// Audio initialize status.
    /// </summary>
    public enum AudioInitializeStatus
    {
        /// <summary>
        /// Only FatalError means every microphone and playback device is disabled; WaveInitError is
        /// a lesser failure.
        /// </summary>
        Success = 0,
        WaveInitError = 1,

        /// <summary>
        /// All devices (Mic/Playback) are disabled in system.
        /// </summary>
        FatalError = 2
    }
}
