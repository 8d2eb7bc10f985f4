<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfLogins" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Heading2" /></div>
  <div><asp:Label ID="Label4" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbPrint" runat="server" Text="Print" /></div>
  <div><asp:Label ID="Label6" runat="server" Text="" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddUser" runat="server" Text="Add User" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="Help" /></div>
  <div><asp:TextBox ID="txtFilter" runat="server" /></div>
  <div><asp:Button ID="cmdFilter" runat="server" Text="Filter" /></div>
  <div><asp:CheckBox ID="chkShowNTGroupMembers" runat="server" AutoPostBack="true" /></div>
  <div><asp:DataGrid ID="dgLogins" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="YleSAKayttaja_ID" HeaderText="Yle SAKayttaja ID" />
        <asp:BoundColumn DataField="Nimi" HeaderText="Nimi" />
        <asp:BoundColumn DataField="Tyyppi" HeaderText="Tyyppi" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" /> <asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
