<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfEditLibraryType" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblLibraryType" runat="server" Text="Library Type" /></td></tr>
    <tr><td><asp:TextBox ID="txtLibraryType" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblType" runat="server" Text="" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlType" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkDefault" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblDefault" runat="server" Text="Default" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
