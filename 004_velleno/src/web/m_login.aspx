<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.m_login" EnableViewStateMac="false" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml" id="m_login">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1, maximum-scale=1" />
    <title>登录<%= velleno.Sys.FullName %></title>
    <script src="js/comm.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" />
    <div id="loginArea">
        <h3><%= velleno.Sys.FullName %></h3>
        <input type="text" id="tbUser" runat="server" placeholder="用户名" />
        <input type="password" id="tbPassword" runat="server" placeholder="密码" />
        <div id="vcodeArea" runat="server">
            <input type="text" id="tbVcode" runat="server" placeholder="验证码" />
            <img src="vcode.aspx" alt="验证码" onclick="this.src='vcode.aspx?time='+new Date().getTime();" />
        </div>
        <label><input type="checkbox" id="remb" runat="server" />下次自动登录</label>
        <asp:Button ID="btnLogin" runat="server" CssClass="btn" Text="登 录" OnClick="toLogin" />
        <div>
            <a id="forgetPwd" runat="server" href="#" onclick="return ShowPop('pop_popup',true);">忘记密码</a>
            <a id="aReg" runat="server" href="reg.aspx">用户注册</a>
        </div>
        <div id="toOrderVerify" runat="server"><a href="OrderVerify.aspx">我不想登录，希望直接提交订单</a></div>
    </div>

    <asp:Button ID="resetPwdRecovery" runat="server" CausesValidation="false" CssClass="hide" OnClick="ResetPwdRecovery" />
    <uc1:pop ID="pop" runat="server" Title="找回密码" ShowCanelButton="false" ShowOkButton="false" OnClientCanel="$f('resetPwdRecovery').click();">
    <ContentTemplate>
        <asp:Wizard ID="PwdRecovery" runat="server" DisplaySideBar="false" OnNextButtonClick="nextStep">
            <WizardSteps>
                <asp:WizardStep ID="WizardStep1" runat="server">
                    要接收您的密码，请输入您的用户名。<br />
                    用户名：<asp:TextBox ID="tbUserName" runat="server"></asp:TextBox>
                </asp:WizardStep>
                <asp:WizardStep ID="WizardStep2" runat="server">
                    要接收您的密码，请回答下列问题。
                    <table><tr><td>问题：</td><td id="question" runat="server"></td></tr>
                        <tr><td>答案：</td><td><asp:TextBox ID="tbAnswer" runat="server"></asp:TextBox></td></tr></table>
                </asp:WizardStep>
                <asp:WizardStep ID="WizardStep3" runat="server">
                    <div id="_msg" runat="server">密码已发送到您的邮箱。</div>
                </asp:WizardStep>
            </WizardSteps>
            <NavigationButtonStyle CssClass="btn" />
        </asp:Wizard>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="pwd" runat="server" Title="请修改初始密码…" ShowCloseButton="false" ShowCanelButton="false" OkButtonText="修 改" HideOnOkClientClick="false" OnOkClick="ChangePwd">
    <ContentTemplate>
        新 密 码：<asp:TextBox ID="tbNew" runat="server" TextMode="Password"></asp:TextBox><br />
        确认密码：<asp:TextBox ID="tbVerify" runat="server" TextMode="Password"></asp:TextBox>
    </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
