<%@ Page AutoEventWireup="false" Inherits="GalteDor.Admin.Migrated_SUBForm" %>
<%@ Register TagPrefix="uc" TagName="ctlHeader" Src="~/UI/Admin/ctlHeader.ascx" %>
<%@ Register TagPrefix="uc" TagName="ctlSBErr" Src="~/UI/Admin/ctlSBErr.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <title>TCM Server</title>
  <link rel="stylesheet" type="text/css" href="Styles.css" />
</head>
<body>
  <form id="Form1" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <table class="mainTable" cellpadding="0" cellspacing="0" width="100%">
      <tr>
        <td><uc:ctlHeader ID="CtlHeader1" runat="server" /></td>
      </tr>
      <tr>
        <td><asp:Image ID="Image1" runat="server" ImageUrl="~/images/spacer.gif" Height="4" Width="1" /></td>
      </tr>
    </table>
    <table width="100%">
      <tr>
        <td id="tdVirhe" runat="server"><uc:ctlSBErr ID="CtlSBErr1" runat="server" /></td>
      </tr>
    </table>
    <div class="content">
      <asp:PlaceHolder ID="PlaceHolder1" runat="server" />
    </div>
  </form>
</body>
</html>
