// Stands in for the export engines of DevExpress XtraReports and Crystal Reports: a report's title, parameters and data rows laid out as plain text and written as PDF, HTML, MHT, RTF, XLS (SpreadsheetML), XLSX, CSV, text, XML or an image.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Security;
using System.Text;

namespace PlainReports
{
    /// <summary>A built report: its title, its parameters with their values and its rows under their column names.</summary>
    internal sealed class PlainReport
    {
        public enum Format { Pdf, Html, Mht, Rtf, Xls, Xlsx, Csv, Text, Image, Xml }

        public PlainReport(string title) { Title = title ?? string.Empty; }

        public string Title { get; }
        public List<KeyValuePair<string, string>> Parameters { get; } = new List<KeyValuePair<string, string>>();
        public string[] Columns { get; private set; } = new string[0];
        public List<string[]> Rows { get; } = new List<string[]>();

        public void SetRows(DataTable table)
        {
            Columns = table.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToArray();
            foreach (DataRow row in table.Rows) Rows.Add(row.ItemArray.Select(Show).ToArray());
        }

        /// <summary>A value as text: lists joined with commas, dates and numbers in the current culture.</summary>
        public static string Show(object value)
        {
            if (value == null || value is DBNull) return string.Empty;
            if (value is string s) return s;
            if (value is System.Collections.IEnumerable list) return string.Join(",", list.Cast<object>().Select(Show));
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        /// <summary>The report as lines: title, parameters, a blank line, the column names and the rows.</summary>
        public IEnumerable<string> Lines(string separator = "\t")
        {
            yield return Title;
            foreach (var p in Parameters) yield return p.Key + ": " + p.Value;
            yield return string.Empty;
            if (Columns.Length > 0) yield return string.Join(separator, Columns);
            foreach (var r in Rows) yield return string.Join(separator, r);
        }

        public void Write(string path, Format format, string separator = null, System.Drawing.Imaging.ImageFormat imageFormat = null)
        {
            switch (format)
            {
                case Format.Csv: File.WriteAllText(path, Delimited(separator ?? ","), new UTF8Encoding(true)); break;
                case Format.Text: File.WriteAllLines(path, Lines(separator ?? "\t"), new UTF8Encoding(true)); break;
                case Format.Html: File.WriteAllText(path, Html(), new UTF8Encoding(false)); break;
                case Format.Mht: File.WriteAllText(path, Mht(), Encoding.ASCII); break;
                case Format.Rtf: File.WriteAllText(path, Rtf(), Encoding.ASCII); break;
                case Format.Xls: File.WriteAllText(path, SpreadsheetMl(), new UTF8Encoding(false)); break;
                case Format.Xlsx: Xlsx(path); break;
                case Format.Pdf: File.WriteAllBytes(path, Pdf()); break;
                case Format.Image: Image(path, imageFormat ?? System.Drawing.Imaging.ImageFormat.Png); break;
                case Format.Xml:
                    new System.Xml.Linq.XElement("Report", new System.Xml.Linq.XAttribute("Title", Title),
                        Parameters.Select(p => new System.Xml.Linq.XElement("Parameter", new System.Xml.Linq.XAttribute("Name", p.Key), p.Value)),
                        Rows.Select(r => new System.Xml.Linq.XElement("Row", r.Select((v, i) => new System.Xml.Linq.XElement("Field", new System.Xml.Linq.XAttribute("Name", Columns[i]), v))))).Save(path);
                    break;
            }
        }

        private string Delimited(string separator)
        {
            string Q(string v) => v.Contains(separator) || v.Contains("\"") || v.Contains("\n") ? "\"" + v.Replace("\"", "\"\"") + "\"" : v;
            var sb = new StringBuilder();
            sb.AppendLine(Q(Title));
            foreach (var p in Parameters) sb.AppendLine(Q(p.Key) + separator + Q(p.Value));
            sb.AppendLine();
            if (Columns.Length > 0) sb.AppendLine(string.Join(separator, Columns.Select(Q)));
            foreach (var r in Rows) sb.AppendLine(string.Join(separator, r.Select(Q)));
            return sb.ToString();
        }

        private static string H(string s) => SecurityElement.Escape(s ?? string.Empty);

        private string Html()
        {
            var sb = new StringBuilder("<!DOCTYPE html>\n<html><head><meta charset=\"utf-8\"><title>" + H(Title) + "</title></head><body>\n<h1>" + H(Title) + "</h1>\n<table>\n");
            foreach (var p in Parameters) sb.Append("<tr><th>" + H(p.Key) + "</th><td>" + H(p.Value) + "</td></tr>\n");
            sb.Append("</table>\n<table border=\"1\">\n<tr>" + string.Concat(Columns.Select(c => "<th>" + H(c) + "</th>")) + "</tr>\n");
            foreach (var r in Rows) sb.Append("<tr>" + string.Concat(r.Select(v => "<td>" + H(v) + "</td>")) + "</tr>\n");
            return sb.Append("</table>\n</body></html>\n").ToString();
        }

        private string Mht()
        {
            const string boundary = "----=_PlainReport";
            var body = Convert.ToBase64String(Encoding.UTF8.GetBytes(Html()), Base64FormattingOptions.InsertLineBreaks);
            return "MIME-Version: 1.0\r\nContent-Type: multipart/related; boundary=\"" + boundary + "\"; type=\"text/html\"\r\n\r\n--" + boundary +
                "\r\nContent-Type: text/html; charset=\"utf-8\"\r\nContent-Transfer-Encoding: base64\r\nContent-Location: report.htm\r\n\r\n" + body + "\r\n--" + boundary + "--\r\n";
        }

        private static string R(string s)
        {
            var sb = new StringBuilder();
            foreach (char c in s ?? string.Empty)
                if (c == '\\' || c == '{' || c == '}') sb.Append('\\').Append(c);
                else if (c > 127) sb.Append("\\u").Append((int)(short)c).Append('?');
                else sb.Append(c);
            return sb.ToString();
        }

        private string Rtf()
        {
            var sb = new StringBuilder("{\\rtf1\\ansi\\deff0{\\fonttbl{\\f0 Arial;}}\\f0\\fs20\n{\\b\\fs28 " + R(Title) + "\\par}\n");
            foreach (var p in Parameters) sb.Append("{\\b " + R(p.Key) + ":} " + R(p.Value) + "\\par\n");
            sb.Append("\\par\n");
            if (Columns.Length > 0) sb.Append("{\\b " + string.Join("\\tab ", Columns.Select(R)) + "}\\par\n");
            foreach (var r in Rows) sb.Append(string.Join("\\tab ", r.Select(R)) + "\\par\n");
            return sb.Append("}\n").ToString();
        }

        /// <summary>All lines as table rows: title, parameters (name, value), a blank row, column names and data rows.</summary>
        private IEnumerable<string[]> Cells()
        {
            yield return new[] { Title };
            foreach (var p in Parameters) yield return new[] { p.Key, p.Value };
            yield return new string[0];
            if (Columns.Length > 0) yield return Columns;
            foreach (var r in Rows) yield return r;
        }

        private string SpreadsheetMl()
        {
            var sb = new StringBuilder("<?xml version=\"1.0\" encoding=\"utf-8\"?>\n<?mso-application progid=\"Excel.Sheet\"?>\n<Workbook xmlns=\"urn:schemas-microsoft-com:office:spreadsheet\" xmlns:ss=\"urn:schemas-microsoft-com:office:spreadsheet\">\n<Worksheet ss:Name=\"Report\"><Table>\n");
            foreach (var row in Cells()) sb.Append("<Row>" + string.Concat(row.Select(v => "<Cell><Data ss:Type=\"String\">" + H(v) + "</Data></Cell>")) + "</Row>\n");
            return sb.Append("</Table></Worksheet>\n</Workbook>\n").ToString();
        }

        private void Xlsx(string path)
        {
            if (File.Exists(path)) File.Delete(path);
            using (var zip = ZipFile.Open(path, ZipArchiveMode.Create))
            {
                void Part(string name, string xml) { using (var w = new StreamWriter(zip.CreateEntry(name).Open(), new UTF8Encoding(false))) w.Write("<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>\n" + xml); }
                Part("[Content_Types].xml", "<Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/xl/workbook.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml\"/><Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/></Types>");
                Part("_rels/.rels", "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument\" Target=\"xl/workbook.xml\"/></Relationships>");
                Part("xl/workbook.xml", "<workbook xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\" xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"><sheets><sheet name=\"Report\" sheetId=\"1\" r:id=\"rId1\"/></sheets></workbook>");
                Part("xl/_rels/workbook.xml.rels", "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet\" Target=\"worksheets/sheet1.xml\"/></Relationships>");
                var sheet = new StringBuilder("<worksheet xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"><sheetData>");
                int n = 0;
                foreach (var row in Cells())
                {
                    n++;
                    sheet.Append("<row r=\"" + n + "\">");
                    for (int i = 0; i < row.Length; i++) sheet.Append("<c r=\"" + Column(i) + n + "\" t=\"inlineStr\"><is><t>" + H(row[i]) + "</t></is></c>");
                    sheet.Append("</row>");
                }
                Part("xl/worksheets/sheet1.xml", sheet.Append("</sheetData></worksheet>").ToString());
            }
        }

        private static string Column(int i) => i < 26 ? ((char)('A' + i)).ToString() : Column(i / 26 - 1) + (char)('A' + i % 26);

        /// <summary>A PDF of A4 pages with the lines in Helvetica 10 pt (Latin-1; other characters as '?').</summary>
        private byte[] Pdf()
        {
            var lines = Lines("  ").ToList();
            const int perPage = 64;
            var pages = new List<List<string>>();
            for (int i = 0; i < Math.Max(1, lines.Count); i += perPage) pages.Add(lines.Skip(i).Take(perPage).ToList());
            var latin = Encoding.GetEncoding(28591);
            var objects = new List<byte[]>();
            int pageCount = pages.Count;
            // 1 catalog, 2 page tree, 3 font, then a page and its content for each page.
            objects.Add(latin.GetBytes("<< /Type /Catalog /Pages 2 0 R >>"));
            objects.Add(latin.GetBytes("<< /Type /Pages /Kids [" + string.Join(" ", Enumerable.Range(0, pageCount).Select(p => (4 + 2 * p) + " 0 R")) + "] /Count " + pageCount + " >>"));
            objects.Add(latin.GetBytes("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"));
            for (int p = 0; p < pageCount; p++)
            {
                var content = new StringBuilder("BT /F1 10 Tf 40 800 Td 12 TL\n");
                foreach (var line in pages[p])
                {
                    var text = new StringBuilder();
                    foreach (char c in line) text.Append(c > 255 ? '?' : c == '(' || c == ')' || c == '\\' ? "\\" + c : c.ToString());
                    content.Append("(" + text + ") Tj T*\n");
                }
                content.Append("ET");
                var stream = latin.GetBytes(content.ToString());
                objects.Add(latin.GetBytes("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (5 + 2 * p) + " 0 R >>"));
                objects.Add(latin.GetBytes("<< /Length " + stream.Length + " >>\nstream\n").Concat(stream).Concat(latin.GetBytes("\nendstream")).ToArray());
            }
            using (var ms = new MemoryStream())
            {
                void W(string s) { var b = latin.GetBytes(s); ms.Write(b, 0, b.Length); }
                W("%PDF-1.4\n");
                var offsets = new List<long>();
                for (int i = 0; i < objects.Count; i++)
                {
                    offsets.Add(ms.Position);
                    W((i + 1) + " 0 obj\n");
                    ms.Write(objects[i], 0, objects[i].Length);
                    W("\nendobj\n");
                }
                long xref = ms.Position;
                W("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
                foreach (var o in offsets) W(o.ToString("0000000000") + " 00000 n \n");
                W("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                return ms.ToArray();
            }
        }

        private void Image(string path, System.Drawing.Imaging.ImageFormat format)
        {
            var lines = Lines("   ").ToList();
            using (var font = new Font(FontFamily.GenericSansSerif, 10f))
            using (var bmp = new Bitmap(1000, 20 + 16 * lines.Count))
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                for (int i = 0; i < lines.Count; i++) g.DrawString(lines[i], font, Brushes.Black, 10, 10 + 16 * i);
                bmp.Save(path, format);
            }
        }
    }
}
