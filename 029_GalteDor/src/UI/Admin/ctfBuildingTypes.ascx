<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfBuildingTypes" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<%@ Register TagPrefix="uc" TagName="ctlLibrarySection" Src="~/UI/Admin/ctlLibrarySection.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="Building Types" /></td></tr>
    <tr><td><asp:UpdatePanel ID="udpLinks" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><asp:Label ID="Label1" runat="server" Text="" /></td></tr>
    <tr><td><asp:LinkButton ID="cmdAddGroup" runat="server" Text="Add Group" /></td></tr>
    <tr><td><asp:Label ID="Label6" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="Label7" runat="server" Text="" /></td></tr>
    <tr><td><asp:LinkButton ID="cmdAdd" runat="server" Text="Add" /></td></tr>
    <tr><td><asp:Label ID="Label8" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="Label3" runat="server" Text="" /></td></tr>
    <tr><td><asp:LinkButton ID="cmdEdit" runat="server" Text="Edit" /></td></tr>
    <tr><td><asp:Label ID="Label5" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="Label4" runat="server" Text="" /></td></tr>
    <tr><td><asp:LinkButton ID="cmdDelete" runat="server" Text="Delete" /></td></tr>
    <tr><td><asp:Label ID="Label2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblHelp" runat="server" Text="" /></td></tr>
    <tr><td><asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><uc:ctlLibrarySection ID="ctlBuildingType" runat="server" /></td></tr>
  </table>
</div>
