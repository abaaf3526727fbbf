<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.web.Favorites" EnableViewStateMac="false" EnableEventValidation="false" Theme="" %>
