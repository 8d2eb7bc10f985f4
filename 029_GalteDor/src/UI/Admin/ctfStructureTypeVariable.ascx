<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfStructureTypeVariable" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Structure Type Variable" /></div>
  <div><asp:Label ID="Label3" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddVariable" runat="server" Text="Add Variable" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgVariable" runat="server" AutoGenerateColumns="false" DataKeyField="YleRakenneMitta_ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="YleRakenneMitta_ID" HeaderText="Variable" />
        <asp:BoundColumn DataField="Tunnus" HeaderText="Code" />
        <asp:BoundColumn DataField="Selite" HeaderText="Description" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridHaeImageURL("DATAGRIDEDIT") %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridHaeImageURL("DATAGRIDDELETE") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
