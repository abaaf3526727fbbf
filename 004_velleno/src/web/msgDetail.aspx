<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.msgDetail" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="msgDetail">
<head runat="server">
    <title>消息</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/msgDetail.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <div id="subject" runat="server" class="pageTitle"></div>
    <table class="attrs" cellspacing="0"><tr><td id="fromTo" runat="server"></td><td id="tdTime" runat="server" class="right"></td></tr></table>
    <div id="contentArea" runat="server" class="content"></div>
    <div id="attachs" runat="server" class="attach"></div>
    <div id="nearby" runat="server" class="nearby" visible="false">
        <div id="prev" runat="server" visible="false"></div>
        <div id="next" runat="server" visible="false"></div>
    </div>
    <div class="btnArea">
        <input type="button" id="btnReply" runat="server" class="btn" value="回复" />
        <input type="button" id="btnForward" runat="server" class="btn" value="转发" />
        <input type="button" id="btnDel" runat="server" class="btn" value="删除" onclick="if(!confirm('确定要删除该消息吗？'))return false;" onserverclick="btnDel_ServerClick" />
    </div>
    <uc1:pop ID="sendee" runat="server" Title="收件人" ShowOkButton="false">
    <ContentTemplate>
        共 <asp:Literal ID="total" runat="server" /> 人（粗体为已读）：
        <div id="findDiv" runat="server"><input type="text" id="kw" onkeyup="findSendee(this.value);" /></div>
        <div id="allUsers" runat="server" class="users"></div>
    </ContentTemplate>
    </uc1:pop>
    <asp:Button ID="btnShow" runat="server" CssClass="hide" OnClick="ShowSendee" />
    </form>
</body>
</html>
