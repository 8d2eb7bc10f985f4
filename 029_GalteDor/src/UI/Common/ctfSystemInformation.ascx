<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfSystemInformation" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="System Information" /></td></tr>
    <tr><td><asp:Label ID="lblCommon" runat="server" Text="Common" /></td></tr>
    <tr><td><asp:Label ID="lblVersion" runat="server" Text="Version" /></td></tr>
    <tr><td><asp:Label ID="lblVersionInfo" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblDatabaseServer" runat="server" Text="Database Server" /></td></tr>
    <tr><td><asp:Label ID="lblServer" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblDatabase" runat="server" Text="Database" /></td></tr>
    <tr><td><asp:Label ID="lblDB" runat="server" Text="" /></td></tr>
  </table>
  <table id="tblProgramLicense" runat="server">
    <tr><td><asp:Label ID="lblProgramLicense" runat="server" Text="Program License" /></td></tr>
    <tr><td><asp:Label ID="lblExpressHeading" runat="server" Text="Express Heading" /></td></tr>
    <tr><td><asp:Label ID="lblExpress" runat="server" Text="" /></td></tr>
    <tr id="trBrowser" runat="server"><td><asp:Label ID="lblQBrowserHeading" runat="server" Text="QBrowser Heading" /></td><td><asp:Label ID="lblQBrowser" runat="server" Text="" /></td></tr>
    <tr id="trProduction" runat="server"><td><asp:Label ID="lblProductionHeading" runat="server" Text="Production Heading" /></td><td><asp:Label ID="lblProduction" runat="server" Text="" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
