<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctlSelectServerLogin" %>
<%@ Register TagPrefix="nr" Namespace="NorleRia.Scrolling" Assembly="NorleRiaScrolling" %>
<div class="ctf">
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:TextBox ID="txtFilter" runat="server" /></div>
  <div><asp:Button ID="cmdGet" runat="server" Text="Get" /></div>
  <div><asp:DataGrid ID="dgLogin" runat="server" AutoGenerateColumns="false" DataKeyField="Login" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbPallo" runat="server" CommandName="PALLO" ImageUrl='<%# GridHaeImageURL("PALLO") %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="Login" HeaderText="Login" />
        <asp:BoundColumn DataField="Name" HeaderText="Name" />
        <asp:TemplateColumn HeaderText="Type"><ItemTemplate><%# GridGetTypeText(Convert.ToInt16(Eval("Type"))) %><asp:Label ID="lblUserType" runat="server" Visible="false" Text='<%# Eval("Type") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
  <div><nr:SmartScroller ID="SmartScroller1" runat="server" /></div>
</div>
