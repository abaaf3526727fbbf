<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.vcode" EnableViewStateMac="true" EnableEventValidation="false" %>

<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title></title>
</head>
<body>
</body>
</html>
