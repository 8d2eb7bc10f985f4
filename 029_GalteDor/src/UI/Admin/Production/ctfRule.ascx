<%@ Control AutoEventWireup="false" Inherits="GalteDor.ctfRule" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="" /></div>
  <div><asp:Label ID="Label3" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddRule" runat="server" Text="Add Rule" /></div>
  <div><asp:Label ID="Label4" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgRule" runat="server" AutoGenerateColumns="false" DataKeyField="RuleID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="YleNimikkeisto_ID" HeaderText="Yle Nimikkeisto ID" />
        <asp:BoundColumn DataField="LetterLibraryDefinition" HeaderText="Letter Library Definition" />
        <asp:BoundColumn DataField="RuleDefinition" HeaderText="Rule Definition" />
        <asp:TemplateColumn><ItemTemplate><asp:LinkButton ID="lnbRows" runat="server" CommandName="ShowRows" Text="Rows" /> <asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridGetImageURL("DATAGRIDEDIT") %>' /> <asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridGetImageURL("DATAGRIDDELETE") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
