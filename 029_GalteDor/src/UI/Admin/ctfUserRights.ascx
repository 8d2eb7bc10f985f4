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
        <asp:BoundColumn DataField="Avaa" HeaderText="Avaa" />
        <asp:BoundColumn DataField="YleProjektiryhma_ID" HeaderText="Yle Projektiryhma ID" />
        <asp:BoundColumn DataField="Selaus" HeaderText="Selaus" />
        <asp:BoundColumn DataField="Muokkaus" HeaderText="Muokkaus" />
        <asp:BoundColumn DataField="Hallinta" HeaderText="Hallinta" />
        <asp:BoundColumn DataField="Projektit" HeaderText="Projektit" />
        <asp:BoundColumn DataField="AlkupOikeudet" HeaderText="Alkup Oikeudet" />
      </Columns>
    </asp:DataGrid></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
    <tr><td><nr:SmartScroller ID="SmartScroller1" runat="server" /></td></tr>
  </table>
</div>
