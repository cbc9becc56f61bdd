// Stands in for DevExpress: XtraRichEdit's RichEditDocumentServer, a document set as HTML and read back as plain text.
using System;
using System.Net;
using System.Text.RegularExpressions;

namespace DevExpress.XtraRichEdit
{
    public partial class RichEditDocumentServer : IDisposable
    {
        private static readonly Regex Hidden = new Regex(@"<(head|script|style|title)\b[^>]*>.*?</\1\s*>", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex Breaks = new Regex(@"<br\s*/?>|</(p|div|li|tr|h[1-6]|blockquote|pre|table)\s*>", RegexOptions.IgnoreCase);
        private static readonly Regex Tags = new Regex(@"<!--.*?-->|<[^>]*>", RegexOptions.Singleline);
        private static readonly Regex Spaces = new Regex(@"[ \t\r\n\f]+");

        public string HtmlText { get; set; } = string.Empty;

        /// <summary>The document's text: one paragraph a line (CR LF between them), markup dropped, entities decoded.</summary>
        public string Text
        {
            get
            {
                string html = Hidden.Replace(HtmlText ?? string.Empty, string.Empty);
                html = Breaks.Replace(html, "\u2029");
                html = Spaces.Replace(Tags.Replace(html, string.Empty), " ");
                string[] paragraphs = WebUtility.HtmlDecode(html).Replace('\u00A0', ' ').Split('\u2029');
                for (int i = 0; i < paragraphs.Length; i++) paragraphs[i] = paragraphs[i].Trim();
                return string.Join("\r\n", paragraphs).TrimEnd('\r', '\n');
            }
        }

        public void Dispose() { }
    }
}
