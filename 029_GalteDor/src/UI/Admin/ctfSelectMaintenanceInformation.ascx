<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfSelectMaintenanceInformation" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgSelect" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:TemplateColumn><HeaderTemplate><asp:ImageButton ID="imbKaikki" runat="server" CommandName="KAIKKI" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chkValittu" runat="server" /></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="ID" HeaderText="ID" />
        <asp:BoundColumn DataField="Teksti" HeaderText="Teksti" />
      </Columns>
    </asp:DataGrid></div>
  <div><asp:Button ID="cmdSave" runat="server" Text="Save" /></div>
  <div><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></div>
</div>
