<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfManSocExpences" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="Man Soc Expences" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:Label ID="lblNimikkeisto" runat="server" Text="Nimikkeisto" /></div>
  <div><asp:DropDownList ID="ddlNimikkeisto" runat="server" AutoPostBack="true" /></div>
  <div><asp:Label ID="lblValiOtsikko" runat="server" Text="Vali Otsikko" /></div>
  <div><asp:Label ID="lblSource" runat="server" Text="Source" /></div>
  <div><asp:Label ID="lblCode" runat="server" Text="Code" /></div>
  <div><asp:TextBox ID="txtLahdeKoodi" runat="server" /></div>
  <div><asp:Label ID="lblResourceType" runat="server" Text="Resource Type" /></div>
  <div><asp:DropDownList ID="ddlLahdePL" runat="server" /></div>
  <div><asp:Label ID="lblDestination" runat="server" Text="Destination" /></div>
  <div><asp:Label ID="lblDestCode" runat="server" Text="Dest Code" /></div>
  <div><asp:TextBox ID="txtKohdeKoodi" runat="server" /></div>
  <div><asp:Label ID="lblDestResourceType" runat="server" Text="Dest Resource Type" /></div>
  <div><asp:DropDownList ID="ddlKohdePL" runat="server" /></div>
  <div><asp:Label ID="lblSocExpPercent" runat="server" Text="Soc Exp Percent" /></div>
  <div><asp:TextBox ID="txtSosiaalikulupros" runat="server" /></div>
  <div><asp:Label ID="lblDescription" runat="server" Text="Description" /></div>
  <div><asp:TextBox ID="txtSelite" runat="server" /></div>
  <div><asp:CheckBox ID="chkKasitteleOmanaPaaryhmana" runat="server" /></div>
  <div><asp:Label ID="lblSeparateSum" runat="server" Text="Separate Sum" /></div>
  <div><asp:Button ID="cmdSave" runat="server" Text="Save" /></div>
  <div><asp:Button ID="cmdClose" runat="server" Text="Close" /></div>
</div>
