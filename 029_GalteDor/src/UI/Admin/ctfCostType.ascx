<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfCostType" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Cost Type" /></div>
  <div><asp:Label ID="Label4" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddCostType" runat="server" Text="Add Cost Type" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:Label ID="lblNimikkeisto" runat="server" Text="Nimikkeisto" /></div>
  <div><asp:DropDownList ID="ddlNimikkeisto" runat="server" AutoPostBack="true" /></div>
  <div><asp:Label ID="lblValiOtsikko" runat="server" Text="Vali Otsikko" /></div>
  <div><asp:Image ID="imgOletus" runat="server" /></div>
  <div><asp:Label ID="lblHelp2" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgCostType" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="ID" HeaderText="ID" Visible="false" />
        <asp:BoundColumn DataField="TyoKasittely" HeaderText="Labour" />
        <asp:BoundColumn DataField="Tunnus" HeaderText="Code" />
        <asp:BoundColumn DataField="Selite" HeaderText="Description" />
        <asp:BoundColumn DataField="SosiaaliKuluPros" HeaderText="Social cost %" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl="~/images/grid/edit01.gif" /> <asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl="~/images/grid/delete01.gif" /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
