namespace IpPbxOutlookAddin
{
    using System;
    using NAudio.Wave;

    /// <summary>Plays a voicemail wave file on a WinMM output device, with pause, position and volume.</summary>
    public sealed class AudioPlayer : IDisposable
    {
        private WaveFileReader reader;
        private WaveOutEvent output;

        public string CurrentDeviceGuid { get; private set; }

        public PlaybackState GetPlaybackState => output?.PlaybackState ?? PlaybackState.Stopped;

        /// <summary>The file's length in whole seconds.</summary>
        public int FileDuration => reader == null ? 0 : (int)reader.TotalTime.TotalSeconds;

        public TimeSpan CurrentTime
        {
            get { return reader?.CurrentTime ?? TimeSpan.Zero; }
            set { if (reader != null) reader.CurrentTime = value; }
        }

        /// <summary>The position in percent of the length.</summary>
        public double CurrentTimePercent => reader == null || reader.TotalTime.Ticks == 0 ? 0 : 100.0 * reader.CurrentTime.Ticks / reader.TotalTime.Ticks;

        /// <summary>Opens the file on the device; WaveInitError when either can't be opened.</summary>
        public AudioInitializeStatus InitializePlayer(string fileName, string deviceGuid, uint volume, int deviceIndex)
        {
            Close();
            try
            {
                reader = new WaveFileReader(fileName);
                output = new WaveOutEvent { DeviceNumber = deviceIndex };
                output.Init(reader);
                output.Volume = Math.Min(volume, 100) / 100f;
                CurrentDeviceGuid = deviceGuid;
                return AudioInitializeStatus.Success;
            }
            catch (Exception e) when (e is System.IO.IOException || e is FormatException || e is DllNotFoundException || e is NAudio.MmException || e is ArgumentException)
            {
                Close();
                return AudioInitializeStatus.WaveInitError;
            }
        }

        public void Play() => output?.Play();

        public void Pause() => output?.Pause();

        /// <summary>Stops and goes back to the start.</summary>
        public void Stop()
        {
            output?.Stop();
            if (reader != null) reader.Position = 0;
        }

        public void SetVolume(float value)
        {
            if (output != null) output.Volume = Math.Max(0f, Math.Min(1f, value));
        }

        private void Close()
        {
            output?.Dispose();
            reader?.Dispose();
            output = null;
            reader = null;
            CurrentDeviceGuid = null;
        }

        public void Dispose() => Close();
    }
}
