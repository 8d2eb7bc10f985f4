<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfArea" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Area" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddArea" runat="server" Text="Add Area" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:Image ID="imgOletus" runat="server" /></div>
  <div><asp:Label ID="lblHelp2" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgArea" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:TemplateColumn HeaderText="Default"><ItemTemplate><asp:Image ID="imgDefault" runat="server" ImageUrl='<%# GridilleAsetaKuva(Eval("Oletus")) %>' Visible='<%# GridilleOletusVisible(Eval("Oletus")) %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="IDTekstina" HeaderText="Area" />
        <asp:TemplateColumn HeaderText="Percent"><ItemTemplate><%# GridilleAsetaProsentti(Eval("Pros")) %></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="AreaIndex" HeaderText="Index" />
        <asp:BoundColumn DataField="AreaIndexDescription" HeaderText="Index description" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbKertoimet" runat="server" CommandName="Aluekertoimet" ToolTip="Coefficients" ImageUrl='<%# GridHaeImageURL("ALUEKERTOIMET") %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridHaeImageURL("DATAGRIDEDIT") %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridHaeImageURL("DATAGRIDDELETE") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
