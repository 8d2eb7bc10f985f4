<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfSelectLogin" %>
<%@ Register TagPrefix="nr" Namespace="NorleRia.Scrolling" Assembly="NorleRiaScrolling" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="Select Login" /></td></tr>
    <tr><td><asp:DataGrid ID="dgLogin" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="Valitse" HeaderText="Valitse" />
        <asp:BoundColumn DataField="Nimi" HeaderText="Nimi" />
        <asp:BoundColumn DataField="Tyyppi" HeaderText="Tyyppi" />
      </Columns>
    </asp:DataGrid></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
    <tr><td><nr:SmartScroller ID="SmartScroller1" runat="server" /></td></tr>
  </table>
</div>
