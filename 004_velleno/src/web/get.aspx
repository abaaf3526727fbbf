<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.get" EnableEventValidation="false" EnableViewState="false" Theme="" %>
