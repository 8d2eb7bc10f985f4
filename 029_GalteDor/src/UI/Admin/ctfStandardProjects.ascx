<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfStandardProjects" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAddStandardProject" runat="server" Text="Add Standard Project" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:DataGrid ID="dgStandardProjects" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <!-- TODO columns -->
      </Columns>
    </asp:DataGrid></div>
</div>
