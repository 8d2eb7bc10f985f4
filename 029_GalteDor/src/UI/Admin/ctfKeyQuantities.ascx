<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfKeyQuantities" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="" /></div>
  <div><asp:Label ID="Label4" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddKeyQuantity" runat="server" Text="Add Key Quantity" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:Label ID="lblNimikkeisto" runat="server" Text="" /></div>
  <div><asp:DropDownList ID="ddlNimikkeisto" runat="server" AutoPostBack="true" /></div>
  <div><asp:Label ID="lblValiOtsikko" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgKeyQuantity" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="ID" HeaderText="ID" Visible="false" />
        <asp:BoundColumn DataField="Tunnus" HeaderText="Code" />
        <asp:BoundColumn DataField="Selite" HeaderText="Description" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridHaeImageURL("DATAGRIDEDIT") %>' /> <asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridHaeImageURL("DATAGRIDDELETE") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
  <table id="tblROLLaajuustieto" runat="server">
    <tr><td><asp:Label ID="lblROLLaajuustieto" runat="server" Text="" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlROLLaajuustieto" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
  </table>
</div>
