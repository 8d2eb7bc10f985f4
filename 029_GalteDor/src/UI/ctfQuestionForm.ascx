<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfQuestionForm" %>
<div class="ctf">
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lbQuestion" runat="server" Text="" /></td></tr>
    <tr><td><asp:Button ID="cmdOK" runat="server" Text="OK" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
