<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfTCMSettings" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="TCMSettings" /></td></tr>
    <tr><td><asp:Label ID="lblHelp1" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblLogin" runat="server" Text="Login" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlLogin" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:Label ID="lblMasterUser" runat="server" Text="Master User" /></td></tr>
    <tr><td><asp:TextBox ID="txtUser" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblMasterUserPW" runat="server" Text="Master User PW" /></td></tr>
    <tr><td><asp:TextBox ID="txtPW" runat="server" TextMode="Password" /></td></tr>
    <tr><td><asp:Label ID="lblMasterUserPW2" runat="server" Text="Master User PW2" /></td></tr>
    <tr><td><asp:TextBox ID="txtPW2" runat="server" TextMode="Password" /></td></tr>
    <tr><td><asp:LinkButton ID="cmdTryToLinkAdmin" runat="server" Text="Try To Link Admin" /></td></tr>
    <tr><td><asp:Button ID="lnbSetMasterUserPW" runat="server" Text="Set Master User PW" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
  <table id="tblCrypt" runat="server">
    <tr><td><asp:Label ID="lblCryptHelp" runat="server" Text="Crypt Help" /></td></tr>
    <tr><td><asp:Label ID="lblUserCrypt" runat="server" Text="User Crypt" /></td></tr>
    <tr><td><asp:TextBox ID="txtUserCrypt" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblPWCrypt" runat="server" Text="PWCrypt" /></td></tr>
    <tr><td><asp:TextBox ID="txtPWCrypt" runat="server" TextMode="Password" /></td></tr>
  </table>
</div>
