<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.Login" EnableViewStateMac="false" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="Login">
<head runat="server">
    <title>登录<%= velleno.Sys.FullName %></title>
    <script type="text/javascript">
        if (self != parent && location.href.indexOf("top=1") > -1) top.location = location;
    </script>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/login.js" type="text/javascript"></script>
</head>
<body onload="$('#box_tbUser, #box_tbPassword').eq(0).focus();">
    <!-- the WeChat box's scan frame (login.js initWxLogin) goes to WeChat's sign-in host, the setting WeixinOpenHost
         where it is set; outside the head, to whose controls the layout mode adds the editor's scripts -->
    <script type="text/javascript">var wxOpenHost = '<%= System.Configuration.ConfigurationManager.AppSettings["WeixinOpenHost"] ?? "https://open.weixin.qq.com" %>';</script>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" OnAsyncPostBackError="AsyncError">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>

    <div id="tbox" runat="server" class="tbox">
        主题：<asp:RadioButtonList ID="rblTheme" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
            <asp:ListItem Value="Theme" Text="默认" Selected="True" />
        </asp:RadioButtonList>
        输入：<asp:RadioButtonList ID="rblInput" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
            <asp:ListItem Value="InputName" Text="输入用户名" Selected="True" />
            <asp:ListItem Value="SelectName" Text="选择用户名" />
        </asp:RadioButtonList>
        <asp:CheckBox ID="cbVcode" runat="server" Text="验证码" />
        <asp:CheckBox ID="wxLogin" runat="server" Text="微信扫码登录" />
        <asp:CheckBox ID="fsLogin" runat="server" Text="飞书扫码登录" />
        <asp:CheckBox ID="smsLogin" runat="server" Text="短信验证登录" />
        <a id="aMakeLink" runat="server" href="#" onclick="return ShowPop('linker_popup',true);">登录链接</a>
        <asp:Button ID="btnDo" runat="server" CssClass="btn" Text="保 存" OnClick="DoSave" />
    </div>
    <div id="lbox" runat="server" class="lbox"></div>

    <uc1:pop ID="box" runat="server" ShowCloseButton="false" Title="登录" ShowCanelButton="false" OkButtonText="登 录" HideOnOkClientClick="false" OnOkClick="toLogin">
    <ContentTemplate>
        用户名：<asp:TextBox ID="tbUser" runat="server" Width="120px"></asp:TextBox><asp:DropDownList ID="ddlUsers" runat="server" Width="124px" Visible="false"></asp:DropDownList>
        <asp:HyperLink ID="hlReg" runat="server" Text="用户注册" NavigateUrl="~/reg.aspx"></asp:HyperLink>
        <div class="sep"></div>
        密　码：<asp:TextBox ID="tbPassword" runat="server" Width="120px" TextMode="Password"></asp:TextBox>
        <a id="forgetPwd" runat="server" href="#" onclick="return ShowPop('pop_popup');">忘记密码</a><br />
        <div id="divVcode" runat="server">
        验证码：<asp:TextBox ID="tbVcode" runat="server" Width="120px"></asp:TextBox> <img src="vcode.aspx" alt="验证码。若看不清楚，请点击以刷新。" style="cursor:pointer;height:19px" align="absMiddle" onclick="this.src='vcode.aspx?time='+new Date().getTime();" /><br />
        </div>
        <asp:CheckBox ID="RememberMe" runat="server" Text="下次自动登录" />
        <div class="sep"></div>
        <div id="skip" runat="server"><asp:HyperLink ID="toOrderVerify" runat="server" NavigateUrl="~/OrderVerify.aspx">我不想登录，希望直接提交订单</asp:HyperLink></div>
        <div id="more" runat="server" class="more"></div>
    </ContentTemplate>
    </uc1:pop>
    <div id="bbox" runat="server" class="bbox"></div>

    <asp:Button ID="resetPwdRecovery" runat="server" CausesValidation="false" CssClass="hide" OnClick="ResetPwdRecovery" />
    <uc1:pop ID="pop" runat="server" Title="找回密码" ShowCanelButton="false" ShowOkButton="false" OnClientCanel="$f('resetPwdRecovery').click();">
    <ContentTemplate>
        <asp:Wizard ID="PwdRecovery" runat="server" DisplaySideBar="false" OnNextButtonClick="nextStep">
            <StartNavigationTemplate>
                <div style="text-align:right">
                    <asp:Button ID="StartNextButton" runat="server" CommandName="MoveNext" CssClass="btn" CausesValidation="false" Text="下一步" Width="52px" />
                </div>
            </StartNavigationTemplate>
            <StepNavigationTemplate>
                <div style="text-align:right">
                <asp:Button ID="StepPreviousButton" runat="server" CausesValidation="false" CommandName="MovePrevious" CssClass="btn" Text="上一步" Width="52px" />
                <asp:Button ID="StepNextButton" runat="server" CommandName="MoveNext" CssClass="btn" CausesValidation="false" Text="下一步" Width="52px" />
                  </div>
          </StepNavigationTemplate>
            <FinishNavigationTemplate>
                <div style="text-align:right;margin-top:24px;">
                    <input type="button" value="确定" class="btn" onclick="HideDialog();" />
                 </div>
           </FinishNavigationTemplate>
            <WizardSteps>
                <asp:WizardStep ID="WizardStep1" runat="server">
                要接收您的密码，请输入您的用户名。
                    <div class="contArea">
                        用户名：<asp:TextBox ID="tbUserName" runat="server" Width="100px"></asp:TextBox>
                    </div>
                </asp:WizardStep>
                <asp:WizardStep ID="WizardStep2" runat="server">
                要接收您的密码，请回答下列问题。<br />
                    <div class="contArea">
                    <asp:Literal ID="question" runat="server"></asp:Literal><br />
                    答案：<asp:TextBox ID="tbAnswer" runat="server" Width="100px"></asp:TextBox>
                     </div>
               </asp:WizardStep>
                <asp:WizardStep ID="WizardStep3" runat="server">
                    <div id="_msg" runat="server" class="contArea">密码已发送到您的邮箱。</div>
                </asp:WizardStep>
            </WizardSteps>
            <NavigationButtonStyle CssClass="btn" />
            <NavigationStyle HorizontalAlign="Center" />
        </asp:Wizard>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="pwd" runat="server" Title="请修改初始密码…" ShowCloseButton="false" ShowCanelButton="false" ShowOkButton="false">
    <ContentTemplate>
        <div class="contArea">
            新 密 码：<asp:TextBox ID="tbNew" runat="server" Width="120px" TextMode="Password"></asp:TextBox><br />
            确认密码：<asp:TextBox ID="tbVerify" runat="server" Width="120px" TextMode="Password"></asp:TextBox>
        </div>
        <div style="text-align:right"><asp:Button ID="btnChange" runat="server" CssClass="btn" Text="修 改" OnClick="ChangePwd" /></div>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="linker" runat="server" Title="登录链接" ShowOkButton="false" CanelButtonText="关闭">
    <ContentTemplate>
        登录方式：<asp:RadioButtonList ID="rblWays" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
            <asp:ListItem Value="" Text="用户名密码" Selected="True" />
            <asp:ListItem Value="sms" Text="短信验证" />
            <asp:ListItem Value="weixin" Text="微信扫码" />
            <asp:ListItem Value="feishu" Text="飞书扫码" />
        </asp:RadioButtonList>
    </ContentTemplate>
    </uc1:pop>
    <asp:Literal ID="fsjs" runat="server" Visible="false" />
    </form>
</body>
</html>
