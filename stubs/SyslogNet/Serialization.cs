// Stands in for SyslogNet.Client's RFC 5424 serializer: HEADER, STRUCTURED-DATA and a UTF-8 MSG with its BOM (RFC 5424 section 6).
using System;
using System.IO;
using System.Linq;
using System.Text;

namespace SyslogNet.Client.Serialization
{
    public interface ISyslogMessageSerializer
    {
        void Serialize(SyslogMessage message, Stream stream);
    }

    public class SyslogRfc5424MessageSerializer : ISyslogMessageSerializer
    {
        private const string NilValue = "-";

        public void Serialize(SyslogMessage message, Stream stream)
        {
            var header = new StringBuilder();
            header.Append('<').Append((int)message.Facility * 8 + (int)message.Severity).Append('>').Append(message.Version);
            header.Append(' ').Append(message.DateTimeOffset.HasValue ? message.DateTimeOffset.Value.ToString("yyyy-MM-ddTHH:mm:ss.ffffffK") : NilValue);
            header.Append(' ').Append(HeaderField(message.HostName, 255));
            header.Append(' ').Append(HeaderField(message.AppName, 48));
            header.Append(' ').Append(HeaderField(message.ProcId, 128));
            header.Append(' ').Append(HeaderField(message.MsgId, 32));
            header.Append(' ');

            var elements = message.StructuredDataElements.ToList();
            if (elements.Count == 0)
            {
                header.Append(NilValue);
            }
            foreach (var element in elements)
            {
                header.Append('[').Append(SdName(element.SdId));
                foreach (var parameter in element.Parameters)
                {
                    header.Append(' ').Append(SdName(parameter.Key)).Append("=\"").Append(EscapeParamValue(parameter.Value)).Append('"');
                }
                header.Append(']');
            }

            var bytes = Encoding.ASCII.GetBytes(header.ToString());
            stream.Write(bytes, 0, bytes.Length);

            if (!string.IsNullOrEmpty(message.Message))
            {
                stream.WriteByte((byte)' ');
                var utf8 = new UTF8Encoding(true);
                var preamble = utf8.GetPreamble();
                stream.Write(preamble, 0, preamble.Length);
                var body = utf8.GetBytes(message.Message);
                stream.Write(body, 0, body.Length);
            }
        }

        // HOSTNAME, APP-NAME, PROCID and MSGID: printable US-ASCII (33-126) cut to their length, NILVALUE when empty.
        private static string HeaderField(string value, int maxLength)
        {
            if (string.IsNullOrEmpty(value)) return NilValue;
            var printable = new string(value.Where(c => c >= 33 && c <= 126).ToArray());
            if (printable.Length == 0) return NilValue;
            return printable.Length > maxLength ? printable.Substring(0, maxLength) : printable;
        }

        // SD-ID and PARAM-NAME: printable US-ASCII except '=', SP, ']' and '"', at most 32 characters.
        private static string SdName(string value)
        {
            var name = new string((value ?? string.Empty).Where(c => c >= 33 && c <= 126 && c != '=' && c != ']' && c != '"').ToArray());
            return name.Length > 32 ? name.Substring(0, 32) : name;
        }

        // PARAM-VALUE: '"', '\' and ']' are escaped with a backslash.
        private static string EscapeParamValue(string value)
        {
            return (value ?? string.Empty).Replace("\\", "\\\\").Replace("\"", "\\\"").Replace("]", "\\]");
        }
    }
}
