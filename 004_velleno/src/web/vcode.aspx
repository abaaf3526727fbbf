<%@ Page Language="C#" AutoEventWireup="true" CodeFile="vcode.aspx.cs" Inherits="velleno.web.vcode" EnableViewStateMac="true" EnableEventValidation="false" %>

<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title></title>
</head>
<body>
</body>
</html>
