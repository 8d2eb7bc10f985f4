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
        <!-- TODO columns -->
      </Columns>
    </asp:DataGrid></td></tr>
    <tr><td><asp:Button ID="cmdClose" runat="server" Text="Close" /></td></tr>
  </table>
</div>
