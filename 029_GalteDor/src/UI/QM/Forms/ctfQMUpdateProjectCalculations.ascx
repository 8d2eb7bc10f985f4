<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfQMUpdateProjectCalculations" %>
<div class="ctf">
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblAdd1" runat="server" Text="" /></td></tr>
    <tr><td><asp:LinkButton ID="lnbAddProject" runat="server" Text="Add Project" /></td></tr>
    <tr><td><asp:Label ID="lblAdd2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lbHeader2" runat="server" Text="lb Header2" /></td></tr>
    <tr><td><asp:DataGrid ID="dgProjectCalculations" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="ID" HeaderText="ID" Visible="false" />
        <asp:BoundColumn DataField="Tunnus" HeaderText="Code" />
        <asp:BoundColumn DataField="Nimi" HeaderText="Name" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridHaeImageURL("DATAGRIDEDIT") %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridHaeImageURL("DATAGRIDDELETE") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></td></tr>
    <tr><td><asp:Button ID="cmdClose" runat="server" Text="Close" /></td></tr>
  </table>
</div>
