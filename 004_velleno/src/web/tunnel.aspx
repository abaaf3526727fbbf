<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.tunnel" EnableEventValidation="false" %>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml" id="tunnel">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1, maximum-scale=1" />
    <title>传送</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/tunnel.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" />
    <ul id="tabsConvey" runat="server" class="tabs">
        <li id="liText" runat="server">文字</li>
        <li>文件</li>
    </ul>
    <div id="textArea" runat="server"><textarea id="text" rows="6" style="width:98%"></textarea></div>
    <div id="uploader" runat="server"><input type="file" id="file" /></div>
    <div id="msgSign" runat="server" class="note">请在下方签名，然后点“发送”。</div>
    <div id="msgUpload" runat="server" class="note">请选择要上传的文件，然后点“发送”。</div>
    <div class="footBtnArea">
        <asp:Button ID="btnDo" runat="server" Text="发送" CssClass="btn" OnClick="ProcessData" />
    </div>
    </form>
</body>
</html>
