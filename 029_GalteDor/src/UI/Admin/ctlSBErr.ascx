<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctlSBErr" %>
<table id="tblError" runat="server" class="SBErrorTable">
  <tr>
    <td><asp:PlaceHolder ID="PlaceHolder1" runat="server" /></td>
  </tr>
</table>
