<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.m_page" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/header.ascx" TagName="header" TagPrefix="uc1" %>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml" id="m_page">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1, maximum-scale=1" />
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <uc1:header ID="nav" runat="server" />
    <iframe id="main" name="main" frameborder="0" src="<%: Request["src"] %>"></iframe>
    </form>
</body>
</html>
