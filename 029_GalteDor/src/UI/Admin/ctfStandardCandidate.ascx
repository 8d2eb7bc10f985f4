<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfStandardCandidate" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Standard Candidate" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgStandardCandidate" runat="server" AutoGenerateColumns="false" DataKeyField="YleNimikkeisto_ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:TemplateColumn><HeaderTemplate><asp:LinkButton ID="lnbSORTNIMIKKEISTO" runat="server" CommandName="SORTNIMIKKEISTO" Text="Classification system" /></HeaderTemplate><ItemTemplate><%# Eval("YleNimikkeisto_ID") %></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><HeaderTemplate><asp:LinkButton ID="lnbSORTHANKE" runat="server" CommandName="SORTHANKE" Text="Project" /></HeaderTemplate><ItemTemplate><%# Eval("HankeNimi") %></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridHaeImageURL("DATAGRIDEDIT") %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridHaeImageURL("DATAGRIDDELETE") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
