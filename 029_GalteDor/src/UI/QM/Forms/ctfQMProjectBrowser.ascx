<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfQMProjectBrowser" %>
<div class="ctf">
  <div><asp:Label ID="lblHeading2" runat="server" Text="QMProject Browser" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddProject" runat="server" Text="Add Project" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHeaderTitle" runat="server" Text="Header Title" /></div>
  <div><asp:Image ID="imgSearch" runat="server" /></div>
  <div><asp:DropDownList ID="ddlProjectGroup" runat="server" /></div>
  <div><asp:DropDownList ID="ddlProjectProperty" runat="server" AutoPostBack="true" /></div>
  <div><asp:TextBox ID="tbProjectPropertyValue" runat="server" /></div>
  <div><asp:Button ID="cmdSearch" runat="server" Text="Search" /></div>
  <div><asp:Button ID="cmdClear" runat="server" Text="Clear" /></div>
  <div><asp:Label ID="lblValiOtsikko" runat="server" Text="Vali Otsikko" /></div>
  <div><asp:DataGrid ID="dgProjects" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="ID" HeaderText="ID" Visible="false" />
        <asp:TemplateColumn HeaderText="Active"><ItemTemplate><asp:ImageButton ID="imbActivate" runat="server" CommandName="ACTIVATE" ToolTip="Activate" ImageUrl="~/images/grid/chkoff.gif" AlternateText="[ ]" Visible='<%# !IsProjectActive(Convert.ToInt32(Eval("Active"))) %>' /><asp:ImageButton ID="imbRemoveActive" runat="server" CommandName="REMOVEACTIVE" ToolTip="Deactivate" ImageUrl="~/images/grid/check01.gif" AlternateText="[x]" Visible='<%# IsProjectActive(Convert.ToInt32(Eval("Active"))) %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="ProjektiTunnus" HeaderText="Project ID" />
        <asp:BoundColumn DataField="Versio" HeaderText="Version" />
        <asp:BoundColumn DataField="Nimi" HeaderText="Name" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridHaeImageURL("DATAGRIDEDIT") %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridHaeImageURL("DATAGRIDDELETE") %>' Visible='<%# GridGetProjectAccessRight((GalteDor.Admin.clsBtyypit.pnuProjectRights)Convert.ToInt32(Eval("OikeusTaso"))) %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="Tunniste" HeaderText="Tunniste" Visible="false" />
        <asp:BoundColumn DataField="OikeusTaso" HeaderText="Rights" Visible="false" />
      </Columns>
    </asp:DataGrid></div>
</div>
