<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfTypeClass" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Heading2" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddTypeClass" runat="server" Text="Add Type Class" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="Help" /></div>
  <div><asp:DataGrid ID="dgTypeClass" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <asp:BoundColumn DataField="YleTypeCategory_ID" HeaderText="Yle Type Category ID" />
      </Columns>
    </asp:DataGrid></div>
</div>
