<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctlHeader" %>
<%@ Register TagPrefix="uc" TagName="ctlMenu" Src="~/UI/Admin/ctlMenu.ascx" %>
<table class="header" width="100%" cellpadding="0" cellspacing="0">
  <tr>
    <td class="breadcrumb">
      <asp:Label ID="lblPaasivuSulku1" runat="server" Text="[" />
      <asp:LinkButton ID="lnbPaasivu" runat="server" Text="Start page" />
      <asp:Label ID="lblPaasivuSulku2" runat="server" Text="]" />
      <asp:Label ID="lblRyhmasivuSulku1" runat="server" Text="[" Visible="false" />
      <asp:LinkButton ID="lnbRyhmaSivu" runat="server" Visible="false" />
      <asp:Label ID="lblRyhmasivuSulku2" runat="server" Text="]" Visible="false" />
      <asp:Label ID="lblAlaRyhmasivuSulku1" runat="server" Text="[" Visible="false" />
      <asp:LinkButton ID="lnbAlaRyhmaSivu" runat="server" Visible="false" />
      <asp:Label ID="lblAlaRyhmasivuSulku2" runat="server" Text="]" Visible="false" />
    </td>
  </tr>
  <tr>
    <td><asp:ImageButton ID="imbLogo" runat="server" AlternateText="TCM Server" /></td>
    <td><asp:LinkButton ID="lnbCommon" runat="server" Text="General" /></td>
    <td><asp:LinkButton ID="lnbCost" runat="server" Text="Cost estimation" /></td>
    <td id="tdProduction" runat="server"><asp:LinkButton ID="lnbProduction" runat="server" Text="Construction planning" /></td>
    <td><asp:LinkButton ID="lnbInformation" runat="server" Text="System information" /></td>
    <td><uc:ctlMenu ID="CtlMenu1" runat="server" /></td>
    <td align="right">
      <asp:ImageButton ID="imbHelp" runat="server" AlternateText="Help" ToolTip="Help" />
      <asp:ImageButton ID="imbLogout" runat="server" AlternateText="Log out" ToolTip="Log out" />
    </td>
  </tr>
</table>
