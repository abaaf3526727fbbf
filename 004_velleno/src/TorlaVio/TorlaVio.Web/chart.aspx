<%@ Page Language="C#" AutoEventWireup="false" Inherits="velleno.web.chart" EnableViewStateMac="true" EnableEventValidation="false" %>
