// Stands in for the PBX client line manager (COM) and the PBX: playing a wave file, timed by the file's own length.
namespace IpPbx.CLMgrLib
{
    using System;
    using System.IO;
    using System.Text;
    using System.Threading;

    /// <summary>
    /// Plays a PCM wave file for as long as its data lasts (data size / byte rate from the RIFF header), looping with
    /// the given pause when asked; calls back when a non-looping play ends. Stop ends it without the callback.
    /// </summary>
    internal sealed class Playback
    {
        private readonly TimeSpan length;
        private readonly bool loop;
        private readonly int interval;
        private readonly Action finished;
        private Timer timer;
        private bool stopped;

        public Playback(string fileName, bool loop, int loopInterval, Action finished)
        {
            length = Length(fileName);
            this.loop = loop;
            interval = Math.Max(0, loopInterval);
            this.finished = finished;
        }

        public void Start()
        {
            lock (this)
            {
                if (stopped) return;
                timer = new Timer(Elapsed, null, length, Timeout.InfiniteTimeSpan);
            }
        }

        public void Stop()
        {
            lock (this)
            {
                stopped = true;
                timer?.Dispose();
            }
        }

        private void Elapsed(object state)
        {
            lock (this)
            {
                if (stopped) return;
                if (loop)
                {
                    timer.Change(length + TimeSpan.FromMilliseconds(interval), Timeout.InfiniteTimeSpan);
                    return;
                }
                stopped = true;
                timer.Dispose();
            }
            finished();
        }

        /// <summary>Playing time of a RIFF/WAVE file.</summary>
        internal static TimeSpan Length(string fileName)
        {
            using (var r = new BinaryReader(File.OpenRead(fileName)))
            {
                if (Encoding.ASCII.GetString(r.ReadBytes(4)) != "RIFF") throw new InvalidDataException(fileName + " is no wave file.");
                r.ReadInt32();
                if (Encoding.ASCII.GetString(r.ReadBytes(4)) != "WAVE") throw new InvalidDataException(fileName + " is no wave file.");
                int byteRate = 0;
                while (r.BaseStream.Position + 8 <= r.BaseStream.Length)
                {
                    string id = Encoding.ASCII.GetString(r.ReadBytes(4));
                    uint size = r.ReadUInt32();
                    long next = r.BaseStream.Position + size + (size & 1);
                    if (id == "fmt ")
                    {
                        r.ReadBytes(8);
                        byteRate = r.ReadInt32();
                    }
                    else if (id == "data")
                    {
                        if (byteRate <= 0) break;
                        long bytes = Math.Min(size, r.BaseStream.Length - r.BaseStream.Position);
                        return TimeSpan.FromMilliseconds(bytes * 1000.0 / byteRate);
                    }
                    r.BaseStream.Position = next;
                }
                throw new InvalidDataException(fileName + " has no playable data.");
            }
        }
    }
}
