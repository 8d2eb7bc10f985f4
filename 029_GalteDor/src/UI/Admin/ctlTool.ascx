<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctlTool" %>
<table id="tblHeader" runat="server" class="tool" cellpadding="4" cellspacing="0">
  <tr>
    <td colspan="2" class="toolHeading">
      <asp:Label ID="lblHeading" runat="server" CssClass="SBLabelBold" />
      <asp:ImageButton ID="imbQuickTool" runat="server" />
    </td>
  </tr>
  <tr>
    <td id="tdToolImage" runat="server" valign="top"><asp:ImageButton ID="imbTool" runat="server" /></td>
    <td valign="top"><asp:Label ID="lblDescription" runat="server" /></td>
  </tr>
  <tr>
    <td id="tdToolImageFooter" runat="server"></td>
    <td>
      <asp:Label ID="Label1" runat="server" Text="[" />
      <asp:LinkButton ID="lnbOpen" runat="server" Text="Open" />
      <asp:Label ID="Label2" runat="server" Text="]" />
    </td>
  </tr>
</table>
