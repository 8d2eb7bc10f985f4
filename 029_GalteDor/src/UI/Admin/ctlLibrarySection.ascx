<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctlLibrarySection" %>
<div class="ctf">
  <table id="tblTree" runat="server">
  </table>
</div>
