<%@ Control AutoEventWireup="false" Inherits="GalteDor.ctfProductionLibrary" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddLibrary" runat="server" Text="Add Library" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:Image ID="imgOletus" runat="server" /></div>
  <div><asp:Label ID="lblHelp2" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgLibrary" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:TemplateColumn><ItemTemplate><asp:Image ID="imgDefault" runat="server" ImageUrl="~/images/grid/check.gif" AlternateText="*" Visible='<%# GridShowPicture(Convert.ToInt32(Eval("Oletus"))) %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="YleNimikkeisto_ID" HeaderText="Library" />
        <asp:BoundColumn DataField="Selite" HeaderText="Description" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridGetImageURL("DATAGRIDEDIT") %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridGetImageURL("DATAGRIDDELETE") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
