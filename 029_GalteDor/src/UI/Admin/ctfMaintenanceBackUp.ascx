<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfMaintenanceBackUp" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblDone" runat="server" Text="" /></td></tr>
  </table>
  <table id="tblTiedot" runat="server">
    <tr><td><asp:CheckBox ID="chkNimikkeisto" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblNimikkeisto" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtNimikkeistot" runat="server" /></td></tr>
    <tr><td><asp:ImageButton ID="imgValitseNimikkeisto" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkYlePanosHinnasto" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblYlePanosHinnasto" runat="server" Text="" /></td></tr>
    <tr><td><asp:CheckBox ID="chkHankeTyyppi" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblHankeTyyppi" runat="server" Text="" /></td></tr>
    <tr><td><asp:CheckBox ID="chkRyhma" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblRyhma" runat="server" Text="" /></td></tr>
    <tr><td><asp:CheckBox ID="chkRakennusTyyppi" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblRakennusTyyppi" runat="server" Text="" /></td></tr>
    <tr><td><asp:CheckBox ID="chkYhteenVetoMalli" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblYhteenVetoMalli" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtYhteenvetomallit" runat="server" /></td></tr>
    <tr><td><asp:ImageButton ID="imgValitseYhteenvetomalli" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkMuut" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblMuut" runat="server" Text="" /></td></tr>
    <tr><td><asp:Button ID="cmdBackUp" runat="server" Text="Back Up" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
