<%@ Control AutoEventWireup="false" Inherits="GalteDor.ctfLetter" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAdd" runat="server" Text="Add" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="Label3" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbImport" runat="server" Text="Import" /></div>
  <div><asp:Label ID="Label4" runat="server" Text="" /></div>
  <div><asp:Label ID="Label5" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbExport" runat="server" Text="Export" /></div>
  <div><asp:Label ID="Label6" runat="server" Text="" /></div>
  <div><asp:Label ID="lblMessage" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:Label ID="lblLibrary" runat="server" Text="Library" /></div>
  <div><asp:DropDownList ID="ddlLibrary" runat="server" AutoPostBack="true" /></div>
  <div><asp:Label ID="lblValiOtsikko" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgLetter" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="Tunnus" HeaderText="Code" />
        <asp:BoundColumn DataField="Selite" HeaderText="Definition" />
        <asp:BoundColumn DataField="Yksikko" HeaderText="Unit" />
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl='<%# GridGetImageURL("DATAGRIDEDIT") %>' /> <asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl='<%# GridGetImageURL("DATAGRIDDELETE") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
