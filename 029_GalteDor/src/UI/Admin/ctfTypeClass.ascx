<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfTypeClass" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Type Class" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddTypeClass" runat="server" Text="Add Type Class" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgTypeClass" runat="server" AutoGenerateColumns="false" DataKeyField="YleTypeCategory_ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="YleTypeCategory_ID" HeaderText="Type class" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridHaeImageURL("DATAGRIDEDIT") %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridHaeImageURL("DATAGRIDDELETE") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
