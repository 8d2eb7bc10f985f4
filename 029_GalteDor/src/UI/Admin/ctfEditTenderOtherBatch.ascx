<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfEditTenderOtherBatch" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblName" runat="server" Text="Name" /></td></tr>
    <tr><td><asp:TextBox ID="txtName" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblTypeA" runat="server" Text="Type A" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlTypeA" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblTypeB" runat="server" Text="Type B" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlTypeB" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblTypeC" runat="server" Text="Type C" /></td></tr>
    <tr><td><asp:DropDownList ID="ddlTypeC" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblFormula" runat="server" Text="Formula" /></td></tr>
    <tr><td><asp:TextBox ID="txtFormula" runat="server" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
