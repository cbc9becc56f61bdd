// Stands in for Serilog.Sinks.File.Header's HeaderWriter: a file lifecycle hook that writes a header line into a new log file.
using System;
using System.IO;
using System.Text;
using Serilog.Sinks.File;

namespace Serilog.Sinks.File.Header
{
    public class HeaderWriter : FileLifecycleHooks
    {
        private readonly Func<string> headerFactory;
        private readonly bool alwaysWriteHeader;

        public HeaderWriter(Func<string> headerFactory, bool alwaysWriteHeader = false)
        {
            this.headerFactory = headerFactory ?? throw new ArgumentNullException(nameof(headerFactory));
            this.alwaysWriteHeader = alwaysWriteHeader;
        }

        // The header goes in when the file is empty (a new file or a new roll), or on every opening when asked to.
        public override Stream OnFileOpened(Stream underlyingStream, Encoding encoding)
        {
            if (alwaysWriteHeader || underlyingStream.Length == 0)
            {
                var bytes = encoding.GetBytes(headerFactory() + Environment.NewLine);
                underlyingStream.Write(bytes, 0, bytes.Length);
                underlyingStream.Flush();
            }
            return base.OnFileOpened(underlyingStream, encoding);
        }
    }
}
