<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.Migrated_ctlDateSelect" %>
<div class="ctf">
  <div><asp:TextBox ID="txtDate" runat="server" /></div>
  <div><asp:ImageButton ID="imbCal" runat="server" /></div>
  <div><asp:Calendar ID="Cal" runat="server"></asp:Calendar></div>
</div>
