<%@ Page AutoEventWireup="false" Inherits="GalteDor.Admin.frmRequestError" %>
<!DOCTYPE html>
<html>
<head runat="server"><title></title><link rel="stylesheet" href="Styles.css" /></head>
<body>
<form id="Form1" runat="server">
  <div><asp:Label ID="lblOtsikko" runat="server" Text="Otsikko" /></div>
  <div><asp:Label ID="lblOhje" runat="server" Text="Ohje" /></div>
  <div><asp:HyperLink ID="lnkBack" runat="server" Text="Back" /></div>
</form>
</body>
</html>
