<%@ WebService Language="VB" Class="IXRORIOWebService.IXRORIOWebServices, IXRORIOWebService" %>
