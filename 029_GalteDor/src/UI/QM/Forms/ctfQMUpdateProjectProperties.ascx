<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfQMUpdateProjectProperties" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.Web.StandIn" %>
<div class="ctf">
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading" runat="server" Text="" /></td></tr>
  </table>
  <table id="tblTab" runat="server">
    <tr><td><igtab:UltraWebTab ID="UltraWebTab1" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="Panel1" runat="server"></asp:Panel></td></tr>
  </table>
  <table id="tblInfo" runat="server">
    <tr><td><asp:Label ID="lblGroup" runat="server" Text="" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlGroup" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblIdentification" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblNumber" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtNumber" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblVersion" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtVersion" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblName" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtName" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblClassificationsHeading" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblClassificationSystem" runat="server" Text="" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlClassificationSystem" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblBuildingType" runat="server" Text="" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlBuildingType" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblProjectType" runat="server" Text="" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlProjectType" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblAddressHeading" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblStreet" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtStreet" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblPostalCode" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtPostalCode" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblCity" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtCity" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblCountry" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtCountry" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblCoordinatesHeading" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblLongitude" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtLongitude" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblLatitude" runat="server" Text="" /></td></tr>
    <tr><td><asp:TextBox ID="txtLatitude" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblRequiredField" runat="server" Text="" /></td></tr>
    <tr><td><asp:Panel ID="Panel2" runat="server"></asp:Panel></td></tr>
  </table>
  <table id="tbDescription" runat="server">
    <tr><td><asp:TextBox ID="txtDescription" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblRTFFormatUsed" runat="server" Text="" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
