<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctlSelectServerLogin" %>
<%@ Register TagPrefix="nr" Namespace="NorleRia.Scrolling" Assembly="NorleRiaScrolling" %>
<div class="ctf">
  <div><asp:Label ID="lblHelp" runat="server" Text="Help" /></div>
  <div><asp:TextBox ID="txtFilter" runat="server" /></div>
  <div><asp:Button ID="cmdGet" runat="server" Text="Get" /></div>
  <div><asp:DataGrid ID="dgLogin" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <!-- TODO columns -->
      </Columns>
    </asp:DataGrid></div>
  <div><nr:SmartScroller ID="SmartScroller1" runat="server" /></div>
</div>
