<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.m_prompt" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/header.ascx" TagName="header" TagPrefix="uc1" %>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml" id="m_prompt">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1, maximum-scale=1" />
    <title><%= velleno.Sys.FullName %></title>
    <script src="js/comm.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" />
    <uc1:header ID="nav" runat="server" />
    <div id="divMsg" runat="server">
        <table><tr><td><i id="icon" runat="server"></i></td><td id="content" runat="server"></td></tr></table>
    </div>
    <div style="text-align:center"><input id="btnBack" runat="server" type="button" class="btn" value="返回" onclick="history.go(-1);" /></div>
    </form>
</body>
</html>
