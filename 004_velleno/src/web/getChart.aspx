<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.getChart" EnableViewState="false" Theme="" %>
