using System;
using System.IO;
using System.Linq;
using System.Threading;
using Microsoft.Extensions.Logging;
using OEMSettings.ProjectSpecifics;
using wellevex.Extensions.Logging;
using wellevex.Tracing;
using Xunit;

namespace wellevexExtensionsLogging.Tests
{
    public class TraceLoggerTests
    {
        [Fact]
        public void LoggerWritesErrorsThroughTheTrace()
        {
            var folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ProjectConstants.CompanyName, ProjectConstants.ProductName);
            Directory.CreateDirectory(folder);
            var marker = "logger-test-" + Guid.NewGuid().ToString("N");
            var factory = new LoggerFactory();
            factory.AddProvider(new TraceLoggerProvider(TraceObjects.DefaultTrace));
            var logger = factory.CreateLogger("EF");
            logger.LogError(marker);
            logger.LogInformation(marker + "-info");
            LogWriter.GetLogWriter().Connect();
            string text = null;
            for (var i = 0; i < 100 && text == null; i++)
            {
                Thread.Sleep(200);
                text = Directory.GetFiles(folder, "*.log").Select(f => { try { return File.ReadAllText(f); } catch (IOException) { return ""; } })
                    .FirstOrDefault(t => t.Contains(marker));
            }
            Assert.NotNull(text);
            Assert.Contains("ERROR:", text);
            // The default switch stands at Error, so the information line is left out.
            Assert.DoesNotContain(marker + "-info", text);
        }
    }
}
