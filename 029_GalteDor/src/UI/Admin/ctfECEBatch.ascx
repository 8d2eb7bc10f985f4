<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfECEBatch" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblMain" runat="server">
  </table>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="Label4" runat="server" Text="" /></td></tr>
    <tr><td><asp:LinkButton ID="cmdSelectBatch" runat="server" Text="Select Batch" /></td></tr>
    <tr><td><asp:Label ID="Label2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblHelp" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblNimikkeisto" runat="server" Text="Nimikkeisto" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlNimikkeisto" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:Label ID="lblValiotsikko" runat="server" Text="Valiotsikko" /></td></tr>
    <tr><td><asp:DataGrid ID="dgBatch" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="ID" HeaderText="ID" />
        <asp:BoundColumn DataField="Tunnus" HeaderText="Code" />
        <asp:BoundColumn DataField="Selite" HeaderText="Description" />
        <asp:BoundColumn HeaderText="Rules" />
        <asp:ButtonColumn CommandName="RULE" Text="Set Rule" />
      </Columns>
    </asp:DataGrid></td></tr>
  </table>
</div>
