<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfUploadFile" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblHelp" runat="server" Text="" /></td></tr>
    <tr><td id="tdInformation" runat="server"></td></tr>
  </table>
  <table id="tblUserInformation" runat="server">
    <tr><td><asp:Label ID="lblWinUserHelp" runat="server" Text="" /></td></tr>
    <tr><td>
      <table id="Table1" runat="server">
        <tr><td><asp:Label ID="lblUserID" runat="server" Text="" /></td></tr>
        <tr><td><asp:TextBox ID="txtUserID" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblUserPassword" runat="server" Text="" /></td></tr>
        <tr><td><asp:TextBox ID="txtUserPassword" runat="server" TextMode="Password" /></td></tr>
      </table>
    </td></tr>
  </table>
  <table id="tblPassword" runat="server">
    <tr><td><asp:Label ID="lblFile" runat="server" Text="" /></td></tr>
    <tr><td><input type="file" id="inputFile" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblPassword" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /></td></tr>
    <tr><td><asp:Label ID="lblPasswordAgain" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtPasswordAgain" runat="server" TextMode="Password" /></td></tr>
    <tr><td><asp:Button ID="cmdNext" runat="server" Text="Next" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
