<%@ Page Language="C#" AutoEventWireup="true" CodeFile="Favorites.aspx.cs" Inherits="velleno.web.Favorites" EnableViewStateMac="false" EnableEventValidation="false" %>
