<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfLibraryType" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddLibraryType" runat="server" Text="Add Library Type" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:Image ID="imgOletus" runat="server" /></div>
  <div><asp:Label ID="lblHelp2" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgLibraryType" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:TemplateColumn HeaderText="Default"><ItemTemplate><asp:Image ID="imgDefault" runat="server" ImageUrl='<%# GridilleAsetaKuva(Convert.ToString(Eval("ID"))) %>' Visible='<%# GridNaytetaankoKuva(Convert.ToString(Eval("ID"))) %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="ID" HeaderText="Classification system" />
        <asp:TemplateColumn HeaderText="Type"><ItemTemplate><%# GridilleAsetaTyyppi(Eval("Tyyppi")) %></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridHaeImageURL("DATAGRIDEDIT") %>' /> <asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridHaeImageURL("DATAGRIDDELETE") %>' /> <asp:LinkButton ID="lnbNimikkeistoRyhmat" runat="server" CommandName="NimikkeistoRyhmat" Text="Sections" /> <asp:LinkButton ID="lnbKustannuslajit" runat="server" CommandName="Kustannuslajit" Text="Cost types" /> <asp:LinkButton ID="lnbLaajuustiedot" runat="server" CommandName="Laajuustiedot" Text="Key quantities" /> <asp:LinkButton ID="lnbTyonjohdonSoskulut" runat="server" CommandName="TyonjohdonSoskulut" Text="Social costs" /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
