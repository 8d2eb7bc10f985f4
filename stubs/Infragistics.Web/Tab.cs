// Stand-in for the Infragistics UltraWebTab server control (Infragistics.WebUI.UltraWebTab): a tab strip whose
// tabs hold a content template. Every visible tab's content is rendered; a small script shows one at a time and
// keeps the selected tab in a hidden field across postbacks.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Infragistics.WebUI.UltraWebTab
{
    [ParseChildren(true)]
    [PersistChildren(false)]
    public class Tab
    {
        public string Text { get; set; } = "";
        public bool Visible { get; set; } = true;
        public object Tag { get; set; }

        /// <summary>Controls in the template are created once, so the page's fields point at them.</summary>
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [TemplateInstance(TemplateInstance.Single)]
        [TemplateContainer(typeof(TabContent))]
        public ITemplate ContentTemplate { get; set; }

        internal TabContent Content;
    }

    public class TabContent : Control, INamingContainer { }

    public class TabsCollection : List<Tab> { }

    [ParseChildren(true)]
    [PersistChildren(false)]
    public class UltraWebTab : WebControl, INamingContainer, IPostBackDataHandler
    {
        private readonly TabsCollection tabs = new TabsCollection();

        public UltraWebTab() : base(HtmlTextWriterTag.Div) { }

        [PersistenceMode(PersistenceMode.InnerProperty)]
        public TabsCollection Tabs { get { return tabs; } }

        public int SelectedTab
        {
            get { object o = ViewState["SelectedTab"]; return o == null ? 0 : (int)o; }
            set { ViewState["SelectedTab"] = value; }
        }

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            for (int i = 0; i < tabs.Count; i++)
            {
                var content = new TabContent { ID = "tab" + i };
                if (tabs[i].ContentTemplate != null) tabs[i].ContentTemplate.InstantiateIn(content);
                tabs[i].Content = content;
                Controls.Add(content);
            }
            Page.RegisterRequiresPostBack(this);
        }

        public bool LoadPostData(string postDataKey, System.Collections.Specialized.NameValueCollection postCollection)
        {
            int i;
            if (int.TryParse(postCollection[UniqueID + "$sel"], out i)) SelectedTab = i;
            return false;
        }

        public void RaisePostDataChangedEvent() { }

        /// <summary>A hidden tab's controls take no part in the page: they are neither rendered nor posted back.</summary>
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            foreach (var tab in tabs) tab.Content.Visible = tab.Visible;
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            string field = ClientID + "_sel";
            int selected = SelectedTab;
            if (selected < 0 || selected >= tabs.Count || !tabs[selected].Visible)
                selected = tabs.FindIndex(t => t.Visible);
            writer.Write("<input type=\"hidden\" name=\"{0}$sel\" id=\"{1}\" value=\"{2}\"/>", UniqueID, field, selected);
            writer.Write("<div class=\"igTabStrip\">");
            for (int i = 0; i < tabs.Count; i++)
            {
                if (!tabs[i].Visible) continue;
                writer.Write("<a href=\"#\" class=\"{0}\" onclick=\"igTabShow('{1}',{2},{3});return false;\">",
                    i == selected ? "igTab igTabSelected" : "igTab", ClientID, i, tabs.Count);
                writer.WriteEncodedText(tabs[i].Text ?? "");
                writer.Write("</a> ");
            }
            writer.Write("</div>");
            for (int i = 0; i < tabs.Count; i++)
            {
                if (!tabs[i].Visible) continue;
                writer.Write("<div id=\"{0}_p{1}\" style=\"display:{2}\">", ClientID, i, i == selected ? "block" : "none");
                tabs[i].Content.RenderControl(writer);
                writer.Write("</div>");
            }
            writer.Write("<script type=\"text/javascript\">function igTabShow(id,n,c){for(var i=0;i<c;i++){var p=document.getElementById(id+'_p'+i);if(p)p.style.display=(i==n?'block':'none');}document.getElementById(id+'_sel').value=n;}</script>");
        }
    }
}
