<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfLogins" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Logins" /></div>
  <div><asp:Label ID="Label4" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbPrint" runat="server" Text="Print" /></div>
  <div><asp:Label ID="Label6" runat="server" Text="" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddUser" runat="server" Text="Add User" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:TextBox ID="txtFilter" runat="server" /></div>
  <div><asp:Button ID="cmdFilter" runat="server" Text="Filter" /></div>
  <div><asp:CheckBox ID="chkShowNTGroupMembers" runat="server" AutoPostBack="true" /></div>
  <div><asp:DataGrid ID="dgLogins" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:TemplateColumn>
          <HeaderTemplate><asp:LinkButton ID="lnbSortLogin" runat="server" CommandName="SORTTUNNUS" Text="Login" /></HeaderTemplate>
          <ItemTemplate><asp:Label ID="lblLogin" runat="server" Text='<%# Eval("Login") %>' /></ItemTemplate>
        </asp:TemplateColumn>
        <asp:TemplateColumn>
          <HeaderTemplate><asp:LinkButton ID="lnbSortName" runat="server" CommandName="SORTNIMI" Text="Name" /></HeaderTemplate>
          <ItemTemplate>
            <asp:Label ID="lblUserName" runat="server" Text='<%# Eval("Name") %>' />
            <asp:Image ID="imgOwnRights" runat="server" ImageUrl="~/images/grid/ownrights.gif" AlternateText="*" ToolTip='<%# GetRightsImageTooltip() %>'
              Visible='<%# HasOwnRights(Convert.ToBoolean(Eval("IsUserInDB")), Convert.ToBoolean(Eval("HasOwnProjectRights"))) %>' />
          </ItemTemplate>
        </asp:TemplateColumn>
        <asp:TemplateColumn>
          <HeaderTemplate><asp:LinkButton ID="lnbSortType" runat="server" CommandName="SORTTYYPPI" Text="Type" /></HeaderTemplate>
          <ItemTemplate><asp:Label ID="lblTypeText" runat="server" Text='<%# GridGetTypeText(Convert.ToInt16(Eval("Type"))) %>' /><asp:Label ID="lblUserType" runat="server" Visible="false" Text='<%# Eval("Type") %>' /></ItemTemplate>
        </asp:TemplateColumn>
        <asp:TemplateColumn>
          <ItemTemplate>
            <asp:ImageButton ID="imbEdit" runat="server" CommandName="Edit" ToolTip="Edit" ImageUrl="~/images/grid/edit01.gif" />
            <asp:ImageButton ID="imgDelete" runat="server" CommandName="Delete" ToolTip="Delete" ImageUrl="~/images/grid/delete01.gif" />
          </ItemTemplate>
        </asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></div>
</div>
