<%@ WebService Language="C#" Class="VELLENO.Web.ProcessParamManager" %>
