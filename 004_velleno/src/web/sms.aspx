<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.sms" EnableViewStateMac="true" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="sms">
<head runat="server">
    <title>发送短信</title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" />
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/sms.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    
    <asp:UpdatePanel ID="up" runat="server" ChildrenAsTriggers="false" UpdateMode="Conditional" RenderMode="Inline">
        <ContentTemplate>
        <div id="divMsg" runat="server" class="hide"></div>
        <div id="sendBox" runat="server">
            手机号码：<br /><asp:TextBox ID="nums" runat="server" ToolTip="输入要发送到的手机号码，多个号码之间用空格或逗号或换行分隔" Rows="1" Width="98%"></asp:TextBox><div style="height:6px;overflow:hidden"></div>
            短信内容：<br /><asp:TextBox ID="smsBody" runat="server" Width="98%" TextMode="MultiLine" Rows="8"></asp:TextBox><br />
            <div id="divCount">还可输入<span id="count">250</span>字</div>
        </div>
        <div id="resultArea" runat="server" visible="false">
            <div id="resultMsg" runat="server" class="msgarea"></div>
            <asp:Button ID="btnContinue" runat="server" Text="继续发送" CssClass="btn" OnClick="SendSms" />
        </div>
    </ContentTemplate>
    </asp:UpdatePanel>
    <div id="btnArea" runat="server" class="btnArea">
        <table>
            <tr>
                <td class="left"><a id="dl" runat="server" href="http://sms-client.example/download.aspx?file=smsclient.rar" target="_blank" title="使用短信平台客户端软件，自由发送任意短信！">下载客户端软件</a></td>
                <td class="center"><asp:Button ID="btnSend" runat="server" OnClientClick="return sending();" Text="发送" Width="48px" OnClick="SendSms" /></td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
