<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfQMMaintainProjectCalculations" %>
<div class="ctf">
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lbCode" runat="server" Text="lb Code" /></td></tr>
    <tr><td><asp:TextBox ID="txtCode" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbName" runat="server" Text="lb Name" /></td></tr>
    <tr><td><asp:TextBox ID="txtName" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbDesc" runat="server" Text="lb Desc" /></td></tr>
    <tr><td><asp:TextBox ID="txtDesc" runat="server" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdClose" runat="server" Text="Close" /></td></tr>
  </table>
</div>
