<%@ Page Language="C#" AutoEventWireup="true" CodeFile="ajaxSession.aspx.cs" Inherits="velleno.web.ajaxSession" EnableEventValidation="false" %>
