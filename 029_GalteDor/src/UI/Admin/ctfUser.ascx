<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfUser" %>
<%@ Register TagPrefix="iggrid" Namespace="Infragistics.Web.UI.GridControls" Assembly="Infragistics.Web.StandIn" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.Web.StandIn" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<%@ Register TagPrefix="uc" TagName="ctlSelectServerLogin" Src="~/UI/Admin/ctlSelectServerLogin.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="Table4" runat="server">
  </table>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
  </table>
  <table id="tblTab" runat="server">
    <tr><td><igtab:UltraWebTab ID="UltraWebTab1" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="Panel1" runat="server"></asp:Panel></td></tr>
  </table>
  <table id="tblInfo" runat="server">
    <tr><td><asp:Label ID="lblLoginHeading" runat="server" Text="Login Heading" /></td></tr>
    <tr><td><asp:Label ID="lblType" runat="server" Text="Type" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlType" runat="server" AutoPostBack="true" /></td></tr>
    <tr id="trDomain" runat="server"><td></td></tr>
    <tr><td><asp:Label ID="lblDomain" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtDomain" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblLogin" runat="server" Text="Login" /></td></tr>
    <tr><td><asp:TextBox ID="txtLogin" runat="server" /></td></tr>
    <tr><td><asp:ImageButton ID="imbSelectLogin" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblName" runat="server" Text="Name" /></td></tr>
    <tr><td><asp:TextBox ID="txtName" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblPWHeading" runat="server" Text="PWHeading" /></td></tr>
    <tr><td><asp:Label ID="lblPassword" runat="server" Text="Password" /></td></tr>
    <tr><td><asp:TextBox ID="txtPassWord" runat="server" TextMode="Password" /></td></tr>
    <tr><td><asp:Label ID="lblPasswordAgain" runat="server" Text="Password Again" /></td></tr>
    <tr><td><asp:TextBox ID="txtPasswordAgain" runat="server" TextMode="Password" /></td></tr>
    <tr><td><asp:Panel ID="Panel2" runat="server"></asp:Panel></td></tr>
  </table>
  <table id="TABLE1" runat="server">
  </table>
  <table id="tblDBUserRoles" runat="server">
    <tr><td><asp:Label ID="lblSystemAccessHelp" runat="server" Text="System Access Help" /></td></tr>
    <tr><td><asp:Label ID="lblRights1" runat="server" Text="Rights1" /></td></tr>
    <tr><td><asp:CheckBox ID="chkGalteDor" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:Label ID="lblRights2" runat="server" Text="Rights2" /></td></tr>
    <tr><td><asp:CheckBox ID="chkTCMITLAdmin" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblTCMUser" runat="server" Text="TCMUser" /></td></tr>
    <tr><td><asp:RadioButton ID="optRestricted" runat="server" /></td></tr>
    <tr><td><asp:RadioButton ID="optAllRights" runat="server" /></td></tr>
    <tr id="trOtherApplication" runat="server"><td></td></tr>
  </table>
  <table id="tblOtherApplication" runat="server">
    <tr><td><asp:Label ID="lblRights3" runat="server" Text="" /></td></tr>
    <tr><td><asp:CheckBox ID="chkUseTCMProduction" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkUseTCMBrowser" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="Panel3" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lblProjectHeading" runat="server" Text="Project Heading" /></td></tr>
    <tr><td><iggrid:WebDataGrid ID="wdgRights" runat="server" /></td></tr>
    <tr><td><iggrid:DropDownProvider ID="editRightsDropDown" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkTavoite" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkTavoiteHankeOikeudet" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chkRemoveProjectRights" runat="server" /></td></tr>
    <tr><td><uc:ctlSelectServerLogin ID="CtlSelectServerLogin1" runat="server" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdSelect" runat="server" Text="Select" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
    <tr><td><asp:Button ID="cmdCancelSelect" runat="server" Text="Cancel Select" /></td></tr>
  </table>
</div>
