<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.web.smsadmin" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="smsadmin">
<head runat="server">
    <title>短信功能设置</title>
    <script src="js/comm.js" type="text/ecmascript"></script>
    <script src="js/smsadmin.js" type="text/ecmascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>

    <asp:UpdatePanel ID="up" ChildrenAsTriggers="False" UpdateMode="Conditional" runat="server" OnPreRender="MakeTabs">
    <ContentTemplate>
    <ajaxToolkit:TabContainer ID="tabs" runat="server">
        <ajaxToolkit:TabPanel ID="tab1" HeaderText="账户信息" runat="server">
        <ContentTemplate>
            短信平台：<asp:DropDownList ID="ddlPlat" runat="server" />
            &nbsp;企业代码：<asp:TextBox ID="tbCorpCode" runat="server" />
            &nbsp;账号：<asp:TextBox ID="tbUserID" runat="server" />
            &nbsp;密码：<asp:TextBox ID="tbPass" TextMode="Password" runat="server" />&nbsp;<asp:Button ID="btnSave" Text="保存" CssClass="btn" OnClick="Save" runat="server" />
            <div class="zoneTitle">账户状态</div>
            <asp:UpdatePanel ID="up1" UpdateMode="Conditional" runat="server">
            <ContentTemplate>
                <div id="status" runat="server"></div>
            </ContentTemplate>
            </asp:UpdatePanel>
            <ul><li id="liPwd" runat="server"><a href="#" onclick="return showTab(1);">修改平台账户的密码</a></li></ul>
            <div class="zoneTitle"><img src="images/info.gif" align="absMiddle" alt="" /> 提示</div>
            请访问<a href='http://vendor.example' target='_blank'>供应商官方网站</a>联系在线客服了解账号注册和充值相关问题。
            <asp:Button ID="btnStatus" CssClass="hide" OnClick="ShowStatus" runat="server" />
        </ContentTemplate>
        </ajaxToolkit:TabPanel>
        <ajaxToolkit:TabPanel ID="tab2" HeaderText="修改密码" runat="server">
        <ContentTemplate>
            <div id="chgpwd" runat="server">
            　　原密码：<asp:TextBox ID="tbOldPwd" TextMode="Password" runat="server" /><br />
            　　新密码：<asp:TextBox ID="tbNewPwd" TextMode="Password" runat="server" /><br />
            确认新密码：<asp:TextBox ID="tbVerify" TextMode="Password" runat="server" />
            <asp:UpdatePanel ID="up2" RenderMode="Inline" runat="server">
            <ContentTemplate>
                <asp:Button ID="btnChangePwd" CssClass="btn" OnClientClick="return checkPwd();" Text="确定修改" Width="66px" OnClick="ChangePwd" runat="server" />
            </ContentTemplate>
            </asp:UpdatePanel>
            </div>
        </ContentTemplate>
        </ajaxToolkit:TabPanel>
    </ajaxToolkit:TabContainer>
    </ContentTemplate>
    </asp:UpdatePanel>

    <div class="footBtnArea">
        <asp:Button ID="btnDelLog" OnClientClick="return confirm('确定要删除短信日志吗？');" Text="删除短信日志" Width="90px" CssClass="btn" ToolTip="定期删除日志记录，可以加快短信发送速度" OnClick="DelSmsLog" runat="server" />
        <input type="button" onclick="showHelp();" value="帮助" class="btn" />
        <input type="button" onclick="history.go(-1);" value="返回" class="btn" />
    </div>
    <div id="crAbout" runat="server" class="gray">短信平台由第三方提供。</div>
    <asp:Image ID="loading" ImageUrl="images/loading.gif" runat="server" />
    <ajaxToolkit:AlwaysVisibleControlExtender ID="avce" TargetControlID="loading" HorizontalSide="Center" VerticalSide="Middle" runat="server" />
    </form>
</body>
</html>
