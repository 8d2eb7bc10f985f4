// Stand-in for the Infragistics WebDropDown (Infragistics.Web.UI.ListControls) and WebNumericEditor
// (Infragistics.Web.UI.EditorControls): the members the admin site calls. The drop-down is a list of text/value
// items (filled directly or by data binding) that the grid's DropDownProvider renders as an HTML select; the
// numeric editor is a text box whose Value is the number typed.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Infragistics.Web.UI.ListControls
{
    [Serializable]
    public class DropDownItem
    {
        public DropDownItem() { }
        public DropDownItem(string text, string value) { Text = text; Value = value; }
        public string Text { get; set; } = "";
        public string Value { get; set; } = "";
    }

    [Serializable]
    public class DropDownItemCollection : List<DropDownItem> { }

    public class WebDropDown
    {
        private DropDownItemCollection items = new DropDownItemCollection();
        public DropDownItemCollection Items { get { return items; } internal set { items = value; } }
        public string ValueField { get; set; } = "";
        public string TextField { get; set; } = "";
        public object DataSource { get; set; }

        /// <summary>Replaces the items by one per data item, read through ValueField and TextField.</summary>
        public void DataBind()
        {
            var source = DataSource as IEnumerable;
            if (DataSource is IListSource) source = ((IListSource)DataSource).GetList();
            if (source == null) return;
            items.Clear();
            foreach (object o in source)
            {
                string value = string.IsNullOrEmpty(ValueField) ? Convert.ToString(o) : Convert.ToString(DataBinder.Eval(o, ValueField));
                string text = string.IsNullOrEmpty(TextField) ? value : Convert.ToString(DataBinder.Eval(o, TextField));
                items.Add(new DropDownItem(text, value));
            }
        }
    }
}

namespace Infragistics.Web.UI.EditorControls
{
    public class WebNumericEditor : TextBox
    {
        /// <summary>The number typed (current culture, else invariant), or null when the box is empty or not a number.</summary>
        public object Value
        {
            get
            {
                double d;
                string t = (Text ?? "").Trim();
                if (double.TryParse(t, NumberStyles.Float, CultureInfo.CurrentCulture, out d)) return d;
                if (double.TryParse(t, NumberStyles.Float, CultureInfo.InvariantCulture, out d)) return d;
                return null;
            }
            set
            {
                Text = value == null || value is DBNull ? "" : Convert.ToString(value, CultureInfo.CurrentCulture);
            }
        }
    }
}
