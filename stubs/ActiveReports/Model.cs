// Stand-in for the GrapeCity ActiveReports section report model (controls and sections): the members the
// Quantity Browser report part calls. Positions and sizes are in inches, as the layouts give them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace GrapeCity.ActiveReports.SectionReportModel
{
    public enum SummaryRunning { None, Group, All }
    public enum SummaryType { None, GrandTotal, SubTotal }
    /// <summary>
    /// This stub has only five summary functions, while the library's SummaryFunc also has others,
    /// such as the distinct-value forms like DSum and DCount.
    /// </summary>
    public enum SummaryFunc { Sum, Avg, Count, Min, Max }
    public enum LineStyle { Solid, Dash, Dot }

    /// <summary>Base of every control in a section.</summary>
    public abstract class ARControl
    {
        public string Name { get; set; }
        public float Left { get; set; }
        public float Top { get; set; }
        public virtual float Width { get; set; }
        public virtual float Height { get; set; }
        public bool Visible { get; set; } = true;
    }

    public class Label : ARControl
    {
        public string Text { get; set; }
        public object Value { get; set; }
        public string ClassName { get; set; }
        public bool ShrinkToFit { get; set; }
        public GrapeCity.ActiveReports.Document.Section.WrapMode WrapMode { get; set; }
    }

    public class TextBox : ARControl
    {
        private object _value;
        private string _text;
        public string Text { get { return _text; } set { _text = value; } }
        /// <summary>Setting the value also sets the shown text, as a bound field does.</summary>
        public object Value { get { return _value; } set { _value = value; _text = value == null || value is DBNull ? "" : Convert.ToString(value); } }
        public string DataField { get; set; }
        public string ClassName { get; set; }
        public string OutputFormat { get; set; }
        public bool CanGrow { get; set; } = true;
        public Color ForeColor { get; set; } = Color.Black;
        public string SummaryGroup { get; set; }
        public SummaryRunning SummaryRunning { get; set; }
        public SummaryType SummaryType { get; set; }
        public SummaryFunc SummaryFunc { get; set; }

        internal double SumAcc;
        internal int CountAcc;
        internal double MinAcc = double.MaxValue;
        internal double MaxAcc = double.MinValue;
        internal void ResetSummary() { SumAcc = 0; CountAcc = 0; MinAcc = double.MaxValue; MaxAcc = double.MinValue; }
        internal object SummaryValue()
        {
            switch (SummaryFunc)
            {
                case SummaryFunc.Count: return CountAcc;
                case SummaryFunc.Avg: return CountAcc == 0 ? 0.0 : SumAcc / CountAcc;
                case SummaryFunc.Min: return CountAcc == 0 ? 0.0 : MinAcc;
                case SummaryFunc.Max: return CountAcc == 0 ? 0.0 : MaxAcc;
                default: return SumAcc;
            }
        }
    }

    public class Line : ARControl
    {
        public float X1 { get; set; }
        public float X2 { get; set; }
        public float Y1 { get; set; }
        public float Y2 { get; set; }
        public Color LineColor { get; set; } = Color.Black;
        public LineStyle LineStyle { get; set; }
        public float LineWeight { get; set; } = 1;
        public bool AnchorBottom { get; set; }
    }

    public class Picture : ARControl
    {
        public Image Image { get; set; }
    }

    public class SubReport : ARControl
    {
        public SectionReport Report { get; set; }
    }

    /// <summary>Controls of a section, looked up by name (Nothing when no control has that name).</summary>
    public class ControlCollection : IEnumerable
    {
        private readonly List<ARControl> _items = new List<ARControl>();
        public ARControl this[string name] { get { return _items.Find(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase)); } }
        public ARControl this[int index] { get { return _items[index]; } }
        public int Count { get { return _items.Count; } }
        public void Add(ARControl control) { _items.Add(control); }
        public IEnumerator GetEnumerator() { return _items.ToArray().GetEnumerator(); }
    }

    public abstract class Section
    {
        public string Name { get; set; }
        public float Height { get; set; }
        public bool Visible { get; set; } = true;
        public bool CanGrow { get; set; } = true;
        public ControlCollection Controls { get; } = new ControlCollection();
        /// <summary>Calls run each time the section is formatted (the layout's Format script).</summary>
        internal string FormatScript;
    }

    public class ReportHeader : Section { }
    public class ReportFooter : Section { }
    public class PageHeader : Section { }
    public class PageFooter : Section { }
    public class Detail : Section { }
    public class GroupHeader : Section
    {
        /// <summary>Field (or =expression) whose change starts a new group.</summary>
        public string DataField { get; set; }
    }
    public class GroupFooter : Section { }
}

namespace GrapeCity.ActiveReports.Document.Section
{
    public enum WrapMode { NoWrap, WordWrap, CharWrap }
    public enum PageOrientation { Default, Portrait, Landscape }
}

namespace DDCssLib
{
    /// <summary>A named style (CSS text) of the report's style sheet, optionally based on another one.</summary>
    public class StyleSheetRule
    {
        public StyleSheetRule(string cssText, string name) : this(cssText, name, null) { }
        public StyleSheetRule(string cssText, string name, string parentName)
        {
            CssText = cssText; Name = name; ParentName = parentName;
        }
        public string CssText { get; set; }
        public string Name { get; set; }
        public string ParentName { get; set; }
    }
}
