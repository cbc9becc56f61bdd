namespace IpPbxOutlookAddin
{
    using System;
    using System.IO;
    using System.Threading;

    /// <summary>
    /// Deletes the voicemail copies the player saved (the Voicemails folder under the temp path), once, the given number of
    /// seconds after the start, when deleting is enabled; a file still in use stays.
    /// </summary>
    public sealed class DeleteWorker
    {
        private readonly Timer timer;

        public DeleteWorker(bool enabled, int startDelaySeconds)
        {
            if (enabled) timer = new Timer(_ => DeleteSavedVoicemails(), null, TimeSpan.FromSeconds(Math.Max(0, startDelaySeconds)), Timeout.InfiniteTimeSpan);
        }

        public static string Folder => Path.Combine(Path.GetTempPath(), "Voicemails");

        private static void DeleteSavedVoicemails()
        {
            if (!Directory.Exists(Folder)) return;
            foreach (var file in Directory.GetFiles(Folder))
            {
                try
                {
                    File.Delete(file);
                }
                catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
                {
                }
            }
        }
    }
}
