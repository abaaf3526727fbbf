<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.edit" EnableViewStateMac="true" EnableEventValidation="false" ValidateRequest="false" %>
<!-- #include file="rows.inc" -->
