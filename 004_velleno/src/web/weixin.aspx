<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.weixin" EnableViewState="false" EnableEventValidation="false" ValidateRequest="false" Theme="" %>
