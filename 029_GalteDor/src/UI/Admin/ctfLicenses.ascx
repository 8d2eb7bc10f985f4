<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfLicenses" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td>
      <%-- The wizard's three steps (ctfLicenses.pniView): key and company, quantities, finished. --%>
      <asp:MultiView ID="mview" runat="server" ActiveViewIndex="0">
        <asp:View ID="V1" runat="server">
          <table>
            <tr><td><asp:Label ID="lblHelp" runat="server" Text="" /></td></tr>
            <tr><td><asp:Label ID="lblCompany" runat="server" Text="Company" /></td></tr>
            <tr><td><asp:TextBox ID="txtCompany" runat="server" /></td></tr>
            <tr><td><asp:Label ID="lblLicense" runat="server" Text="License" /></td></tr>
            <tr><td><asp:TextBox ID="txtLicense" runat="server" /></td></tr>
          </table>
        </asp:View>
        <asp:View ID="V2" runat="server">
          <table>
            <tr><td colspan="3"><asp:Label ID="lblHelp2" runat="server" Text="" /></td></tr>
            <tr><td><asp:Label ID="lblCompany2" runat="server" Text="Company2" /></td><td colspan="2"><asp:Label ID="lblCompanyInfo" runat="server" Text="" /></td></tr>
            <tr><td><asp:Label ID="lblLicense2" runat="server" Text="License2" /></td><td colspan="2"><asp:Label ID="lblLicenseInfo" runat="server" Text="" /></td></tr>
            <tr><td><asp:Label ID="lblUser" runat="server" Text="User" /></td><td colspan="2"><asp:TextBox ID="txtUser" runat="server" /></td></tr>
            <tr><td colspan="3"><asp:Label ID="lblQuantityHelp" runat="server" Text="Quantity Help" /></td></tr>
            <tr id="trExpress" runat="server"><td><asp:Label ID="lblExpress" runat="server" Text="Express" /></td><td><asp:TextBox ID="txtQuantityToActivate" runat="server" /></td><td><asp:Label ID="lblExpressCount" runat="server" Text="Express Count" /></td></tr>
            <tr id="trQBrowser" runat="server"><td><asp:Label ID="lblQBrowser" runat="server" Text="QBrowser" /></td><td><asp:TextBox ID="txtQBrowserQuantity" runat="server" /></td><td><asp:Label ID="lblQBrowserCount" runat="server" Text="QBrowser Count" /></td></tr>
            <tr id="trProduction" runat="server"><td><asp:Label ID="lblProduction" runat="server" Text="Production" /></td><td><asp:TextBox ID="txtProductionQuantity" runat="server" /></td><td><asp:Label ID="lblProductionCount" runat="server" Text="Production Count" /></td></tr>
          </table>
        </asp:View>
        <asp:View ID="V3" runat="server">
          <table>
            <tr><td><asp:Label ID="lblFinished" runat="server" Text="" /></td></tr>
            <tr><td><asp:Label ID="lblExpressFinished" runat="server" Text="" /></td></tr>
            <tr><td><asp:Label ID="lblQBrowserFinished" runat="server" Text="" /></td></tr>
            <tr><td><asp:Label ID="lblProductionFinished" runat="server" Text="" /></td></tr>
          </table>
        </asp:View>
      </asp:MultiView>
    </td></tr>
    <tr><td><asp:Button ID="cmdSettings" runat="server" Text="Settings" /></td></tr>
    <tr><td><asp:Button ID="cmdPrevious" runat="server" Text="Previous" /></td></tr>
    <tr><td><asp:Button ID="cmdNext" runat="server" Text="Next" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
  <%-- Shown by Settings (cmdSettings), hidden again by Save Proxy / Cancel Proxy. --%>
  <table id="tblProxy" runat="server" visible="false">
    <tr><td><asp:CheckBox ID="chkUseProxy" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblServer" runat="server" Text="Server" /></td></tr>
    <tr><td><asp:TextBox ID="txtProxyServer" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblPort" runat="server" Text="Port" /></td></tr>
    <tr><td><asp:TextBox ID="txtProxyPort" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkUseDefaultCredentials" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblProxyUser" runat="server" Text="Proxy User" /></td></tr>
    <tr><td><asp:TextBox ID="txtProxyUser" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblProxyPassword" runat="server" Text="Proxy Password" /></td></tr>
    <tr><td><asp:TextBox ID="txtProxyPassword" runat="server" TextMode="Password" /></td></tr>
    <tr><td><asp:Button ID="cmdSaveProxy" runat="server" Text="Save Proxy" /></td></tr>
    <tr><td><asp:Button ID="cmdCancelProxy" runat="server" Text="Cancel Proxy" /></td></tr>
  </table>
</div>
