<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfResourceDefaultValues" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblHelp" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblVAT" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtAlv" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label1" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblVATReduction" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtAlvVahennys" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
