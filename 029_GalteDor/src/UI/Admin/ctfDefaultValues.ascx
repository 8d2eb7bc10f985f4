<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfDefaultValues" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="Default Values" /></td></tr>
    <tr><td><asp:Label ID="lblHelp" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblLibraryType" runat="server" Text="Library Type" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlNimikkeisto" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblCurrency" runat="server" Text="Currency" /></td></tr>
    <tr><td><asp:TextBox ID="txtValuutta" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblIndex" runat="server" Text="Index" /></td></tr>
    <tr><td><asp:TextBox ID="txtIndex" runat="server" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
