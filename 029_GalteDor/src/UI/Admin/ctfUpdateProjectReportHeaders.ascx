<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfUpdateProjectReportHeaders" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Update Project Report Headers" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:Label ID="lblNimikkeisto" runat="server" Text="Nimikkeisto" /></div>
  <div><asp:DropDownList ID="ddlNimikkeisto" runat="server" AutoPostBack="true" /></div>
  <div><asp:Label ID="lblValiOtsikko" runat="server" Text="Vali Otsikko" /></div>
  <div><asp:DataGrid ID="dgProjects" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="ID" HeaderText="ID" />
        <asp:TemplateColumn><HeaderTemplate><asp:ImageButton ID="imbKaikki" runat="server" CommandName="KAIKKI" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chkValitse" runat="server" /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><HeaderTemplate><asp:LinkButton ID="lnbSortTunnus" runat="server" CommandName="SORTTUNNUS" Text="Tunnus" /></HeaderTemplate><ItemTemplate><%# Eval("ProjektiTunnus") %></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="Versio" HeaderText="Versio" />
        <asp:TemplateColumn><HeaderTemplate><asp:LinkButton ID="lnbSortNimi" runat="server" CommandName="SORTNIMI" Text="Nimi" /></HeaderTemplate><ItemTemplate><%# Eval("Nimi") %></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
  <div><asp:Button ID="cmdUpdate" runat="server" Text="Update" /></div>
  <div><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></div>
</div>
