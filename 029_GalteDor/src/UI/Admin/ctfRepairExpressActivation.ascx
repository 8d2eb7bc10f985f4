<%@ Control AutoEventWireup="false" Inherits="GalteDor.ctfRepairExpressActivation" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Image ID="imgErr" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblHelp" runat="server" Text="" /></td></tr>
    <tr><td><asp:Button ID="cmdRepair" runat="server" Text="Repair" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
