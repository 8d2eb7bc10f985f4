<%@ WebService Language="C#" Class="LicenseActivation.ILinkProjectActivate, LicenseActivation" %>
<%-- Stand-in for the licence activation web service: it always refuses (the class is in bin/LicenseActivation.dll). --%>
