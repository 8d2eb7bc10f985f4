// Stand-in for the Infragistics WebDataGrid (Infragistics.Web.UI.GridControls): the members the admin site calls.
// The grid renders its bound rows as an HTML table with a selection radio button per row and an input (text box or
// select, from the column's editor provider) per editable cell. Rows are kept in view state; posted cell values are
// written back into the records and into the bound data rows (DataRowView), which is how edits reach the page's
// DataTable, and the posted selection fills Behaviors.Selection.SelectedRows.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.ListControls;
using Infragistics.Web.UI.EditorControls;

namespace Infragistics.Web.UI.GridControls
{
    public class FieldHeader
    {
        public string Text { get; set; } = "";
    }

    [ParseChildren(true)]
    [PersistChildren(false)]
    public class GridField
    {
        private readonly FieldHeader header = new FieldHeader();
        public string Key { get; set; } = "";
        public bool Hidden { get; set; }
        /// <summary>Stand-in setting: a read-only column renders its value as text.</summary>
        public bool ReadOnly { get; set; }

        [PersistenceMode(PersistenceMode.InnerProperty)]
        public FieldHeader Header { get { return header; } }
    }

    public class BoundDataField : GridField
    {
        private string dataFieldName = "";
        public string DataFieldName
        {
            get { return dataFieldName; }
            set { dataFieldName = value ?? ""; if (string.IsNullOrEmpty(Key)) Key = dataFieldName; }
        }
        /// <summary>Stand-in setting: the ID of the editor provider (DropDownProvider, TextBoxProvider, NumericEditorProvider) for the cells.</summary>
        public string EditorID { get; set; } = "";
        internal string Field { get { return string.IsNullOrEmpty(dataFieldName) ? Key : dataFieldName; } }
    }

    public class FieldCollection : List<GridField>
    {
        public GridField FromKey(string key)
        {
            return this.FirstOrDefault(f => string.Equals(f.Key, key, StringComparison.Ordinal));
        }
    }

    public class GridRecordItem
    {
        internal GridRecordItem(ControlDataRecord record, GridField column, object value)
        {
            Record = record; Column = column; Value = value;
        }
        public ControlDataRecord Record { get; private set; }
        public GridField Column { get; private set; }
        public object Value { get; set; }
        public string Text { get { return Value == null || Value is DBNull ? "" : Convert.ToString(Value, CultureInfo.CurrentCulture); } }
    }

    public class GridRecordItemCollection : List<GridRecordItem>
    {
        public GridRecordItem FindItemByKey(string key)
        {
            return this.FirstOrDefault(i => string.Equals(i.Column.Key, key, StringComparison.Ordinal));
        }
    }

    public class ControlDataRecord
    {
        private readonly GridRecordItemCollection items = new GridRecordItemCollection();
        public object DataItem { get; internal set; }
        public int Index { get; internal set; }
        public GridRecordItemCollection Items { get { return items; } }
        public object[] DataKey { get; internal set; }
        internal string KeyString { get { return string.Join("\u001f", (DataKey ?? new object[0]).Select(k => Convert.ToString(k, CultureInfo.InvariantCulture))); } }
    }

    public class GridRecord : ControlDataRecord { }

    public class GridRecordCollection : List<GridRecord>
    {
        /// <summary>The row whose data key equals the given value (or values, for a compound key).</summary>
        public GridRecord FromKey(object key)
        {
            object[] parts = key as object[] ?? new[] { key };
            string wanted = string.Join("\u001f", parts.Select(k => Convert.ToString(k, CultureInfo.InvariantCulture)));
            return this.FirstOrDefault(r => r.KeyString == wanted);
        }
    }

    public class SelectedRowCollection : List<GridRecord> { }

    public class Selection
    {
        private readonly SelectedRowCollection rows = new SelectedRowCollection();
        public SelectedRowCollection SelectedRows { get { return rows; } }
    }

    public class Activation
    {
        public GridRecordItem ActiveCell { get; set; }
    }

    public class GridBehaviors
    {
        private readonly Selection selection = new Selection();
        private readonly Activation activation = new Activation();
        public Selection Selection { get { return selection; } }
        public Activation Activation { get { return activation; } }
    }

    /// <summary>Base of the editor providers: a named control the grid's columns point at by EditorID.</summary>
    public abstract class EditorProvider : Control
    {
        internal abstract void RenderEditor(HtmlTextWriter writer, string name, string text);
        protected override void Render(HtmlTextWriter writer) { }
    }

    public class TextBoxProvider : EditorProvider
    {
        internal override void RenderEditor(HtmlTextWriter writer, string name, string text)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "text");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, name);
            writer.AddAttribute(HtmlTextWriterAttribute.Value, text);
            writer.RenderBeginTag(HtmlTextWriterTag.Input);
            writer.RenderEndTag();
        }
    }

    public class NumericEditorProvider : EditorProvider
    {
        private readonly WebNumericEditor editor = new WebNumericEditor();
        public WebNumericEditor EditorControl { get { return editor; } }

        internal override void RenderEditor(HtmlTextWriter writer, string name, string text)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "text");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, name);
            writer.AddAttribute(HtmlTextWriterAttribute.Value, text);
            writer.AddAttribute(HtmlTextWriterAttribute.Style, "text-align:right");
            writer.RenderBeginTag(HtmlTextWriterTag.Input);
            writer.RenderEndTag();
        }
    }

    public class DropDownProvider : EditorProvider
    {
        private readonly WebDropDown editor = new WebDropDown();
        public WebDropDown EditorControl { get { return editor; } }

        protected override object SaveViewState()
        {
            return new Pair(base.SaveViewState(), editor.Items);
        }

        protected override void LoadViewState(object savedState)
        {
            var p = savedState as Pair;
            if (p == null) { base.LoadViewState(savedState); return; }
            base.LoadViewState(p.First);
            if (p.Second is DropDownItemCollection) editor.Items = (DropDownItemCollection)p.Second;
        }

        internal override void RenderEditor(HtmlTextWriter writer, string name, string text)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Name, name);
            writer.RenderBeginTag(HtmlTextWriterTag.Select);
            bool found = editor.Items.Any(i => i.Value == text);
            if (!found && !string.IsNullOrEmpty(text))
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Value, text);
                writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected");
                writer.RenderBeginTag(HtmlTextWriterTag.Option);
                writer.WriteEncodedText(text);
                writer.RenderEndTag();
            }
            foreach (DropDownItem item in editor.Items)
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Value, item.Value ?? "");
                if (item.Value == text) writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected");
                writer.RenderBeginTag(HtmlTextWriterTag.Option);
                writer.WriteEncodedText(item.Text ?? "");
                writer.RenderEndTag();
            }
            writer.RenderEndTag();
        }
    }

    [ParseChildren(true)]
    [PersistChildren(false)]
    public class WebDataGrid : WebControl, IPostBackDataHandler
    {
        private readonly FieldCollection columns = new FieldCollection();
        private readonly GridRecordCollection rows = new GridRecordCollection();
        private readonly GridBehaviors behaviors = new GridBehaviors();
        // Posted cell texts by row key and column key, and the posted selected row key.
        private Dictionary<string, Dictionary<string, string>> posted;
        private string postedSelection;

        public WebDataGrid() : base(HtmlTextWriterTag.Table) { }

        [PersistenceMode(PersistenceMode.InnerProperty)]
        public FieldCollection Columns { get { return columns; } }

        public GridRecordCollection Rows { get { return rows; } }
        public GridBehaviors Behaviors { get { return behaviors; } }
        public object DataSource { get; set; }
        /// <summary>Comma-separated data fields that make a row's key.</summary>
        public string DataKeyFields { get; set; } = "";
        /// <summary>Stand-in setting: when true no cell is editable.</summary>
        public bool ReadOnly { get; set; }

        public void ClearDataSource()
        {
            DataSource = null;
            rows.Clear();
            behaviors.Selection.SelectedRows.Clear();
            behaviors.Activation.ActiveCell = null;
        }

        /// <summary>
        /// Columns are generated here only when none are declared and the data source is itself a
        /// DataTable, so a DataView or any other list gets no columns; the Infragistics grid
        /// instead generates columns from any bound source under its AutoGenerateColumns setting.
        /// </summary>
        public override void DataBind()
        {
            OnDataBinding(EventArgs.Empty);
            rows.Clear();
            behaviors.Selection.SelectedRows.Clear();
            IEnumerable source = DataSource as IEnumerable;
            if (DataSource is IListSource) source = ((IListSource)DataSource).GetList();
            if (source == null) return;
            string[] keyFields = (DataKeyFields ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(k => k.Trim()).ToArray();
            if (columns.Count == 0 && DataSource is DataTable)
                foreach (DataColumn c in ((DataTable)DataSource).Columns)
                    columns.Add(new BoundDataField { DataFieldName = c.ColumnName, Key = c.ColumnName });
            foreach (object dataItem in source)
            {
                var rec = new GridRecord { DataItem = dataItem, Index = rows.Count };
                rec.DataKey = keyFields.Select(k => Eval(dataItem, k)).ToArray();
                foreach (GridField f in columns)
                {
                    var bf = f as BoundDataField;
                    rec.Items.Add(new GridRecordItem(rec, f, bf == null ? null : Eval(dataItem, bf.Field)));
                }
                rows.Add(rec);
            }
            ApplyPosted();
        }

        private static object Eval(object dataItem, string field)
        {
            if (string.IsNullOrEmpty(field)) return null;
            var drv = dataItem as DataRowView;
            if (drv != null) return drv.Row.Table.Columns.Contains(field) ? drv[field] : null;
            return DataBinder.Eval(dataItem, field);
        }

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            Page.RegisterRequiresPostBack(this);
        }

        protected override object SaveViewState()
        {
            var saved = new ArrayList();
            foreach (GridRecord r in rows)
                saved.Add(new object[] { r.DataKey, r.Items.Select(i => i.Value is DBNull ? null : i.Value).ToArray() });
            return new Triplet(base.SaveViewState(), saved,
                behaviors.Selection.SelectedRows.Count > 0 ? behaviors.Selection.SelectedRows[0].KeyString : null);
        }

        protected override void LoadViewState(object savedState)
        {
            var t = savedState as Triplet;
            if (t == null) { base.LoadViewState(savedState); return; }
            base.LoadViewState(t.First);
            rows.Clear();
            foreach (object[] o in (ArrayList)t.Second)
            {
                var rec = new GridRecord { DataKey = (object[])o[0], Index = rows.Count };
                object[] values = (object[])o[1];
                for (int i = 0; i < columns.Count; i++)
                    rec.Items.Add(new GridRecordItem(rec, columns[i], i < values.Length ? values[i] : null));
                rows.Add(rec);
            }
            var selected = t.Third as string;
            behaviors.Selection.SelectedRows.Clear();
            var sel = rows.FirstOrDefault(r => r.KeyString == selected);
            if (sel != null) behaviors.Selection.SelectedRows.Add(sel);
        }

        /// <summary>
        /// Returning false means ASP.NET never calls RaisePostDataChangedEvent, which is empty
        /// anyway, so this stub raises no event for posted edits and instead writes them straight
        /// into bound DataRowViews; the Infragistics grid reports edits through its editing events
        /// such as RowUpdating.
        /// </summary>
        public bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            posted = new Dictionary<string, Dictionary<string, string>>();
            string prefix = UniqueID + "$";
            for (int i = 0; ; i++)
            {
                string key = postCollection[prefix + "k" + i];
                if (key == null) break;
                var cells = new Dictionary<string, string>();
                for (int c = 0; c < columns.Count; c++)
                {
                    string v = postCollection[prefix + "r" + i + "c" + c];
                    if (v != null) cells[columns[c].Key] = v;
                }
                posted[key] = cells;
            }
            postedSelection = postCollection[prefix + "sel"];
            ApplyPosted();
            return false;
        }

        public void RaisePostDataChangedEvent() { }

        /// <summary>Writes the posted texts into the records and, where bound, into the data rows; sets the posted selection.</summary>
        private void ApplyPosted()
        {
            if (posted == null) return;
            foreach (GridRecord rec in rows)
            {
                Dictionary<string, string> cells;
                if (!posted.TryGetValue(rec.KeyString, out cells)) continue;
                foreach (GridRecordItem item in rec.Items)
                {
                    string text;
                    if (!cells.TryGetValue(item.Column.Key, out text) || text == item.Text) continue;
                    var bf = item.Column as BoundDataField;
                    var drv = rec.DataItem as DataRowView;
                    if (drv != null && bf != null && drv.Row.Table.Columns.Contains(bf.Field))
                    {
                        DataColumn col = drv.Row.Table.Columns[bf.Field];
                        object value = ConvertText(text, col.DataType);
                        drv.Row[col] = value;
                        item.Value = value;
                    }
                    else
                    {
                        item.Value = text;
                    }
                }
            }
            if (postedSelection != null)
            {
                var sel = rows.FirstOrDefault(r => r.KeyString == postedSelection);
                behaviors.Selection.SelectedRows.Clear();
                if (sel != null) behaviors.Selection.SelectedRows.Add(sel);
            }
        }

        private static object ConvertText(string text, Type type)
        {
            if (type == typeof(string)) return text;
            if (string.IsNullOrWhiteSpace(text)) return DBNull.Value;
            if (type == typeof(Guid)) return new Guid(text);
            if (type == typeof(bool)) return text == "-1" || text.Equals("true", StringComparison.OrdinalIgnoreCase) || text == "1";
            try { return Convert.ChangeType(text, type, CultureInfo.CurrentCulture); }
            catch (FormatException) { return Convert.ChangeType(text.Replace(',', '.'), type, CultureInfo.InvariantCulture); }
        }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            writer.AddAttribute(HtmlTextWriterAttribute.Class, "igGrid");
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            string selectedKey = behaviors.Selection.SelectedRows.Count > 0 ? behaviors.Selection.SelectedRows[0].KeyString : null;
            writer.RenderBeginTag(HtmlTextWriterTag.Tr);
            writer.RenderBeginTag(HtmlTextWriterTag.Th);
            writer.RenderEndTag();
            foreach (GridField f in columns)
            {
                if (f.Hidden) continue;
                writer.RenderBeginTag(HtmlTextWriterTag.Th);
                writer.WriteEncodedText(f.Header.Text ?? "");
                writer.RenderEndTag();
            }
            writer.RenderEndTag();
            for (int i = 0; i < rows.Count; i++)
            {
                GridRecord rec = rows[i];
                writer.RenderBeginTag(HtmlTextWriterTag.Tr);
                writer.RenderBeginTag(HtmlTextWriterTag.Td);
                writer.Write("<input type=\"hidden\" name=\"{0}$k{1}\" value=\"{2}\"/>", UniqueID, i, System.Web.HttpUtility.HtmlAttributeEncode(rec.KeyString));
                writer.Write("<input type=\"radio\" name=\"{0}$sel\" value=\"{1}\"{2}/>", UniqueID, System.Web.HttpUtility.HtmlAttributeEncode(rec.KeyString), rec.KeyString == selectedKey ? " checked=\"checked\"" : "");
                writer.RenderEndTag();
                for (int c = 0; c < columns.Count; c++)
                {
                    GridField f = columns[c];
                    GridRecordItem item = rec.Items[c];
                    string name = UniqueID + "$r" + i + "c" + c;
                    if (f.Hidden) continue;
                    writer.RenderBeginTag(HtmlTextWriterTag.Td);
                    if (ReadOnly || f.ReadOnly)
                    {
                        writer.WriteEncodedText(item.Text);
                    }
                    else
                    {
                        EditorProvider editor = FindEditor(f as BoundDataField);
                        if (editor == null) editor = new TextBoxProvider();
                        editor.RenderEditor(writer, name, item.Text);
                    }
                    writer.RenderEndTag();
                }
                writer.RenderEndTag();
            }
        }

        private EditorProvider FindEditor(BoundDataField field)
        {
            if (field == null || string.IsNullOrEmpty(field.EditorID)) return null;
            Control c = NamingContainer == null ? null : NamingContainer.FindControl(field.EditorID);
            return c as EditorProvider;
        }
    }
}
