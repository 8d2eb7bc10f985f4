<%@ Control AutoEventWireup="false" Inherits="GalteDor.ctfEditRule" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblLibrary" runat="server" Text="Library" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlLibrary" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblDefinition" runat="server" Text="Definition" /></td></tr>
    <tr><td><asp:TextBox ID="txtDefinition" runat="server" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
