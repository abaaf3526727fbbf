<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.rows" EnableViewStateMac="true" EnableEventValidation="false" ValidateRequest="false" %>
<!-- #include file="rows.inc" -->
