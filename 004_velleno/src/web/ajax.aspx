<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.ajax" EnableEventValidation="false" EnableViewState="false" Theme="" %>
