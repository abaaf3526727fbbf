<%@ Page Language="C#" Inherits="velleno.web.addToCart" Theme="" %>
