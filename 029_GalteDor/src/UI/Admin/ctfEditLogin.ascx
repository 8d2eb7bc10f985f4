<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfEditLogin" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="Edit Login" /></td></tr>
  </table>
  <table id="tblInfo" runat="server">
    <tr><td><asp:Label ID="lblLogin" runat="server" Text="Login" /></td></tr>
    <tr><td><asp:TextBox ID="txtLogin" runat="server" /></td></tr>
    <tr><td><asp:ImageButton ID="imbSelectLogin" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblName" runat="server" Text="Name" /></td></tr>
    <tr><td><asp:TextBox ID="txtName" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblPassword" runat="server" Text="Password" /></td></tr>
    <tr><td><asp:TextBox ID="txtPassWord" runat="server" TextMode="Password" /></td></tr>
    <tr><td><asp:Label ID="lblPasswordAgain" runat="server" Text="Password Again" /></td></tr>
    <tr><td><asp:TextBox ID="txtPasswordAgain" runat="server" TextMode="Password" /></td></tr>
    <tr><td><asp:Label ID="lblType" runat="server" Text="Type" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlType" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:Label ID="lblDomain" runat="server" Text="Domain" /></td></tr>
    <tr><td><asp:TextBox ID="txtDomain" runat="server" /></td></tr>
    <tr><td><asp:Button ID="cmdAddUser" runat="server" Text="Add User" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
