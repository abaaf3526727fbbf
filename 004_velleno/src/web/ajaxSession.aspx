<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.web.ajaxSession" EnableEventValidation="false" Theme="" %>
