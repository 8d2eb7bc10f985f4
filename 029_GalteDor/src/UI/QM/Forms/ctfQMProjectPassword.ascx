<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfQMProjectPassword" %>
<div class="ctf">
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lbPassword" runat="server" Text="lb Password" /></td></tr>
    <tr><td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
