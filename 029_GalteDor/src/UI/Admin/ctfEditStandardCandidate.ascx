<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfEditStandardCandidate" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblProject" runat="server" Text="Project" /></td></tr>
    <tr><td><asp:TextBox ID="txtProject" runat="server" /></td></tr>
    <tr><td><asp:ImageButton ID="cmdKysyProjekti" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblSection" runat="server" Text="Section" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlSection" runat="server" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
