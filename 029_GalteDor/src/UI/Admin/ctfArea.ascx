<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfArea" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Heading2" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddArea" runat="server" Text="Add Area" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="Help" /></div>
  <div><asp:Image ID="imgOletus" runat="server" /></div>
  <div><asp:Label ID="lblHelp2" runat="server" Text="Help2" /></div>
  <div><asp:DataGrid ID="dgArea" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="Oletus" HeaderText="Oletus" />
        <asp:BoundColumn DataField="YleAlue_ID" HeaderText="Yle Alue ID" />
        <asp:BoundColumn DataField="Prosentti" HeaderText="Prosentti" />
        <asp:BoundColumn DataField="Indeksi" HeaderText="Indeksi" />
        <asp:BoundColumn DataField="IndeksiSelite" HeaderText="Indeksi Selite" />
        <asp:BoundColumn DataField="Kertoimet" HeaderText="Kertoimet" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridHaeImageURL("DATAGRIDEDIT") %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridHaeImageURL("DATAGRIDDELETE") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
