<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.mail" EnableViewStateMac="true" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="mail">
<head id="Head1" runat="server"><title>发送邮件</title>
    <script type="text/javascript" src="js/comm.js"></script>
    <script type="text/javascript" src="ckeditor/ckeditor.js"></script>
    <script type="text/javascript" src="js/mail.js"></script>
</head>
	<body>
		<form id="form1" method="post" runat="server">
        <asp:ScriptManager ID="sm" runat="server">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <asp:UpdatePanel ID="up" runat="server" UpdateMode="Conditional" RenderMode="Inline" OnPreRender="MakeEditor">
            <ContentTemplate>
            <div id="divMsg" runat="server" class="hide"></div>
            <div id="sendBox" runat="server">
				<table cellspacing="0">
                    <tr><td class="htd">邮箱：</td><td align="right"><asp:TextBox ID="addrs" runat="server" TextMode="MultiLine" ToolTip="输入收件人邮箱地址，多个地址之间用逗号或分号或换行分隔" Rows="1" Width="80%"></asp:TextBox>
                        <asp:UpdatePanel ID="upUsers" runat="server" UpdateMode="Conditional" RenderMode="Inline"><ContentTemplate><asp:DropDownList ID="ddlUsers" runat="server" /><asp:Button ID="btnTrigger" runat="server" CssClass="hide" OnClick="UpdateUsers" /></ContentTemplate></asp:UpdatePanel></td></tr>
                    <tr><td>主题：</td><td align="right"><asp:TextBox ID="tbSubject" runat="server" TextMode="MultiLine" ToolTip="输入邮件主题" Rows="1" Width="97%"></asp:TextBox></td></tr>
                </table>
                <asp:TextBox ID="ckContent" runat="server" TextMode="MultiLine"></asp:TextBox>
                <div class="right gray" id="prompt" runat="server">提示：点<img src="images/link.gif" align="absmiddle" />按钮插入附件</div>
			</div>
			<div id="btnArea" runat="server">
				<asp:Button ID="btnSend" runat="server" Text="发送" Width="48px" CssClass="btn" OnClick="SendMail" />
			</div>
			<div id="resultArea" runat="server" visible="false">
				<div id="resultMsg" runat="server" class="msgarea"></div>
				<input type="button" id="btnContinue" runat="server" class="btn" value="继续发送" onserverclick="SendMail" />
			</div>
            </ContentTemplate>
        </asp:UpdatePanel>
		</form>
	</body>
</html>
