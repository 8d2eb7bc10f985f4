<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfEditArea" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblName" runat="server" Text="Name" /></td></tr>
    <tr><td><asp:TextBox ID="txtID" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblCoverPercent" runat="server" Text="Cover Percent" /></td></tr>
    <tr><td><asp:TextBox ID="txtCoverPercent" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblDefault" runat="server" Text="Default" /></td></tr>
    <tr><td><asp:CheckBox ID="chkDefault" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblAreaIndex" runat="server" Text="Area Index" /></td></tr>
    <tr><td><asp:TextBox ID="txtAreaIndex" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblAreaIndexDescription" runat="server" Text="Area Index Description" /></td></tr>
    <tr><td><asp:TextBox ID="txtIndexDescription" runat="server" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
