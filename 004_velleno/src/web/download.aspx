<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.download" EnableEventValidation="false" EnableViewState="false" Theme="" %>
