// Stand-in for the Infragistics UltraWebMenu and UltraWebTree server controls (Infragistics.WebUI.UltraWebNavigator):
// the members the admin site calls. The menu renders its items as nested HTML lists of postback links and raises
// MenuItemClicked; the tree renders nested lists with check boxes and keeps its nodes in view state.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Web;
using System.Web.UI;

namespace Infragistics.WebUI.UltraWebNavigator
{
    /// <summary>A menu entry: text, tag and display state.</summary>
    [ParseChildren(true)]
    [PersistChildren(false)]
    public class Leaf
    {
        public string Text { get; set; } = "";
        public object Tag { get; set; }
        public bool Hidden { get; set; }
        public bool Enabled { get; set; } = true;
        public string ToolTip { get; set; } = "";
        public string ImageUrl { get; set; } = "";
        public string TargetUrl { get; set; } = "";
    }

    /// <summary>A menu entry that can hold sub-items.</summary>
    [ParseChildren(true)]
    [PersistChildren(false)]
    public class Item : Leaf
    {
        private readonly ItemCollection items = new ItemCollection();
        public string HoverImageUrl { get; set; } = "";
        public bool Separator { get; set; }

        [PersistenceMode(PersistenceMode.InnerProperty)]
        public ItemCollection Items { get { return items; } }
    }

    public class ItemCollection : List<Item> { }

    public class WebMenuItemEventArgs : EventArgs
    {
        public WebMenuItemEventArgs(Item item) { Item = item; }
        public Item Item { get; private set; }
    }

    public delegate void ItemEventHandler(object sender, WebMenuItemEventArgs e);

    [ParseChildren(true)]
    [PersistChildren(false)]
    public class UltraWebMenu : Control, IPostBackEventHandler
    {
        private readonly ItemCollection items = new ItemCollection();

        [PersistenceMode(PersistenceMode.InnerProperty)]
        public ItemCollection Items { get { return items; } }

        public event ItemEventHandler MenuItemClicked;

        /// <summary>The first item (depth first) whose tag equals the given value, or null.</summary>
        public Item Find(object tag)
        {
            return FindIn(items, tag);
        }

        private static Item FindIn(ItemCollection list, object tag)
        {
            foreach (Item it in list)
            {
                if (it.Tag != null && tag != null && string.Equals(Convert.ToString(it.Tag), Convert.ToString(tag), StringComparison.Ordinal))
                    return it;
                Item sub = FindIn(it.Items, tag);
                if (sub != null) return sub;
            }
            return null;
        }

        /// <summary>The argument is the item's index path, e.g. "0.2".</summary>
        public void RaisePostBackEvent(string eventArgument)
        {
            Item item = null;
            ItemCollection list = items;
            foreach (string part in (eventArgument ?? "").Split('.'))
            {
                int i;
                if (!int.TryParse(part, out i) || i < 0 || i >= list.Count) return;
                item = list[i];
                list = item.Items;
            }
            if (item != null && item.Enabled && !item.Hidden && MenuItemClicked != null)
                MenuItemClicked(this, new WebMenuItemEventArgs(item));
        }

        protected override void Render(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID);
            writer.AddAttribute(HtmlTextWriterAttribute.Class, "igMenu");
            RenderList(writer, items, "");
        }

        private void RenderList(HtmlTextWriter writer, ItemCollection list, string path)
        {
            writer.RenderBeginTag(HtmlTextWriterTag.Ul);
            for (int i = 0; i < list.Count; i++)
            {
                Item it = list[i];
                if (it.Hidden) continue;
                string itemPath = path.Length == 0 ? i.ToString() : path + "." + i;
                writer.RenderBeginTag(HtmlTextWriterTag.Li);
                if (it.Separator)
                {
                    writer.Write("<hr/>");
                }
                else
                {
                    if (!string.IsNullOrEmpty(it.ToolTip)) writer.AddAttribute(HtmlTextWriterAttribute.Title, it.ToolTip);
                    if (it.Enabled)
                    {
                        string href = !string.IsNullOrEmpty(it.TargetUrl) && it.Items.Count == 0
                            ? ResolveClientUrl(it.TargetUrl)
                            : Page.ClientScript.GetPostBackClientHyperlink(this, itemPath);
                        writer.AddAttribute(HtmlTextWriterAttribute.Href, href);
                        writer.RenderBeginTag(HtmlTextWriterTag.A);
                    }
                    else
                    {
                        writer.AddAttribute(HtmlTextWriterAttribute.Class, "disabled");
                        writer.RenderBeginTag(HtmlTextWriterTag.Span);
                    }
                    if (!string.IsNullOrEmpty(it.ImageUrl))
                    {
                        writer.AddAttribute(HtmlTextWriterAttribute.Src, ResolveClientUrl(it.ImageUrl));
                        writer.AddAttribute(HtmlTextWriterAttribute.Alt, "");
                        writer.RenderBeginTag(HtmlTextWriterTag.Img);
                        writer.RenderEndTag();
                    }
                    writer.WriteEncodedText(it.Text ?? "");
                    writer.RenderEndTag();
                }
                if (it.Items.Count > 0) RenderList(writer, it.Items, itemPath);
                writer.RenderEndTag();
            }
            writer.RenderEndTag();
        }
    }

    /// <summary>A tree node. Tag and state are kept in the tree's view state, so they must be serializable.</summary>
    public class Node
    {
        private readonly Nodes nodes;
        public Node() { nodes = new Nodes(this); }
        public string Text { get; set; } = "";
        public object Tag { get; set; }
        public bool Checked { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Expanded { get; set; }
        public Node Parent { get; internal set; }
        public Nodes Nodes { get { return nodes; } }
    }

    public class Nodes : List<Node>
    {
        private readonly Node owner;
        public Nodes() { }
        internal Nodes(Node owner) { this.owner = owner; }
        public new void Add(Node node)
        {
            node.Parent = owner;
            base.Add(node);
        }
    }

    public class UltraWebTree : Control, IPostBackDataHandler
    {
        private readonly Nodes nodes = new Nodes();
        public Nodes Nodes { get { return nodes; } }

        public void ClearAll() { nodes.Clear(); }

        /// <summary>The first node (depth first) whose tag equals the given value, or null.</summary>
        public Node Find(object tag)
        {
            foreach (Node n in AllNodes())
                if (n.Tag != null && tag != null && Convert.ToString(n.Tag) == Convert.ToString(tag)) return n;
            return null;
        }

        public List<Node> CheckedNodes
        {
            get { return AllNodes().FindAll(n => n.Checked); }
        }

        private List<Node> AllNodes()
        {
            var list = new List<Node>();
            Walk(nodes, list);
            return list;
        }

        private static void Walk(Nodes from, List<Node> into)
        {
            foreach (Node n in from) { into.Add(n); Walk(n.Nodes, into); }
        }

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            Page.RegisterRequiresPostBack(this);
        }

        protected override object SaveViewState()
        {
            return new Pair(base.SaveViewState(), SaveNodes(nodes));
        }

        protected override void LoadViewState(object savedState)
        {
            var p = savedState as Pair;
            if (p == null) { base.LoadViewState(savedState); return; }
            base.LoadViewState(p.First);
            nodes.Clear();
            LoadNodes((ArrayList)p.Second, nodes);
        }

        private static ArrayList SaveNodes(Nodes list)
        {
            var a = new ArrayList();
            foreach (Node n in list)
                a.Add(new object[] { n.Text, n.Tag, n.Checked, n.Enabled, n.Expanded, SaveNodes(n.Nodes) });
            return a;
        }

        private static void LoadNodes(ArrayList a, Nodes into)
        {
            foreach (object[] o in a)
            {
                var n = new Node { Text = (string)o[0], Tag = o[1], Checked = (bool)o[2], Enabled = (bool)o[3], Expanded = (bool)o[4] };
                into.Add(n);
                LoadNodes((ArrayList)o[5], n.Nodes);
            }
        }

        /// <summary>Check boxes are posted as UniqueID$index (depth-first index); an unposted enabled box is unchecked.</summary>
        public bool LoadPostData(string postDataKey, System.Collections.Specialized.NameValueCollection postCollection)
        {
            List<Node> all = AllNodes();
            for (int i = 0; i < all.Count; i++)
                if (all[i].Enabled) all[i].Checked = postCollection[UniqueID + "$" + i] != null;
            return false;
        }

        public void RaisePostDataChangedEvent() { }

        protected override void Render(HtmlTextWriter writer)
        {
            int index = 0;
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID);
            writer.AddAttribute(HtmlTextWriterAttribute.Class, "igTree");
            RenderList(writer, nodes, ref index);
        }

        private void RenderList(HtmlTextWriter writer, Nodes list, ref int index)
        {
            writer.RenderBeginTag(HtmlTextWriterTag.Ul);
            foreach (Node n in list)
            {
                writer.RenderBeginTag(HtmlTextWriterTag.Li);
                writer.AddAttribute(HtmlTextWriterAttribute.Type, "checkbox");
                writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID + "$" + index);
                writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID + "_" + index);
                if (n.Checked) writer.AddAttribute(HtmlTextWriterAttribute.Checked, "checked");
                if (!n.Enabled) writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled");
                writer.RenderBeginTag(HtmlTextWriterTag.Input);
                writer.RenderEndTag();
                writer.AddAttribute(HtmlTextWriterAttribute.For, ClientID + "_" + index);
                writer.RenderBeginTag(HtmlTextWriterTag.Label);
                writer.WriteEncodedText(n.Text ?? "");
                writer.RenderEndTag();
                index++;
                if (n.Nodes.Count > 0) RenderList(writer, n.Nodes, ref index);
                writer.RenderEndTag();
            }
            writer.RenderEndTag();
        }
    }
}
