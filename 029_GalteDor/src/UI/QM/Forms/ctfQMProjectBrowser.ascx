<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfQMProjectBrowser" %>
<div class="ctf">
  <div><asp:Label ID="lblHeading2" runat="server" Text="Heading2" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddProject" runat="server" Text="Add Project" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="Help" /></div>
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
        <asp:BoundColumn DataField="ID" HeaderText="ID" />
        <asp:BoundColumn DataField="Active" HeaderText="Active" />
        <asp:BoundColumn DataField="Tunnus" HeaderText="Tunnus" />
        <asp:BoundColumn DataField="Versio" HeaderText="Versio" />
        <asp:BoundColumn DataField="Nimi" HeaderText="Nimi" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" /></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="Tunniste" HeaderText="Tunniste" />
        <asp:BoundColumn DataField="Oikeustaso" HeaderText="Oikeustaso" />
      </Columns>
    </asp:DataGrid></div>
</div>
