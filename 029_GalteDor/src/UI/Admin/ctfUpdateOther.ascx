<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfUpdateOther" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblTieto1" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtTieto1" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblTieto2" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtTieto2" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblTieto3" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtTieto3" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkCheck1" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblCheck1" runat="server" Text="" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
