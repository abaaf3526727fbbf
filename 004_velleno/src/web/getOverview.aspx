<%@ Page Language="C#" Inherits="velleno.web.getOverview" Theme="" %>
