namespace CLMGRLib
{
    /// <summary>
    /// Values start at 1, so default(VIDEOSESSIONSTATES), which is 0, matches no named member.
    /// </summary>
    public enum VIDEOSESSIONSTATES
    {
        VideoSessionNone = 1,
        VideoSessionPending = 2,
        VideoSessionRunning = 3,
        VideoSessionSuspended = 4,
        VideoSessionFailure = 5
    }
}
