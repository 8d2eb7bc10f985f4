<%@ Page AutoEventWireup="false" Inherits="GalteDor.Admin.frmLogin" %>
<%@ Register TagPrefix="uc" TagName="ctlSBErr" Src="~/UI/Admin/ctlSBErr.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <title>TCM Server</title>
  <link rel="stylesheet" type="text/css" href="Styles.css" />
</head>
<body>
  <form id="Form1" runat="server" defaultbutton="cmdLogin">
    <table class="loginTable">
      <tr>
        <td><asp:Image ID="imgLogo" runat="server" AlternateText="TCM Server" /></td>
        <td align="right">
          <asp:LinkButton ID="lnbShowSystemInformation" runat="server" Text="System information" Visible="false" />
          <asp:LinkButton ID="lnbAddFavorites" runat="server" Text="Add to favourites" />
        </td>
      </tr>
      <tr>
        <td colspan="2"><asp:Image ID="Image1" runat="server" /></td>
      </tr>
      <tr>
        <td><asp:Label ID="lblVersionCap" runat="server" Text="Version" /></td>
        <td><asp:Label ID="lblVersion" runat="server" /></td>
      </tr>
      <tr>
        <td><asp:Label ID="lblLanguage" runat="server" Text="Language" AssociatedControlID="ddlKieli" /></td>
        <td><asp:DropDownList ID="ddlKieli" runat="server" AutoPostBack="true" /></td>
      </tr>
      <tr>
        <td><asp:Label ID="lblUserID" runat="server" Text="User ID" AssociatedControlID="txtTunnus" /></td>
        <td><asp:TextBox ID="txtTunnus" runat="server" /></td>
      </tr>
      <tr>
        <td><asp:Label ID="lblPassword" runat="server" Text="Password" AssociatedControlID="txtSalasana" /></td>
        <td><asp:TextBox ID="txtSalasana" runat="server" TextMode="Password" /></td>
      </tr>
      <tr>
        <td><asp:CheckBox ID="chkWinSuojaus" runat="server" AutoPostBack="true" /></td>
        <td><asp:Label ID="lblWinSuojaus" runat="server" Text="Windows authentication" /></td>
      </tr>
      <tr>
        <td></td>
        <td><asp:Button ID="cmdLogin" runat="server" Text="Log in" /></td>
      </tr>
      <tr>
        <td colspan="2"><uc:ctlSBErr ID="CtlSBErr1" runat="server" /></td>
      </tr>
    </table>
  </form>
</body>
</html>
