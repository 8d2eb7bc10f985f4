<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfQMUpdateProject" %>
<div class="ctf">
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading" runat="server" Text="Heading" /></td></tr>
    <tr><td><asp:Label ID="lbHeader2" runat="server" Text="lb Header2" /></td></tr>
    <tr><td><asp:Image ID="imgProject" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblNumber" runat="server" Text="Number" /></td></tr>
    <tr><td><asp:TextBox ID="txtNumber" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbVersion" runat="server" Text="lb Version" /></td></tr>
    <tr><td><asp:TextBox ID="txtVersion" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbName" runat="server" Text="lb Name" /></td></tr>
    <tr><td><asp:TextBox ID="txtName" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbHeader3" runat="server" Text="lb Header3" /></td></tr>
    <tr><td><asp:ImageButton ID="imbEditProperties" runat="server" /></td></tr>
    <tr><td><asp:LinkButton ID="lbEditProperties" runat="server" Text="lb Edit Properties" /></td></tr>
    <tr><td><asp:ImageButton ID="imbEditCalculations" runat="server" /></td></tr>
    <tr><td><asp:LinkButton ID="lbEditCalculations" runat="server" Text="lb Edit Calculations" /></td></tr>
    <tr><td><asp:ImageButton ID="imbEditLocations" runat="server" /></td></tr>
    <tr><td><asp:LinkButton ID="lbEditLocations" runat="server" Text="lb Edit Locations" /></td></tr>
    <tr><td><asp:Button ID="cmdClose" runat="server" Text="Close" /></td></tr>
  </table>
</div>
