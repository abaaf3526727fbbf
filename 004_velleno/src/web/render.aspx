<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.render" EnableEventValidation="false" %>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml" id="render">
<head runat="server">
    <meta charset="utf-8" />
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/echarts.min.js" type="text/javascript"></script>
    <script src="js/chart.js" type="text/javascript"></script>
    <script src="js/render.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
        <div id="main" runat="server"></div>
    </form>
</body>
</html>
