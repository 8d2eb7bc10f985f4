<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfCostType" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Heading2" /></div>
  <div><asp:Label ID="Label4" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddCostType" runat="server" Text="Add Cost Type" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="Help" /></div>
  <div><asp:Label ID="lblNimikkeisto" runat="server" Text="Nimikkeisto" /></div>
  <div><asp:DropDownList ID="ddlNimikkeisto" runat="server" AutoPostBack="true" /></div>
  <div><asp:Label ID="lblValiOtsikko" runat="server" Text="Vali Otsikko" /></div>
  <div><asp:Image ID="imgOletus" runat="server" /></div>
  <div><asp:Label ID="lblHelp2" runat="server" Text="Help2" /></div>
  <div><asp:DataGrid ID="dgCostType" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="ID" HeaderText="ID" />
        <asp:BoundColumn DataField="Tyokasittely" HeaderText="Tyokasittely" />
        <asp:BoundColumn DataField="Tunnus" HeaderText="Tunnus" />
        <asp:BoundColumn DataField="Selite" HeaderText="Selite" />
        <asp:BoundColumn DataField="Soskulupros" HeaderText="Soskulupros" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" /> <asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
