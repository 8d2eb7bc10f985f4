<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctlFormHeader" %>
