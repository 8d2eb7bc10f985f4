<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfSelectLetterExportFile" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblHelp" runat="server" Text="" /></td></tr>
    <tr><td id="tdInformation" runat="server"></td></tr>
  </table>
  <table id="tblSelectFile" runat="server">
    <tr><td><asp:Label ID="lblFile" runat="server" Text="" /></td></tr>
    <tr><td><input type="file" id="inputFile" runat="server" /></td></tr>
    <tr><td><asp:Button ID="cmdImport" runat="server" Text="Import" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
