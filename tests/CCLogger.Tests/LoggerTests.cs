using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Threading;
using CCLogger;
using Microsoft.Win32;
using wellevex.Tracing;
using Xunit;

namespace CCLogger.Tests
{
    /// <summary>
    /// The logger listening on TCP 514 (as root) with its Path in a private Mono registry (MONO_REGISTRY_PATH, read at
    /// the first registry access), and this process's LogWriter connected to it.
    /// </summary>
    public sealed class RunningLogger : IDisposable
    {
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "cclogger-" + Guid.NewGuid().ToString("N"));
        public readonly LogWriter Writer;

        public RunningLogger()
        {
            Directory.CreateDirectory(Folder);
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"));
            using (var options = Registry.LocalMachine.CreateSubKey(@"Software\wellevex Limited\myContactCenter\Logger\Current\Options"))
                options.SetValue("Path", Folder);
            new LoggerListener().Connect();
            Writer = LogWriter.GetLogWriter();
            for (int i = 0; i < 100 && !Writer.IsConnected; i++)
            {
                Writer.Connect();
                Thread.Sleep(200);
            }
            Assert.True(Writer.IsConnected, "LogWriter did not connect to the logger on TCP 514");
            // The socket shows connected before the LogWriter's connect handler has run, which starts a new queue (lines
            // queued before it are dropped) and then sends its notice: the tests queue lines once the notice has landed.
            WaitFor(() => Read(LogFile).Contains("logwriter connected"));
        }

        public string LogFile => Path.Combine(Folder, "myContactCenter.log");

        public static void WaitFor(Func<bool> condition)
        {
            bool met = false;
            for (int i = 0; i < 1200 && !(met = condition()); i++)
                Thread.Sleep(100);
            Assert.True(met);
        }

        public static string Read(string file)
        {
            try
            {
                using (var reader = new StreamReader(new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite | FileShare.Delete)))
                    return reader.ReadToEnd();
            }
            catch (IOException)
            {
                return string.Empty;
            }
        }

        public void Dispose()
        {
            Writer.StopThread();
            Writer.Close();
            try { Directory.Delete(Folder, true); } catch { }
        }
    }

    public class LoggerTests : IClassFixture<RunningLogger>
    {
        private readonly RunningLogger logger;

        public LoggerTests(RunningLogger logger)
        {
            this.logger = logger;
        }

        [Fact]
        public void Line_sent_through_LogWriter_lands_in_the_log_file()
        {
            string line = "line " + Guid.NewGuid();
            logger.Writer.QueueMessage(line);
            RunningLogger.WaitFor(() => RunningLogger.Read(logger.LogFile).Contains(line));
        }

        [Fact]
        public void File_past_the_size_limit_is_moved_gzipped_and_the_new_file_starts_with_the_file_head()
        {
            logger.Writer.LogFileHead = "###FILEHEAD####Type      :\tMaster";
            string filler = new string('x', 100000);
            for (int i = 0; i < 215; i++)
                logger.Writer.QueueMessage(filler);
            string archives = Path.Combine(logger.Folder, "LOGS");
            string[] archived = null;
            RunningLogger.WaitFor(() => Directory.Exists(archives) && (archived = Directory.GetFiles(archives)).Length == 1 && archived[0].EndsWith(".log.gz"));

            using (var gzip = new GZipStream(File.OpenRead(archived[0]), CompressionMode.Decompress))
            using (var reader = new StreamReader(gzip))
                Assert.Contains(filler, reader.ReadToEnd());
            RunningLogger.WaitFor(() => RunningLogger.Read(logger.LogFile).Contains("Master"));
            Assert.True(new FileInfo(logger.LogFile).Length < 21000000);
            Assert.Contains(" Master ", RunningLogger.Read(logger.LogFile).Split('\n').First());
        }
    }
}
