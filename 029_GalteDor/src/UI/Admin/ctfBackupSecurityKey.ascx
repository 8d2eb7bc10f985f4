<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfBackupSecurityKey" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="Backup Security Key" /></td></tr>
    <tr><td><asp:Label ID="lblHelp" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblOldBackupSecurityKey" runat="server" Text="Old Backup Security Key" /></td></tr>
    <tr><td><asp:TextBox ID="txtOld" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblBackupSecurityKey" runat="server" Text="Backup Security Key" /></td></tr>
    <tr><td><asp:TextBox ID="txtBackupSecurityKey" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblBackupSecurityKey2" runat="server" Text="Backup Security Key2" /></td></tr>
    <tr><td><asp:TextBox ID="txtBackupSecurityKey2" runat="server" /></td></tr>
    <tr><td><asp:Button ID="lnbSetBackupSecurityKey" runat="server" Text="Set Backup Security Key" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
