<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfGroupPage" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblTools" runat="server">
  </table>
</div>
