<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.fileService" EnableEventValidation="false" EnableViewState="false" Theme="" %>
