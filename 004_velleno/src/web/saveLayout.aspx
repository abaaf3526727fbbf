<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.web.saveLayout" EnableViewState="false" Theme="" %>
