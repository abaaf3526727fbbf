<%@ Page Language="C#" Inherits="velleno.web.AjaxUpload" Theme="" %>
