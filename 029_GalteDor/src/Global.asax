<%@ Application Inherits="GalteDor.Admin.Global" %>
