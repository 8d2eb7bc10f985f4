// Stand-in for the GrapeCity ActiveReports SectionReport (a report engine, not rebuilt): loads this
// stand-in's .rpx layout (XML, see README.md here), binds each TextBox to its DataField on the current row
// (a field name, or "=expression" over the named items), runs the layout's ReportStart and section Format
// scripts (calls on the named items), groups rows by the group headers' fields, sums summary text boxes,
// lays the sections out on pages and hands the pages to Document, which saves them as a PDF.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing.Printing;
using System.Globalization;
using System.Linq;
using System.Xml;
using GrapeCity.ActiveReports.Document;
using GrapeCity.ActiveReports.SectionReportModel;

namespace GrapeCity.ActiveReports
{
    /// <summary>Sections of a report, looked up by name (Nothing when no section has that name).</summary>
    public class SectionCollection : IEnumerable
    {
        private readonly List<Section> _items = new List<Section>();
        public Section this[string name] { get { return _items.Find(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase)); } }
        public Section this[int index] { get { return _items[index]; } }
        public int Count { get { return _items.Count; } }
        public void Add(Section section) { _items.Add(section); }
        public void Clear() { _items.Clear(); }
        public IEnumerator GetEnumerator() { return _items.ToArray().GetEnumerator(); }
        internal IEnumerable<Section> Items { get { return _items; } }
    }

    public class StyleSheet : IEnumerable
    {
        private readonly List<DDCssLib.StyleSheetRule> _rules = new List<DDCssLib.StyleSheetRule>();
        public void Add(DDCssLib.StyleSheetRule rule) { _rules.Add(rule); }
        public int Count { get { return _rules.Count; } }
        public IEnumerator GetEnumerator() { return _rules.GetEnumerator(); }
    }

    public class PageSettings
    {
        public PaperKind PaperKind { get; set; } = PaperKind.A4;
        public GrapeCity.ActiveReports.Document.Section.PageOrientation Orientation { get; set; }
        public float PaperWidth { get; set; } = 8.27f;
        public float PaperHeight { get; set; } = 11.69f;
        public float Margin { get; set; } = 0.4f;
    }

    public class SectionReport : Component, ISupportInitialize
    {
        private const float LineHeight = 0.16f;
        private readonly Dictionary<string, object> _namedItems = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        private string _reportStartScript;

        public SectionCollection Sections { get; } = new SectionCollection();
        public StyleSheet StyleSheet { get; } = new StyleSheet();
        public PageSettings PageSettings { get; } = new PageSettings();
        public float PrintWidth { get; set; } = 6.5f;
        public bool MasterReport { get; set; }
        public object DataSource { get; set; }
        public SectionDocument Document { get; private set; } = new SectionDocument();

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>Makes an object reachable from the layout's expressions and scripts by this name.</summary>
        public void AddNamedItem(string name, object item) { _namedItems[name] = item; }
        internal bool TryGetNamedItem(string name, out object item) { return _namedItems.TryGetValue(name, out item); }

        /// <summary>Reads the layout: page width, style sheet, scripts, sections and their controls.</summary>
        public void LoadLayout(XmlReader reader)
        {
            var doc = new XmlDocument();
            doc.Load(reader);
            var root = doc.DocumentElement;
            if (root == null || root.Name != "ActiveReportsLayout") throw new XmlException("Not a report layout: root element ActiveReportsLayout expected.");
            Sections.Clear();
            PrintWidth = F(root, "PrintWidth", PrintWidth);
            foreach (XmlElement st in root.SelectNodes("StyleSheet/Style"))
                StyleSheet.Add(new DDCssLib.StyleSheetRule(st.GetAttribute("Value"), st.GetAttribute("Name"), NullIfEmpty(st.GetAttribute("Parent"))));
            _reportStartScript = ScriptText(root, "ReportStart");
            foreach (XmlElement se in root.SelectNodes("Sections/Section"))
            {
                Section section = NewSection(se.GetAttribute("Type"));
                section.Name = se.GetAttribute("Name");
                section.Height = F(se, "Height", 0.25f);
                section.Visible = B(se, "Visible", true);
                section.CanGrow = B(se, "CanGrow", true);
                section.FormatScript = ScriptText(se, "Format");
                var gh = section as GroupHeader;
                if (gh != null) gh.DataField = NullIfEmpty(se.GetAttribute("DataField"));
                foreach (XmlElement ce in se.SelectNodes("Control"))
                    section.Controls.Add(NewControl(ce));
                Sections.Add(section);
            }
        }

        /// <summary>Formats the report over the data source and fills Document with its pages.</summary>
        public void Run()
        {
            var rows = DataRows();
            Document = new SectionDocument();
            LayoutExpression.RunScript(_reportStartScript, this, null);

            var all = Sections.Items.ToList();
            var headers = all.OfType<GroupHeader>().ToList();
            var footers = all.OfType<GroupFooter>().Reverse().ToList();
            var summaries = all.SelectMany(s => s.Controls.Cast<ARControl>()).OfType<SectionReportModel.TextBox>()
                .Where(t => t.SummaryType != SummaryType.None).ToList();
            summaries.ForEach(t => t.ResetSummary());

            var pager = new Pager(this, all.OfType<PageHeader>().FirstOrDefault(), all.OfType<PageFooter>().FirstOrDefault());
            object first = rows.Count > 0 ? rows[0] : null;
            foreach (var s in all.OfType<ReportHeader>()) pager.Add(Format(s, first));

            object[] keys = new object[headers.Count];
            object previous = null;
            for (int i = 0; i < rows.Count; i++)
            {
                object row = rows[i];
                object[] newKeys = headers.Select(h => string.IsNullOrEmpty(h.DataField) ? null : Bind(h.DataField, row)).ToArray();
                int level = 0;
                if (i > 0)
                {
                    level = headers.Count;
                    for (int l = 0; l < headers.Count; l++)
                        if (!Equals(keys[l], newKeys[l])) { level = l; break; }
                    for (int l = headers.Count - 1; l >= level; l--)
                        if (l < footers.Count) pager.Add(Format(footers[l], previous));
                }
                for (int l = level; l < headers.Count; l++)
                {
                    foreach (var t in summaries.Where(t => t.SummaryType == SummaryType.SubTotal && string.Equals(t.SummaryGroup, headers[l].Name, StringComparison.OrdinalIgnoreCase)))
                        t.ResetSummary();
                    pager.Add(Format(headers[l], row));
                }
                foreach (var t in summaries) Accumulate(t, row);
                foreach (var d in all.OfType<Detail>()) pager.Add(Format(d, row));
                keys = newKeys;
                previous = row;
            }
            if (rows.Count > 0)
                for (int l = footers.Count - 1; l >= 0; l--) pager.Add(Format(footers[l], previous));
            foreach (var s in all.OfType<ReportFooter>()) pager.Add(Format(s, previous));
            pager.Finish();
        }

        private List<object> DataRows()
        {
            var list = new List<object>();
            if (DataSource == null) { list.Add(null); return list; }
            var table = DataSource as DataTable;
            if (table != null) { list.AddRange(table.Rows.Cast<object>()); return list; }
            var seq = DataSource as IEnumerable;
            if (seq == null || DataSource is string) throw new ArgumentException("DataSource must be a list of rows.");
            list.AddRange(seq.Cast<object>());
            return list;
        }

        /// <summary>A DataField: "=expression", or a field name (or a dotted path) of the row.</summary>
        internal object Bind(string dataField, object row)
        {
            if (dataField.StartsWith("=")) return LayoutExpression.Evaluate(dataField.Substring(1), this, row);
            object v;
            if (LayoutExpression.TryGetField(row, dataField, out v)) return v;
            return LayoutExpression.Evaluate(dataField, this, row);
        }

        private void Accumulate(SectionReportModel.TextBox t, object row)
        {
            if (string.IsNullOrEmpty(t.DataField)) return;
            object v;
            try { v = Bind(t.DataField, row); } catch (Exception) { return; }
            if (v == null || v is DBNull) return;
            double d;
            if (!double.TryParse(Convert.ToString(v, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, out d)) return;
            t.SumAcc += d; t.CountAcc++;
            if (d < t.MinAcc) t.MinAcc = d;
            if (d > t.MaxAcc) t.MaxAcc = d;
        }

        internal static string FormatValue(object v, string format)
        {
            if (v == null || v is DBNull) return "";
            if (!string.IsNullOrEmpty(format))
            {
                var f = v as IFormattable;
                if (f != null) return f.ToString(format, CultureInfo.CurrentCulture);
            }
            return Convert.ToString(v, CultureInfo.CurrentCulture);
        }

        /// <summary>Binds a section's text boxes, runs its Format script and returns what it prints.</summary>
        internal Band Format(Section s, object row)
        {
            foreach (var c in s.Controls.Cast<ARControl>().OfType<SectionReportModel.TextBox>())
            {
                object v;
                if (c.SummaryType != SummaryType.None) v = c.SummaryValue();
                else if (!string.IsNullOrEmpty(c.DataField))
                {
                    try { v = Bind(c.DataField, row); }
                    catch (Exception ex) { v = "Control script failed for control " + c.Name + ": " + ex.Message; }
                }
                else continue;
                c.Value = v;
                c.Text = FormatValue(v, c.OutputFormat);
            }
            LayoutExpression.RunScript(s.FormatScript, this, row);
            var band = new Band { Height = s.Height };
            if (!s.Visible) { band.Height = 0; return band; }
            foreach (ARControl c in s.Controls)
            {
                if (!c.Visible) continue;
                string text = null;
                var tb = c as SectionReportModel.TextBox;
                var lb = c as SectionReportModel.Label;
                var sub = c as SectionReportModel.SubReport;
                if (tb != null) text = tb.Text;
                else if (lb != null) text = lb.Text;
                else if (sub != null && sub.Report != null)
                {
                    sub.Report.Run();
                    float y = c.Top;
                    foreach (var item in sub.Report.Document.Pages.SelectMany(p => p.Items).ToList())
                        band.Items.Add(new DocText(c.Left + item.X, y + item.Y, item.Text, item.Size));
                    var subHeight = sub.Report.Document.BodyHeight;
                    if (s.CanGrow && c.Top + subHeight > band.Height) band.Height = c.Top + subHeight;
                    continue;
                }
                if (string.IsNullOrEmpty(text)) continue;
                var lines = text.Replace("\r\n", "\n").Split('\n');
                for (int i = 0; i < lines.Length; i++)
                    if (lines[i].Length > 0) band.Items.Add(new DocText(c.Left, c.Top + i * LineHeight, lines[i], 8));
                float bottom = c.Top + lines.Length * LineHeight;
                if (s.CanGrow && lines.Length > 1 && bottom > band.Height) band.Height = bottom;
            }
            return band;
        }

        internal sealed class Band
        {
            public float Height;
            public readonly List<DocText> Items = new List<DocText>();
        }

        /// <summary>Stacks bands on pages, with the page header on top and the page footer at the bottom.</summary>
        private sealed class Pager
        {
            private readonly SectionReport _r;
            private readonly PageHeader _header;
            private readonly PageFooter _footer;
            private DocPage _page;
            private float _y;
            private readonly float _width, _height;
            private float _bodyBottom;

            public Pager(SectionReport r, PageHeader header, PageFooter footer)
            {
                _r = r; _header = header; _footer = footer;
                var ps = r.PageSettings;
                bool landscape = ps.Orientation == GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape;
                _width = landscape ? Math.Max(ps.PaperWidth, ps.PaperHeight) : ps.PaperWidth;
                _height = landscape ? Math.Min(ps.PaperWidth, ps.PaperHeight) : ps.PaperHeight;
                if (_width < r.PrintWidth + 2 * ps.Margin) _width = r.PrintWidth + 2 * ps.Margin;
            }

            private void NewPage()
            {
                _page = new DocPage(_width, _height);
                _r.Document.Pages.Add(_page);
                _y = _r.PageSettings.Margin;
                float footerHeight = _footer != null && _footer.Visible ? _footer.Height : 0;
                _bodyBottom = _height - _r.PageSettings.Margin - footerHeight;
                if (_header != null) Place(_r.Format(_header, null));
            }

            private void Place(Band b)
            {
                foreach (var t in b.Items) _page.Items.Add(new DocText(_r.PageSettings.Margin + t.X, _y + t.Y, t.Text, t.Size));
                _y += b.Height;
                _r.Document.BodyHeight += b.Height;
            }

            public void Add(Band b)
            {
                if (_page == null) NewPage();
                if (_y + b.Height > _bodyBottom && _y > _r.PageSettings.Margin + (_header != null ? _header.Height : 0))
                {
                    EndPage();
                    NewPage();
                }
                Place(b);
            }

            private void EndPage()
            {
                if (_footer != null)
                {
                    _y = _bodyBottom;
                    Place(_r.Format(_footer, null));
                }
            }

            public void Finish()
            {
                if (_page == null) NewPage();
                EndPage();
            }
        }

        private static Section NewSection(string type)
        {
            switch (type)
            {
                case "ReportHeader": return new ReportHeader();
                case "ReportFooter": return new ReportFooter();
                case "PageHeader": return new PageHeader();
                case "PageFooter": return new PageFooter();
                case "GroupHeader": return new GroupHeader();
                case "GroupFooter": return new GroupFooter();
                case "Detail": return new Detail();
                default: throw new XmlException("Unknown section type: " + type);
            }
        }

        private static ARControl NewControl(XmlElement e)
        {
            ARControl c;
            string type = e.GetAttribute("Type");
            switch (type)
            {
                case "Label":
                    c = new SectionReportModel.Label { Text = e.GetAttribute("Text"), ClassName = NullIfEmpty(e.GetAttribute("ClassName")) };
                    break;
                case "TextBox":
                    var t = new SectionReportModel.TextBox
                    {
                        Text = e.GetAttribute("Text"),
                        DataField = NullIfEmpty(e.GetAttribute("DataField")),
                        OutputFormat = NullIfEmpty(e.GetAttribute("OutputFormat")),
                        ClassName = NullIfEmpty(e.GetAttribute("ClassName")),
                        SummaryGroup = NullIfEmpty(e.GetAttribute("SummaryGroup")),
                        CanGrow = B(e, "CanGrow", true)
                    };
                    if (e.HasAttribute("SummaryType")) t.SummaryType = (SummaryType)Enum.Parse(typeof(SummaryType), e.GetAttribute("SummaryType"));
                    if (e.HasAttribute("SummaryFunc")) t.SummaryFunc = (SummaryFunc)Enum.Parse(typeof(SummaryFunc), e.GetAttribute("SummaryFunc"));
                    if (e.HasAttribute("SummaryRunning")) t.SummaryRunning = (SummaryRunning)Enum.Parse(typeof(SummaryRunning), e.GetAttribute("SummaryRunning"));
                    c = t;
                    break;
                // Lines and pictures get their position and size here, but Format prints nothing
                // for them, unlike ActiveReports, which draws both on the page.
                case "Line":
                    c = new SectionReportModel.Line { X1 = F(e, "X1", 0), X2 = F(e, "X2", 0), Y1 = F(e, "Y1", 0), Y2 = F(e, "Y2", 0) };
                    break;
                case "Picture":
                    c = new SectionReportModel.Picture();
                    break;
                case "SubReport":
                    c = new SectionReportModel.SubReport();
                    break;
                default:
                    throw new XmlException("Unknown control type: " + type);
            }
            c.Name = e.GetAttribute("Name");
            c.Left = F(e, "Left", 0);
            c.Top = F(e, "Top", 0);
            c.Width = F(e, "Width", 1);
            c.Height = F(e, "Height", 0.2f);
            c.Visible = B(e, "Visible", true);
            return c;
        }

        private static string ScriptText(XmlElement parent, string evt)
        {
            var n = parent.SelectSingleNode("Script[@Event='" + evt + "']");
            return n == null ? null : n.InnerText;
        }

        private static string NullIfEmpty(string s) { return string.IsNullOrEmpty(s) ? null : s; }

        private static float F(XmlElement e, string name, float def)
        {
            return e.HasAttribute(name) ? float.Parse(e.GetAttribute(name), CultureInfo.InvariantCulture) : def;
        }

        private static bool B(XmlElement e, string name, bool def)
        {
            if (!e.HasAttribute(name)) return def;
            var v = e.GetAttribute(name);
            return v == "1" || v.Equals("true", StringComparison.OrdinalIgnoreCase);
        }
    }
}
