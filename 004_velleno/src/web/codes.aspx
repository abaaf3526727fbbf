<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.codes" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="codes">
<head runat="server">
    <title>代码表</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
</head>
<body>
    <form id="form1" runat="server">
    <div id="pageTitle" runat="server" class="pageTitle"></div>
    <table class="normal" cellspacing="1">
        <tr><th>代码</th><th>名称</th><th>字段名/表名</th></tr>
        <asp:PlaceHolder ID="phCodes" runat="server" />
    </table>
    </form>
</body>
</html>
