<%@ Page AutoEventWireup="false" Inherits="GalteDor.Admin.frmLogout" %>
<!DOCTYPE html>
<html>
<head runat="server"><title></title><link rel="stylesheet" href="Styles.css" /></head>
<body>
<form id="Form1" runat="server">
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:HyperLink ID="lnkKirjaudu" runat="server" Text="Kirjaudu" /></div>
</form>
</body>
</html>
