<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.select" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="select">
<head runat="server">
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/select.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
        <div id="header" runat="server" class="header"></div>
        <div id="main" runat="server" class="main"></div>
    </form>
</body>
</html>
