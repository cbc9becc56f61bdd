// Stands in for DevExpress: the rich edit document API that 038 MimeMessageCreator uses (document range, HTML export with an image URI provider, plain text, export options, Office images).
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using DevExpress.Office.Services;
using DevExpress.Office.Utils;
using DevExpress.XtraRichEdit.API.Native;
using DevExpress.XtraRichEdit.Export;

namespace DevExpress.XtraRichEdit
{
    public partial class RichEditDocumentServer
    {
        private Document document;

        /// <summary>The document; it reads the server's current HtmlText.</summary>
        public Document Document => document ?? (document = new Document(this));

        /// <summary>Raised before an export; the handler may change the export options.</summary>
        public event BeforeExportEventHandler BeforeExport;

        internal void OnBeforeExport(BeforeExportEventArgs e) => BeforeExport?.Invoke(this, e);
    }

    public delegate void BeforeExportEventHandler(object sender, BeforeExportEventArgs e);

    public class BeforeExportEventArgs : EventArgs
    {
        public BeforeExportEventArgs(DocumentFormat format, IExporterOptions options) { DocumentFormat = format; Options = options; }
        public DocumentFormat DocumentFormat { get; }
        public IExporterOptions Options { get; }
    }

    public enum DocumentFormat { Undefined, PlainText, Rtf, Html }
}

namespace DevExpress.XtraRichEdit.Export
{
    public interface IExporterOptions { }

    public partial class HtmlDocumentExporterOptions : IExporterOptions
    {
        public Encoding Encoding { get; set; } = Encoding.UTF8;
    }
}

namespace DevExpress.XtraRichEdit.API.Native
{
    public partial class Document
    {
        private static readonly Regex DataImage = new Regex(@"(<img\b[^>]*?\bsrc\s*=\s*)([""'])data:([^;,""']+);base64,([^""']*)\2", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private readonly RichEditDocumentServer server;

        internal Document(RichEditDocumentServer server) { this.server = server; }

        /// <summary>
        /// The document as HTML, declaring the export options' encoding. Each embedded picture (a data: URI) is handed to
        /// the URI provider, and its img source becomes the URI the provider returns.
        /// </summary>
        public override string GetHtmlText(DocumentRange range, IUriProvider provider)
        {
            var options = new HtmlDocumentExporterOptions();
            server?.OnBeforeExport(new BeforeExportEventArgs(DocumentFormat.Html, options));
            string html = Html ?? string.Empty;
            if (!Regex.IsMatch(html, @"<\s*(html|body|p|div|br|span|table|img)\b", RegexOptions.IgnoreCase))
                html = "<p>" + System.Net.WebUtility.HtmlEncode(html).Replace("\r\n", "\n").Replace("\n", "<br>") + "</p>";
            if (provider != null)
            {
                html = DataImage.Replace(html, m =>
                {
                    var image = new OfficeImage(Convert.FromBase64String(m.Groups[4].Value), OfficeImage.GetFormat(m.Groups[3].Value));
                    string uri = provider.CreateImageUri(null, image, null);
                    return uri == null ? m.Value : m.Groups[1].Value + m.Groups[2].Value + uri + m.Groups[2].Value;
                });
            }
            if (!Regex.IsMatch(html, @"<\s*html\b", RegexOptions.IgnoreCase))
                html = "<html><head><meta http-equiv=\"Content-Type\" content=\"text/html; charset=" + options.Encoding.WebName + "\"></head><body>" + html + "</body></html>";
            return html;
        }
    }
}

namespace DevExpress.Office.Services
{
    public interface IUriProvider
    {
        string CreateCssUri(string rootUri, string styleText, string relativeUri);
        string CreateImageUri(string rootUri, OfficeImage image, string relativeUri);
    }
}

namespace DevExpress.Office.Utils
{
    public enum OfficeImageFormat { None, Bmp, Emf, Exif, Gif, Icon, Jpeg, MemoryBmp, Png, Tiff, Wmf }

    /// <summary>A picture of the document with the bytes and format it was stored in.</summary>
    public class OfficeImage
    {
        private readonly byte[] bytes;

        public OfficeImage(byte[] bytes, OfficeImageFormat format) { this.bytes = bytes; RawFormat = format; }

        public OfficeImageFormat RawFormat { get; }

        /// <summary>The picture's bytes in the given format, converted through System.Drawing when it differs from the stored one.</summary>
        public byte[] GetImageBytes(OfficeImageFormat format)
        {
            if (format == RawFormat) return bytes;
            using (var input = new MemoryStream(bytes))
            using (var image = Image.FromStream(input))
            using (var output = new MemoryStream())
            {
                image.Save(output, ToImageFormat(format));
                return output.ToArray();
            }
        }

        public static string GetContentType(OfficeImageFormat format)
        {
            switch (format)
            {
                case OfficeImageFormat.Bmp: case OfficeImageFormat.MemoryBmp: return "image/bmp";
                case OfficeImageFormat.Emf: return "image/x-emf";
                case OfficeImageFormat.Wmf: return "image/x-wmf";
                case OfficeImageFormat.Gif: return "image/gif";
                case OfficeImageFormat.Icon: return "image/x-icon";
                case OfficeImageFormat.Jpeg: case OfficeImageFormat.Exif: return "image/jpeg";
                case OfficeImageFormat.Tiff: return "image/tiff";
                case OfficeImageFormat.Png: return "image/png";
                default: return string.Empty;
            }
        }

        internal static OfficeImageFormat GetFormat(string contentType)
        {
            foreach (OfficeImageFormat format in Enum.GetValues(typeof(OfficeImageFormat)))
                if (format != OfficeImageFormat.MemoryBmp && format != OfficeImageFormat.Exif && string.Equals(GetContentType(format), contentType, StringComparison.OrdinalIgnoreCase))
                    return format;
            return contentType.Equals("image/jpg", StringComparison.OrdinalIgnoreCase) ? OfficeImageFormat.Jpeg : OfficeImageFormat.None;
        }

        private static ImageFormat ToImageFormat(OfficeImageFormat format)
        {
            switch (format)
            {
                case OfficeImageFormat.Bmp: case OfficeImageFormat.MemoryBmp: return ImageFormat.Bmp;
                case OfficeImageFormat.Emf: return ImageFormat.Emf;
                case OfficeImageFormat.Wmf: return ImageFormat.Wmf;
                case OfficeImageFormat.Gif: return ImageFormat.Gif;
                case OfficeImageFormat.Icon: return ImageFormat.Icon;
                case OfficeImageFormat.Jpeg: return ImageFormat.Jpeg;
                case OfficeImageFormat.Exif: return ImageFormat.Exif;
                case OfficeImageFormat.Tiff: return ImageFormat.Tiff;
                default: return ImageFormat.Png;
            }
        }
    }
}
