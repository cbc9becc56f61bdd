// Stands in for DevExpress: XtraRichEdit's document API on the RichTextBox-based RichEditControl and on RichEditDocumentServer: positions, ranges, caret, text and HTML inserted as text, tables as tab-separated rows, table styles, paragraphs, comments, sections, units, RTF and the HTML exporter.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Net;
using System.Windows.Forms;
using DevExpress.Office.Services;
using DevExpress.XtraRichEdit.API.Native;

namespace DevExpress.XtraRichEdit
{
    public enum RichEditViewType { Simple, Draft, PrintLayout }
    public enum RichEditRulerVisibility { Auto, Visible, Hidden }

    public partial class RichEditControl
    {
        private Document document;

        /// <summary>The document: the text of this RichTextBox.</summary>
        public Document Document => document ?? (document = new Document(this));
        public RichEditControlOptions Options { get; } = new RichEditControlOptions();
        public DevExpress.XtraSpellChecker.SpellChecker SpellChecker { get; set; }
        public RichEditViewType ActiveViewType { get; set; } = RichEditViewType.PrintLayout;
        public DevExpress.XtraRichEdit.Model.DocumentModel Model => new DevExpress.XtraRichEdit.Model.DocumentModel(Document);

        public float DpiX { get { using (var g = CreateGraphics()) return g.DpiX; } }
        public float DpiY { get { using (var g = CreateGraphics()) return g.DpiY; } }

        /// <summary>The text position under a point given in documents (1/300 inch) from the control's corner; Nothing outside the control.</summary>
        public DocumentPosition GetPositionFromPoint(PointF point)
        {
            var pixel = new Point((int)Math.Round(point.X * DpiX / 300f), (int)Math.Round(point.Y * DpiY / 300f));
            if (!ClientRectangle.Contains(pixel)) return null;
            return Document.CreatePosition(GetCharIndexFromPosition(pixel));
        }
    }

    public class RichEditControlOptions
    {
        public CommentOptions Comments { get; } = new CommentOptions();
        public SpellCheckerOptions SpellChecker { get; } = new SpellCheckerOptions();
        public RulerOptions HorizontalRuler { get; } = new RulerOptions();
        public RulerOptions VerticalRuler { get; } = new RulerOptions();
    }

    public class CommentOptions
    {
        public bool HighlightCommentedRange { get; set; }
        public bool ShowAllAuthors { get; set; }
    }

    public class SpellCheckerOptions { public bool AutoDetectDocumentCulture { get; set; } = true; }
    public partial class RulerOptions { public RichEditRulerVisibility Visibility { get; set; } }

    public partial class CommentEditingEventArgs
    {
        public CommentEditingEventArgs(Comment comment) { Comment = comment; }
        public Comment Comment { get; }
    }

    public partial class RichEditDocumentServer
    {
        /// <summary>The document as RTF; set, its text becomes the document.</summary>
        public string RtfText
        {
            get { return Document.ToRtf(); }
            set
            {
                using (var box = new RichTextBox { Rtf = value })
                    HtmlText = SubDocument.TextToHtml(box.Text);
            }
        }

        public void SaveDocument(string fileName, DocumentFormat format)
        {
            switch (format)
            {
                case DocumentFormat.Rtf: File.WriteAllText(fileName, Document.ToRtf()); break;
                case DocumentFormat.Html: File.WriteAllText(fileName, HtmlText); break;
                case DocumentFormat.PlainText: File.WriteAllText(fileName, Document.Content); break;
                default: throw new ArgumentException("No format to save in.", nameof(format));
            }
        }
    }
}

namespace DevExpress.XtraRichEdit.Model
{
    /// <summary>The document a control shows, as the exporters take it.</summary>
    public class DocumentModel
    {
        internal DocumentModel(SubDocument document) { Document = document; }
        internal SubDocument Document { get; }
    }
}

namespace DevExpress.XtraRichEdit.Export
{
    public partial class HtmlDocumentExporterOptions
    {
        public DevExpress.XtraRichEdit.Export.Html.ExportRootTag ExportRootTag { get; set; }
        public DevExpress.XtraRichEdit.Export.Html.CssPropertiesExportType CssPropertiesExportType { get; set; }
    }
}

namespace DevExpress.XtraRichEdit.Export.Html
{
    public enum ExportRootTag { Html, Body }
    public enum CssPropertiesExportType { Style, Link, Inline }

    public class HtmlExporter
    {
        private readonly DevExpress.XtraRichEdit.Model.DocumentModel model;
        private readonly HtmlDocumentExporterOptions options;

        public HtmlExporter(DevExpress.XtraRichEdit.Model.DocumentModel model, HtmlDocumentExporterOptions options) { this.model = model; this.options = options; }

        /// <summary>The document's text as HTML: the body element alone, or the whole page. The text carries no styles, so no CSS is written.</summary>
        public string Export()
        {
            string body = "<body>" + SubDocument.TextToHtml(model.Document.Content) + "</body>";
            return options.ExportRootTag == ExportRootTag.Body ? body : "<html>" + body + "</html>";
        }
    }
}

namespace DevExpress.XtraRichEdit.API.Native
{
    public enum InsertOptions { KeepSourceFormatting, MatchDestinationFormatting, KeepTextOnly }
    public enum ParagraphAlignment { Left, Right, Center, Justify }
    public enum ParagraphLineSpacing { Single, Sesquialteral, Double, Multiple, Exactly, AtLeast }
    public enum BorderLineStyle { None, Single }

    /// <summary>A place in the text: the number of characters before it.</summary>
    public class DocumentPosition
    {
        private readonly int position;
        internal DocumentPosition(int position) { this.position = position; }
        public int ToInt() => position;
        public override string ToString() => position.ToString();
    }

    public class DocumentRange
    {
        internal DocumentRange(int start, int length) { Start = new DocumentPosition(start); End = new DocumentPosition(start + length); Length = length; }
        public DocumentPosition Start { get; }
        public DocumentPosition End { get; }
        public int Length { get; }
    }

    /// <summary>A stretch of text that moves with the edits before it and grows with those inside it: a table, paragraph or comment.</summary>
    internal class Anchor
    {
        internal int Start;
        internal int Length;
        internal object Owner;
    }

    /// <summary>A text: the main document or a comment's. Paragraphs are separated by Break, table cells by tabs.</summary>
    public abstract class SubDocument
    {
        internal readonly List<Anchor> Anchors = new List<Anchor>();

        internal abstract string Content { get; }
        internal virtual string Break => "\n";
        internal virtual string Html => "<html><body>" + TextToHtml(Content) + "</body></html>";
        /// <summary>Replaces the given characters of the text.</summary>
        protected abstract void Write(int start, int removed, string text);

        public DocumentRange Range => new DocumentRange(0, Content.Length);
        public TableCollection Tables => new TableCollection(this);
        public ParagraphCollection Paragraphs => new ParagraphCollection(this);

        public DocumentPosition CreatePosition(int start) => new DocumentPosition(Clamp(start));

        public DocumentRange CreateRange(int start, int length)
        {
            start = Clamp(start);
            return new DocumentRange(start, Clamp(start + length) - start);
        }

        public string GetText(DocumentRange range) => Content.Substring(range.Start.ToInt(), range.Length);

        /// <summary>The range's text as an HTML page.</summary>
        public virtual string GetHtmlText(DocumentRange range, IUriProvider provider) =>
            "<html><body>" + TextToHtml(GetText(range)) + "</body></html>";

        public DocumentRange InsertText(DocumentPosition position, string text)
        {
            int start = Clamp(position.ToInt());
            text = (text ?? string.Empty).Replace("\r\n", "\n").Replace("\n", Break);
            Replace(start, 0, text);
            return new DocumentRange(start, text.Length);
        }

        /// <summary>Inserts the text without paragraph or cell breaks.</summary>
        public DocumentRange InsertSingleLineText(DocumentPosition position, string text) =>
            InsertText(position, (text ?? string.Empty).Replace("\r\n", " ").Replace('\n', ' ').Replace('\r', ' ').Replace('\t', ' '));

        /// <summary>Inserts the HTML's text (one paragraph a block), its last paragraph ended by a break as the others (in a table cell: on one line); its formatting is not kept, so both insert options give the same text.</summary>
        public DocumentRange InsertHtmlText(DocumentPosition position, string html, InsertOptions options = InsertOptions.KeepSourceFormatting)
        {
            string text = HtmlToText(html);
            int at = position.ToInt();
            // A table cell is held on one line here, so its paragraphs are joined as one.
            if (Anchors.Any(a => a.Owner is Table && a.Start <= at && at < a.Start + a.Length)) return InsertSingleLineText(position, text);
            return InsertText(position, text.Length == 0 ? text : text + "\n");
        }

        internal static string HtmlToText(string html) => new DevExpress.XtraRichEdit.RichEditDocumentServer { HtmlText = html ?? string.Empty }.Text;

        public DocumentRange AppendText(string text) => InsertText(Range.End, text);
        public DocumentRange AppendHtmlText(string html, InsertOptions options = InsertOptions.KeepSourceFormatting) => InsertHtmlText(Range.End, html, options);

        public void Delete(DocumentRange range) => Replace(range.Start.ToInt(), range.Length, string.Empty);

        /// <summary>Each edit is made at once; there is nothing to hold back.</summary>
        public void BeginUpdate() { }
        public void EndUpdate() { }

        public ParagraphProperties BeginUpdateParagraphs(DocumentRange range) => new ParagraphProperties(range);
        public void EndUpdateParagraphs(ParagraphProperties properties)
        {
            if (properties.Alignment.HasValue) Align(properties.Range, properties.Alignment.Value);
        }

        internal virtual void Align(DocumentRange range, ParagraphAlignment alignment) { }

        internal int Clamp(int position) => Math.Max(0, Math.Min(position, Content.Length));

        /// <summary>Replaces text and moves the anchors: those wholly deleted go, those after the edit move, those it falls in grow.</summary>
        internal void Replace(int start, int removed, string text)
        {
            int end = start + removed;
            Anchors.RemoveAll(a => removed > 0 && a.Start >= start && a.Start + a.Length <= end && (a.Length > 0 || a.Start < end));
            foreach (Anchor a in Anchors)
            {
                int s = MapDeleted(a.Start, start, end), e = MapDeleted(a.Start + a.Length, start, end);
                if (text.Length > 0)
                {
                    if (start < s) { s += text.Length; e += text.Length; }
                    else if (start < e || start == s) e += text.Length;
                }
                a.Start = s;
                a.Length = e - s;
            }
            Write(start, removed, text);
        }

        private static int MapDeleted(int x, int start, int end) => x <= start ? x : x >= end ? x - (end - start) : start;

        internal Anchor AddAnchor(int start, int length, object owner)
        {
            var anchor = new Anchor { Start = start, Length = length, Owner = owner };
            Anchors.Add(anchor);
            return anchor;
        }

        internal static string TextToHtml(string text) =>
            WebUtility.HtmlEncode(text ?? string.Empty).Replace("\r\n", "\n").Replace("\t", "&#9;").Replace("\n", "<br>");

        /// <summary>The text as RTF, each paragraph shaded with its back colour.</summary>
        internal string ToRtf()
        {
            string content = Content;
            using (var box = new RichTextBox { Text = content.Replace("\r\n", "\n") })
            {
                foreach (var paragraph in Anchors.Select(a => a.Owner).OfType<Paragraph>().Where(p => !p.BackColor.IsEmpty))
                {
                    int start = paragraph.Anchor.Start;
                    start -= content.Substring(0, Math.Min(start, content.Length)).Split(new[] { "\r\n" }, StringSplitOptions.None).Length - 1;
                    int stop = box.Text.IndexOf('\n', Math.Min(start, box.TextLength));
                    box.Select(start, (stop < 0 ? box.TextLength : stop) - start);
                    box.SelectionBackColor = paragraph.BackColor;
                }
                return box.Rtf;
            }
        }
    }

    public partial class Document : SubDocument
    {
        private readonly DevExpress.XtraRichEdit.RichEditControl control;
        private string buffer, bufferHtml;
        private int caret;

        internal Document(DevExpress.XtraRichEdit.RichEditControl control) { this.control = control; }

        /// <summary>The control's text; for a server, the text last written through the document while its HTML is still that, else its HTML's text.</summary>
        internal override string Content => control != null ? control.Text : buffer != null && server.HtmlText == bufferHtml ? buffer : server.Text;
        internal override string Break => control != null ? "\n" : "\r\n";
        internal override string Html => control != null ? control.HtmlText : server.HtmlText;

        protected override void Write(int start, int removed, string text)
        {
            if (control == null)
            {
                buffer = Content.Remove(start, removed).Insert(start, text);
                server.HtmlText = bufferHtml = string.Join(string.Empty, buffer.Split(new[] { Break }, StringSplitOptions.None).Select(p => "<p>" + TextToHtml(p) + "</p>"));
                return;
            }
            int selection = control.SelectionStart, selectionEnd = selection + control.SelectionLength;
            Func<int, int> map = x => x < start ? x : x >= start + removed ? x - removed + text.Length : start;
            bool readOnly = control.ReadOnly;
            control.ReadOnly = false;
            control.Select(start, removed);
            control.SelectedText = text;
            control.ReadOnly = readOnly;
            control.Select(map(selection), map(selectionEnd) - map(selection));
        }

        internal override void Align(DocumentRange range, ParagraphAlignment alignment)
        {
            if (control == null) return;
            int selection = control.SelectionStart, length = control.SelectionLength;
            control.Select(range.Start.ToInt(), range.Length);
            control.SelectionAlignment = alignment == ParagraphAlignment.Right ? HorizontalAlignment.Right : alignment == ParagraphAlignment.Center ? HorizontalAlignment.Center : HorizontalAlignment.Left;
            control.Select(selection, length);
        }

        public DocumentPosition CaretPosition
        {
            get { return CreatePosition(control != null ? control.SelectionStart : caret); }
            set { if (control != null) control.Select(Clamp(value.ToInt()), 0); else caret = Clamp(value.ToInt()); }
        }

        /// <summary>The document's plain text.</summary>
        public string Text => Content;

        /// <summary>The document as HTML; set, the HTML's text replaces the document.</summary>
        public string HtmlText
        {
            get { return Html; }
            set { Delete(Range); InsertText(Range.Start, HtmlToText(value)); }
        }

        public DevExpress.Office.DocumentUnit Unit { get; set; } = DevExpress.Office.DocumentUnit.Document;
        public IList<Section> Sections { get; } = new List<Section> { new Section() }.AsReadOnly();
        public CommentCollection Comments => new CommentCollection(this);
        public TableStyleCollection TableStyles { get; } = new TableStyleCollection();
    }

    public class TableCollection : IEnumerable<Table>
    {
        private readonly SubDocument document;
        internal TableCollection(SubDocument document) { this.document = document; }
        private IEnumerable<Table> Items => document.Anchors.Select(a => a.Owner).OfType<Table>();

        public int Count => Items.Count();
        public Table this[int index] => Items.ElementAt(index);

        /// <summary>Inserts the table's text at the position: each row a paragraph, its cells separated by tabs.</summary>
        public Table Create(DocumentPosition position, int rowCount, int columnCount)
        {
            int start = document.Clamp(position.ToInt());
            string rows = string.Concat(Enumerable.Repeat(new string('\t', columnCount - 1) + document.Break, rowCount));
            document.Replace(start, 0, rows);
            var table = new Table(document, rowCount, columnCount);
            table.Anchor = document.AddAnchor(start, rows.Length, table);
            return table;
        }

        public IEnumerator<Table> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Table
    {
        private readonly SubDocument document;
        internal Anchor Anchor;

        internal Table(SubDocument document, int rowCount, int columnCount) { this.document = document; Rows = new TableRowCollection(this, rowCount); ColumnCount = columnCount; }

        public TableRowCollection Rows { get; }
        internal int ColumnCount { get; }
        public TableStyle Style { get; set; }
        public float LeftPadding { get; set; }
        public float RightPadding { get; set; }

        /// <summary>The cell's text: after row line breaks and column tabs from the table's start, up to the next tab or break.</summary>
        public TableCell this[int row, int column]
        {
            get
            {
                if (row < 0 || row >= Rows.Count || column < 0 || column >= ColumnCount) throw new ArgumentOutOfRangeException(nameof(row));
                string text = document.Content, separator = document.Break;
                int start = Anchor.Start;
                for (int r = 0; r < row; r++) start = text.IndexOf(separator, start, StringComparison.Ordinal) + separator.Length;
                for (int c = 0; c < column; c++) start = text.IndexOf('\t', start) + 1;
                int end = column < ColumnCount - 1 ? text.IndexOf('\t', start) : text.IndexOf(separator, start, StringComparison.Ordinal);
                return new TableCell(new DocumentRange(start, (end < 0 ? text.Length : end) - start));
            }
        }

        public void BeginUpdate() { }
        public void EndUpdate() { }

        /// <summary>Adds an empty row's text at the table's end.</summary>
        internal void AppendRow()
        {
            string row = new string('\t', ColumnCount - 1) + document.Break;
            document.Replace(Anchor.Start + Anchor.Length, 0, row);
            Anchor.Length += row.Length;
        }
    }

    public class TableRowCollection
    {
        private readonly Table table;
        internal TableRowCollection(Table table, int count) { this.table = table; Count = count; }
        public int Count { get; private set; }
        public void Append() { table.AppendRow(); Count++; }
    }

    public class TableCell
    {
        internal TableCell(DocumentRange range) { Range = range; }
        public DocumentRange Range { get; }
    }

    public class TableStyle
    {
        public string Name { get; set; }
        public TableStyle Parent { get; set; }
        public ParagraphLineSpacing? LineSpacingType { get; set; }
        public ParagraphAlignment? Alignment { get; set; }
        public float? FontSize { get; set; }
        public Color CellBackgroundColor { get; set; }
        public TableBorders TableBorders { get; } = new TableBorders();
    }

    public class TableBorders
    {
        public TableBorder Top { get; } = new TableBorder();
        public TableBorder Bottom { get; } = new TableBorder();
        public TableBorder Left { get; } = new TableBorder();
        public TableBorder Right { get; } = new TableBorder();
        public TableBorder InsideHorizontalBorder { get; } = new TableBorder();
        public TableBorder InsideVerticalBorder { get; } = new TableBorder();
    }

    public class TableBorder { public BorderLineStyle LineStyle { get; set; } = BorderLineStyle.Single; }

    public class TableStyleCollection : IEnumerable<TableStyle>
    {
        private readonly List<TableStyle> styles = new List<TableStyle>();

        public TableStyle CreateNew() => new TableStyle();
        public void Add(TableStyle style) => styles.Add(style);
        /// <summary>The style of that name; Nothing when there is none.</summary>
        public TableStyle this[string name] => styles.FirstOrDefault(s => s.Name == name);

        public IEnumerator<TableStyle> GetEnumerator() => styles.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class ParagraphProperties
    {
        internal ParagraphProperties(DocumentRange range) { Range = range; }
        internal DocumentRange Range { get; }
        public ParagraphAlignment? Alignment { get; set; }
    }

    public class Paragraph
    {
        internal Anchor Anchor;
        public Color BackColor { get; set; }
        public DocumentRange Range => new DocumentRange(Anchor.Start, Anchor.Length);
    }

    public class ParagraphCollection
    {
        private readonly SubDocument document;
        internal ParagraphCollection(SubDocument document) { this.document = document; }

        /// <summary>Ends the last paragraph and starts a new, empty one at the end of the text.</summary>
        public Paragraph Append()
        {
            document.Replace(document.Content.Length, 0, document.Break);
            var paragraph = new Paragraph();
            paragraph.Anchor = document.AddAnchor(document.Content.Length, 0, paragraph);
            return paragraph;
        }
    }

    /// <summary>A comment on a range of the document, with its own text.</summary>
    public class Comment
    {
        internal Anchor Anchor;
        private readonly CommentDocument content = new CommentDocument();

        public string Author { get; set; }
        public DateTime Date { get; set; }
        public DocumentRange Range => new DocumentRange(Anchor.Start, Anchor.Length);

        public SubDocument BeginUpdate() => content;
        public void EndUpdate(SubDocument document) { }

        private class CommentDocument : SubDocument
        {
            private string text = string.Empty;
            internal override string Content => text;
            protected override void Write(int start, int removed, string inserted) { text = text.Remove(start, removed).Insert(start, inserted); }
        }
    }

    public class CommentCollection : IEnumerable<Comment>
    {
        private readonly SubDocument document;
        internal CommentCollection(SubDocument document) { this.document = document; }
        private IEnumerable<Comment> Items => document.Anchors.Select(a => a.Owner).OfType<Comment>();

        public int Count => Items.Count();
        public Comment this[int index] => Items.ElementAt(index);

        public Comment Create(DocumentRange range, string author, DateTime date)
        {
            var comment = new Comment { Author = author, Date = date };
            comment.Anchor = document.AddAnchor(range.Start.ToInt(), range.Length, comment);
            return comment;
        }

        public void RemoveAt(int index) => document.Anchors.Remove(this[index].Anchor);

        public IEnumerator<Comment> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Section
    {
        public SectionPage Page { get; } = new SectionPage();
        public SectionMargins Margins { get; } = new SectionMargins();
    }

    /// <summary>The page size in the document's unit.</summary>
    public class SectionPage
    {
        public DevExpress.Drawing.Printing.DXPaperKind PaperKind { get; set; } = DevExpress.Drawing.Printing.DXPaperKind.Letter;
        public float Width { get; set; } = 2550f;
        public float Height { get; set; } = 3300f;
    }

    public class SectionMargins
    {
        public float Left { get; set; } = 450f;
        public float Right { get; set; } = 450f;
        public float Top { get; set; } = 300f;
        public float Bottom { get; set; } = 300f;
    }
}

namespace DevExpress.Drawing.Printing
{
    public enum DXPaperKind { Custom, Letter, A4 }
}

namespace DevExpress.Office
{
    public enum DocumentUnit { Document, Inch, Millimeter, Centimeter, Point }
}

namespace DevExpress.Office.Utils
{
    /// <summary>Converts between pixels, inches and documents (1/300 inch).</summary>
    public static class Units
    {
        public static int PixelsToDocuments(int value, float dpi) => (int)Math.Round(value * 300f / dpi);
        public static Point PixelsToDocuments(Point point, float dpiX, float dpiY) => new Point(PixelsToDocuments(point.X, dpiX), PixelsToDocuments(point.Y, dpiY));
        public static float InchesToDocumentsF(float value) => value * 300f;
    }
}

namespace DevExpress.Office.Services
{
    /// <summary>Stores exported pictures and style sheets as files in a folder and hands out their file URIs.</summary>
    public class CustomUriProvider : IUriProvider
    {
        private readonly string folder;

        public CustomUriProvider(string folder) { this.folder = folder; }

        public string CreateCssUri(string rootUri, string styleText, string relativeUri) => Save(".css", File.WriteAllText, styleText);

        public string CreateImageUri(string rootUri, DevExpress.Office.Utils.OfficeImage image, string relativeUri)
        {
            string extension = "." + (image.RawFormat == DevExpress.Office.Utils.OfficeImageFormat.None ? DevExpress.Office.Utils.OfficeImageFormat.Png : image.RawFormat).ToString().ToLowerInvariant();
            return Save(extension, File.WriteAllBytes, image.GetImageBytes(image.RawFormat));
        }

        private string Save<T>(string extension, Action<string, T> write, T content)
        {
            string path = Path.Combine(folder, Guid.NewGuid().ToString("N") + extension);
            write(path, content);
            return new Uri(path).AbsoluteUri;
        }
    }
}
