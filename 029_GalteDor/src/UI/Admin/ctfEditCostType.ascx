<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfEditCostType" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblID" runat="server" Text="ID" /></td></tr>
    <tr><td><asp:TextBox ID="txtTunnus" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblDescription" runat="server" Text="Description" /></td></tr>
    <tr><td><asp:TextBox ID="txtSelite" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblSocExpPercent" runat="server" Text="Soc Exp Percent" /></td></tr>
    <tr><td><asp:TextBox ID="txtSosiaalikulupros" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkTyokasittely" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblHours" runat="server" Text="Hours" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
