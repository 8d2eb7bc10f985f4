<%@ Page AutoEventWireup="false" Inherits="GalteDor.Admin.frmSystemInformation" %>
<%@ Register TagPrefix="uc" TagName="ctfSystemInformation" Src="~/UI/Common/ctfSystemInformation.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server"><title></title><link rel="stylesheet" href="Styles.css" /></head>
<body>
<form id="Form1" runat="server">
  <div><uc:ctfSystemInformation ID="CtfSystemInformation1" runat="server" /></div>
</form>
</body>
</html>
