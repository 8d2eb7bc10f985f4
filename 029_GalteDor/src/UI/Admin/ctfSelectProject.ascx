<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfSelectProject" %>
<%@ Register TagPrefix="nr" Namespace="NorleRia.Scrolling" Assembly="NorleRiaScrolling" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="Select Project" /></td></tr>
    <tr><td><asp:DataGrid ID="dgProjects" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:TemplateColumn HeaderText="Option"><ItemTemplate><asp:ImageButton ID="imbPallo" runat="server" CommandName="PALLO" /></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="ID" HeaderText="ID" Visible="false" />
        <asp:TemplateColumn HeaderText="Valitse" Visible="false" />
        <asp:BoundColumn DataField="ProjektiTunnus" HeaderText="Tunnus" />
        <asp:BoundColumn DataField="Versio" HeaderText="Versio" />
        <asp:BoundColumn DataField="Nimi" HeaderText="Nimi" />
      </Columns>
    </asp:DataGrid></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
    <tr><td><nr:SmartScroller ID="SmartScroller1" runat="server" /></td></tr>
  </table>
</div>
