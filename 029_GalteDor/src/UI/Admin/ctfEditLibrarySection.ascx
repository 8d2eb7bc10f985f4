<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfEditLibrarySection" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblID" runat="server" Text="ID" /></td></tr>
    <tr><td><asp:TextBox ID="txtTunnus" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblDescription" runat="server" Text="Description" /></td></tr>
    <tr><td><asp:TextBox ID="txtSelite" runat="server" /></td></tr>
  </table>
  <table id="tblRolTiedot" runat="server">
    <tr><td><asp:Label ID="lblAreaGroup" runat="server" Text="Area Group" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlAreaGroup" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblReportHeading" runat="server" Text="Report Heading" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlReportHeading" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkShowInECE" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:Label ID="lblShowInECE" runat="server" Text="Show In ECE" /></td></tr>
    <tr><td><asp:CheckBox ID="chkVAT" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblVAT" runat="server" Text="VAT" /></td></tr>
    <tr><td><asp:Label ID="lblCoverGroup" runat="server" Text="Cover Group" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlCoverGroup" runat="server" /></td></tr>
  </table>
  <table id="tblROLaskelma" runat="server">
    <tr><td><asp:CheckBox ID="chkIndex" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkArea" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkOtherExpenses" runat="server" /></td></tr>
  </table>
  <div><asp:Button ID="cmdSave" runat="server" Text="Save" /> <asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></div>
</div>
