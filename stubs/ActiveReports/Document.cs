// Stand-in for the ActiveReports section document and its export filters: the formatted pages as lines of
// text at positions (inches from the top left). Save writes them as a plain PDF (Helvetica, WinAnsi text,
// uncompressed content streams); Load reads such a PDF back. PdfExport writes the PDF, XlsExport an .xlsx
// sheet (through NPOI) with one row per printed line.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace GrapeCity.ActiveReports.Document
{
    public sealed class DocText
    {
        public DocText(float x, float y, string text, float size) { X = x; Y = y; Text = text; Size = size; }
        public float X { get; private set; }
        public float Y { get; private set; }
        public string Text { get; private set; }
        public float Size { get; private set; }
    }

    public sealed class DocPage
    {
        public DocPage(float width, float height) { Width = width; Height = height; }
        public float Width { get; private set; }
        public float Height { get; private set; }
        public List<DocText> Items { get; } = new List<DocText>();
    }

    public class SectionDocument
    {
        public List<DocPage> Pages { get; } = new List<DocPage>();
        internal float BodyHeight;

        /// <summary>All printed text, page by page and line by line.</summary>
        public string Text
        {
            get
            {
                var sb = new StringBuilder();
                foreach (var p in Pages)
                    foreach (var line in p.Items.GroupBy(i => Math.Round(i.Y, 2)).OrderBy(g => g.Key))
                        sb.AppendLine(string.Join(" ", line.OrderBy(i => i.X).Select(i => i.Text)));
                return sb.ToString();
            }
        }

        /// <summary>
        /// ActiveReports' SectionDocument.Save writes the library's own RDF document format, but
        /// this stub writes the pages as a plain PDF through PdfWriter, so the saved bytes are the
        /// same as a PdfExport of the document.
        /// </summary>
        public void Save(Stream stream)
        {
            var pdf = new PdfWriter(stream);
            pdf.Write(this);
        }

        public void Save(string fileName)
        {
            using (var fs = File.Create(fileName)) Save(fs);
        }

        /// <summary>Reads a document written by Save.</summary>
        public void Load(Stream stream)
        {
            // The library's Load reads RDF files, while this stub only reads back the plain PDF
            // its own Save writes and throws InvalidDataException for anything that does not start
            // with "%PDF-".
            Pages.Clear();
            var ms = new MemoryStream();
            stream.CopyTo(ms);
            string s = Latin1(ms.ToArray());
            if (!s.StartsWith("%PDF-")) throw new InvalidDataException("Not a report document.");
            var pageRx = new Regex(@"/MediaBox \[0 0 ([\d.]+) ([\d.]+)\] /Contents (\d+) 0 R");
            foreach (Match m in pageRx.Matches(s))
            {
                float w = float.Parse(m.Groups[1].Value, CultureInfo.InvariantCulture) / 72f;
                float h = float.Parse(m.Groups[2].Value, CultureInfo.InvariantCulture) / 72f;
                var page = new DocPage(w, h);
                var objRx = new Regex(@"(?m)^" + m.Groups[3].Value + @" 0 obj\s*<<[^>]*>>\s*stream\r?\n(.*?)endstream", RegexOptions.Singleline);
                var content = objRx.Match(s).Groups[1].Value;
                var textRx = new Regex(@"/F1 ([\d.]+) Tf 1 0 0 1 ([\d.\-]+) ([\d.\-]+) Tm \(((?:\\.|[^\\)])*)\) Tj");
                foreach (Match t in textRx.Matches(content))
                {
                    float size = float.Parse(t.Groups[1].Value, CultureInfo.InvariantCulture);
                    float x = float.Parse(t.Groups[2].Value, CultureInfo.InvariantCulture) / 72f;
                    float y = h - float.Parse(t.Groups[3].Value, CultureInfo.InvariantCulture) / 72f;
                    page.Items.Add(new DocText(x, y, PdfWriter.Unescape(t.Groups[4].Value), size));
                }
                Pages.Add(page);
            }
        }

        internal static string Latin1(byte[] bytes)
        {
            var chars = new char[bytes.Length];
            for (int i = 0; i < bytes.Length; i++) chars[i] = (char)bytes[i];
            return new string(chars);
        }
    }

    internal sealed class PdfWriter
    {
        private readonly Stream _out;
        private readonly List<long> _offsets = new List<long>();
        private long _pos;

        public PdfWriter(Stream stream) { _out = stream; }

        private void Raw(string s)
        {
            var b = new byte[s.Length];
            for (int i = 0; i < s.Length; i++) b[i] = (byte)s[i];
            _out.Write(b, 0, b.Length);
            _pos += b.Length;
        }

        private void Obj(int number, string body)
        {
            while (_offsets.Count < number) _offsets.Add(0);
            _offsets[number - 1] = _pos;
            Raw(number + " 0 obj\n" + body + "\nendobj\n");
        }

        public void Write(SectionDocument doc)
        {
            var pages = doc.Pages.Count > 0 ? doc.Pages : new List<DocPage> { new DocPage(8.27f, 11.69f) };
            Raw("%PDF-1.4\n%\xE2\xE3\xCF\xD3\n");
            Obj(1, "<< /Type /Catalog /Pages 2 0 R >>");
            var kids = string.Join(" ", Enumerable.Range(0, pages.Count).Select(i => (4 + 2 * i) + " 0 R"));
            Obj(2, "<< /Type /Pages /Kids [" + kids + "] /Count " + pages.Count + " >>");
            Obj(3, "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>");
            for (int i = 0; i < pages.Count; i++)
            {
                var p = pages[i];
                int pageNo = 4 + 2 * i, contentNo = pageNo + 1;
                string w = N(p.Width * 72), h = N(p.Height * 72);
                Obj(pageNo, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + w + " " + h + "] /Contents " + contentNo + " 0 R /Resources << /Font << /F1 3 0 R >> >> >>");
                var sb = new StringBuilder();
                foreach (var t in p.Items)
                {
                    float baseline = (p.Height - t.Y) * 72 - t.Size;
                    sb.Append("BT /F1 ").Append(N(t.Size)).Append(" Tf 1 0 0 1 ").Append(N(t.X * 72)).Append(' ').Append(N(baseline))
                      .Append(" Tm (").Append(Escape(t.Text)).Append(") Tj ET\n");
                }
                string content = sb.ToString();
                Obj(contentNo, "<< /Length " + content.Length + " >>\nstream\n" + content + "endstream");
            }
            long xref = _pos;
            var x = new StringBuilder("xref\n0 " + (_offsets.Count + 1) + "\n0000000000 65535 f \n");
            foreach (var o in _offsets) x.Append(o.ToString("D10")).Append(" 00000 n \n");
            x.Append("trailer\n<< /Size " + (_offsets.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
            Raw(x.ToString());
            _out.Flush();
        }

        private static string N(float v) { return Math.Round(v, 2).ToString(CultureInfo.InvariantCulture); }

        // WinAnsi: Latin-1 letters keep their code; characters outside it become '?'.
        private static string Escape(string s)
        {
            var sb = new StringBuilder();
            foreach (char c in s)
            {
                char e = c == '\u20AC' ? '\x80' : (c < 256 && (c < 0x80 || c > 0x9F) ? c : '?');
                if (e == '(' || e == ')' || e == '\\') sb.Append('\\').Append(e);
                else if (e < 32 || e > 126) sb.Append('\\').Append(Convert.ToString(e, 8).PadLeft(3, '0'));
                else sb.Append(e);
            }
            return sb.ToString();
        }

        internal static string Unescape(string s)
        {
            var sb = new StringBuilder();
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] != '\\' || i + 1 >= s.Length) { sb.Append(s[i]); continue; }
                char n = s[++i];
                if (n >= '0' && n <= '7')
                {
                    int len = 1;
                    while (len < 3 && i + len < s.Length && s[i + len] >= '0' && s[i + len] <= '7') len++;
                    int code = Convert.ToInt32(s.Substring(i, len), 8);
                    sb.Append(code == 0x80 ? '\u20AC' : (char)code);
                    i += len - 1;
                }
                else sb.Append(n);
            }
            return sb.ToString();
        }
    }
}

namespace GrapeCity.ActiveReports.Export.Pdf.Section
{
    public class PdfExport
    {
        public void Export(GrapeCity.ActiveReports.Document.SectionDocument document, Stream stream) { document.Save(stream); }
    }
}

namespace GrapeCity.ActiveReports.Export.Excel.Section
{
    /// <summary>Writes the document as an .xlsx workbook: one sheet, one row per printed line, one cell per text.</summary>
    public class XlsExport
    {
        public void Export(GrapeCity.ActiveReports.Document.SectionDocument document, Stream stream)
        {
            var wb = new NPOI.XSSF.UserModel.XSSFWorkbook();
            var sheet = wb.CreateSheet("Report");
            int r = 0;
            foreach (var page in document.Pages)
                foreach (var line in page.Items.GroupBy(i => Math.Round(i.Y, 2)).OrderBy(g => g.Key))
                {
                    var row = sheet.CreateRow(r++);
                    int c = 0;
                    foreach (var item in line.OrderBy(i => i.X))
                    {
                        var cell = row.CreateCell(c++);
                        double d;
                        if (double.TryParse(item.Text, NumberStyles.Number, CultureInfo.CurrentCulture, out d)) cell.SetCellValue(d);
                        else cell.SetCellValue(item.Text);
                    }
                }
            var ms = new MemoryStream();
            wb.Write(ms);
            var bytes = ms.ToArray();
            stream.Write(bytes, 0, bytes.Length);
        }
    }
}
