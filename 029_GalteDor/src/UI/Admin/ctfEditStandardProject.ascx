<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfEditStandardProject" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblLibraryType" runat="server" Text="Library Type" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlLibraryType" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:Label ID="lblProjecttype" runat="server" Text="Projecttype" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlProjectType" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblBuildingType" runat="server" Text="Building Type" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlBuildingType" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblProject" runat="server" Text="Project" /></td></tr>
    <tr><td><asp:TextBox ID="txtProject" runat="server" /></td></tr>
    <tr><td><asp:ImageButton ID="cmdKysyProjekti" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblSection" runat="server" Text="Section" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlSection" runat="server" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
