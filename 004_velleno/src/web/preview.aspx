<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.preview" EnableViewState="false" %>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml" id="preview">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/preview.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
        <pre id="text" runat="server" class="text"></pre>
        <div id="imgBox" runat="server" class="imgBox"><img id="img" runat="server" alt="" /></div>
    </form>
</body>
</html>
