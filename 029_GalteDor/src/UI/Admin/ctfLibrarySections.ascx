<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfLibrarySections" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<%@ Register TagPrefix="uc" TagName="ctlLibrarySection" Src="~/UI/Admin/ctlLibrarySection.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="Library Sections" /></td></tr>
    <tr><td><asp:UpdatePanel ID="udpLinks" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><asp:Label ID="Label1" runat="server" Text="" /></td></tr>
    <tr><td><asp:LinkButton ID="cmdAdd" runat="server" Text="Add" /></td></tr>
    <tr><td><asp:Label ID="Label6" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="Label3" runat="server" Text="" /></td></tr>
    <tr><td><asp:LinkButton ID="cmdEdit" runat="server" Text="Edit" /></td></tr>
    <tr><td><asp:Label ID="Label5" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="Label4" runat="server" Text="" /></td></tr>
    <tr><td><asp:LinkButton ID="cmdDelete" runat="server" Text="Delete" /></td></tr>
    <tr><td><asp:Label ID="Label2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblHelp" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblNimikkeisto" runat="server" Text="Nimikkeisto" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlNimikkeisto" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:Label ID="lblPuuOtsikko" runat="server" Text="Puu Otsikko" /></td></tr>
  </table>
  <table id="tblROL" runat="server">
    <tr><td><asp:Image ID="imgRol" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblHelp2" runat="server" Text="" /></td></tr>
  </table>
  <div><asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate></ContentTemplate></asp:UpdatePanel></div>
  <div><uc:ctlLibrarySection ID="CtlLibrarySection" runat="server" /></div>
</div>
