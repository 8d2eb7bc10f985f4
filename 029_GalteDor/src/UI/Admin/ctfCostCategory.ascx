<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfCostCategory" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Heading2" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddCostCategory" runat="server" Text="Add Cost Category" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="Help" /></div>
  <div><asp:DataGrid ID="dgCostCategory" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="YleCostCategory_ID" HeaderText="Yle Cost Category ID" />
      </Columns>
    </asp:DataGrid></div>
</div>
