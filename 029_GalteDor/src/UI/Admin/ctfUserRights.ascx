<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfUserRights" %>
<%@ Register TagPrefix="nr" Namespace="NorleRia.Scrolling" Assembly="NorleRiaScrolling" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblOikeudet" runat="server" Text="" /></td></tr>
  </table>
  <table id="tblRoolit" runat="server">
    <tr><td><asp:Label ID="lblAdmin" runat="server" Text="Admin" /></td></tr>
    <tr><td><asp:CheckBox ID="chkYllapitaja" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:Label ID="lblITLAdmin" runat="server" Text="ITLAdmin" /></td></tr>
    <tr><td><asp:CheckBox ID="chkYPHYllapitaja" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblHankkeet" runat="server" Text="" /></td></tr>
    <tr><td id="tdOhje" runat="server"></td></tr>
    <tr><td><asp:DataGrid ID="dgProjectGroup" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:TemplateColumn><ItemTemplate><asp:ImageButton ID="imbAvaa" runat="server" CommandName="Avaa" ToolTip="Projects" ImageUrl="~/images/grid/folder_closed.gif" AlternateText="+" /></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="ProjektiRyhma" HeaderText="Project group" />
        <asp:TemplateColumn HeaderText="Browse"><ItemTemplate><asp:CheckBox ID="chkSelaus" runat="server" Checked='<%# OnkoOikeutta(Eval("Oikeudet"), Eval("NTLoginOikeudet"), "SELAUS", Eval("Jarjestys")) %>' Enabled='<%# SaakoMuuttaa(Eval("Oikeudet"), Eval("NTLoginOikeudet"), "SELAUS", Eval("Jarjestys")) %>' /><asp:ImageButton ID="imbSelaus" runat="server" CommandName="SELAUS" ToolTip="Browse" ImageUrl="~/images/grid/edit01.gif" Visible="false" /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn HeaderText="Edit"><ItemTemplate><asp:CheckBox ID="chkMuokkaus" runat="server" Checked='<%# OnkoOikeutta(Eval("Oikeudet"), Eval("NTLoginOikeudet"), "MUOKKAUS", Eval("Jarjestys")) %>' Enabled='<%# SaakoMuuttaa(Eval("Oikeudet"), Eval("NTLoginOikeudet"), "MUOKKAUS", Eval("Jarjestys")) %>' /><asp:ImageButton ID="imbMuokkaus" runat="server" CommandName="MUOKKAUS" ToolTip="Edit" ImageUrl="~/images/grid/edit01.gif" Visible="false" /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn HeaderText="Manage"><ItemTemplate><asp:CheckBox ID="chkHallinta" runat="server" Checked='<%# OnkoOikeutta(Eval("Oikeudet"), Eval("NTLoginOikeudet"), "HALLINTA", Eval("Jarjestys")) %>' Enabled='<%# SaakoMuuttaa(Eval("Oikeudet"), Eval("NTLoginOikeudet"), "HALLINTA", Eval("Jarjestys")) %>' /><asp:ImageButton ID="imbHallinta" runat="server" CommandName="HALLINTA" ToolTip="Manage" ImageUrl="~/images/grid/edit01.gif" Visible="false" /></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn HeaderText="Projects"><ItemTemplate><asp:DataGrid ID="dgProjektit" runat="server" AutoGenerateColumns="false" DataKeyField="ID" Visible="false" CssClass="SBGrid"><Columns><asp:BoundColumn DataField="Tunniste" HeaderText="Project" /><asp:BoundColumn DataField="ID" Visible="false" /><asp:TemplateColumn HeaderText="Browse"><ItemTemplate><asp:CheckBox ID="chkProjektiSelaus" runat="server" Checked='<%# Convert.ToInt32(Eval("Katseluoikeus")) != 0 %>' /><asp:ImageButton ID="imbProjektiSelaus" runat="server" CommandName="PROJEKTISELAUS" ToolTip="Browse" ImageUrl="~/images/grid/edit01.gif" Visible="false" /></ItemTemplate></asp:TemplateColumn><asp:TemplateColumn HeaderText="Edit"><ItemTemplate><asp:CheckBox ID="chkProjektiMuokkaus" runat="server" Checked='<%# Convert.ToInt32(Eval("Muutosoikeus")) != 0 %>' /><asp:ImageButton ID="imbProjektiMuokkaus" runat="server" CommandName="PROJEKTIMUOKKAUS" ToolTip="Edit" ImageUrl="~/images/grid/edit01.gif" Visible="false" /></ItemTemplate></asp:TemplateColumn></Columns></asp:DataGrid></ItemTemplate></asp:TemplateColumn>
        <asp:TemplateColumn><ItemTemplate><asp:Label ID="lblAlkupOikeudet" runat="server" Visible="false" Text='<%# Eval("Oikeudet") %>' /></ItemTemplate></asp:TemplateColumn>
      </Columns>
    </asp:DataGrid></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
    <tr><td><nr:SmartScroller ID="SmartScroller1" runat="server" /></td></tr>
  </table>
</div>
