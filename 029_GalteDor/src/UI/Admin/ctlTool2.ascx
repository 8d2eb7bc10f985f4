<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctlTool2" %>
<table id="tblHeader" runat="server" class="tool" cellpadding="4" cellspacing="0">
  <tr>
    <td colspan="2" class="toolHeading"><asp:Label ID="lblHeading" runat="server" CssClass="SBLabelBold" /></td>
  </tr>
  <tr>
    <td id="tdToolImage" runat="server" valign="top"><asp:ImageButton ID="imbTool" runat="server" /></td>
    <td valign="top"><table id="tblLinks" runat="server"></table></td>
  </tr>
</table>
