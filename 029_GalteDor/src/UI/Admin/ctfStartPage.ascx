<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfStartPage" %>
<%-- The page builds its rows: one cell holding a ctlTool2 panel for the chosen state. --%>
<table id="tblTools" runat="server" class="startPage" cellpadding="8" cellspacing="0"></table>
