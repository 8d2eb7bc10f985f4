<%@ Control AutoEventWireup="false" Inherits="GalteDor.ctfWorkingGroup" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Heading2" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="Help" /></div>
  <div><asp:Label ID="lblLibrary" runat="server" Text="Library" /></div>
  <div><asp:DropDownList ID="ddlLibrary" runat="server" AutoPostBack="true" /></div>
  <div><asp:Label ID="lblValiOtsikko" runat="server" Text="Vali Otsikko" /></div>
  <div><asp:DataGrid ID="dgMain" runat="server" AutoGenerateColumns="false" DataKeyField="ID" CssClass="SBGrid">
      <HeaderStyle CssClass="SBGridHeader" />
      <Columns>
        <!-- TODO columns -->
      </Columns>
    </asp:DataGrid></div>
</div>
