<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.m_select" EnableEventValidation="false" %>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml" id="m_select">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1, maximum-scale=1" />
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/m_select.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
        <div id="main" runat="server"></div>
    </form>
</body>
</html>
