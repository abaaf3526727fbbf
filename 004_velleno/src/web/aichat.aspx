<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.aichat" EnableEventValidation="false" ValidateRequest="false" %>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml" id="aichat">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1, maximum-scale=1" />
    <title>AI 助手</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/aichat.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" EnablePageMethods="true" OnAsyncPostBackError="AsyncError" />
    <asp:HiddenField ID="curUrl" runat="server" />
    <asp:HiddenField ID="curContent" runat="server" />
    <asp:HiddenField ID="curSelection" runat="server" />
    <asp:HiddenField ID="kbAnonId" runat="server" />
    <div class="aiHead">
        <img id="ailogo" runat="server" src="images/ai.png" alt="" visible="false" />
        <asp:DropDownList ID="ddlAis" runat="server" AutoPostBack="true" OnSelectedIndexChanged="SaveDefaultAiApp" />
        <span id="btnClose" runat="server" class="close" title="关闭" onclick="closeWin();">×</span>
    </div>
    <asp:UpdatePanel ID="msgzone" runat="server" UpdateMode="Conditional">
    <ContentTemplate></ContentTemplate>
    </asp:UpdatePanel>
    <div class="aiInput">
        <textarea id="tbInput" runat="server" rows="3" placeholder="请输入消息…"></textarea>
        <asp:UpdatePanel ID="upTools" runat="server" UpdateMode="Conditional">
        <ContentTemplate>
            <asp:DropDownList ID="ddlTs" runat="server" />
            <a id="aClear" runat="server" href="#" onserverclick="aClear_Click">清空</a>
            <a id="aHelp" runat="server" href="help.aspx?subject=ai" target="_blank">帮助</a>
            <div id="kbLinks" runat="server" class="kbLinks"></div>
        </ContentTemplate>
        </asp:UpdatePanel>
        <button type="button" id="btnSend" runat="server" class="btn" onserverclick="btnSend_Click">发送</button>
    </div>
    </form>
</body>
</html>
