<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.web.home" EnableViewStateMac="true" EnableEventValidation="true" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="home">
<head runat="server">
    <title>首页</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <meta http-equiv="X-UA-Compatible" content="IE=7" />
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    
    <div id="fs" runat="server" class="area">
    <div class="title"><span>☉&nbsp;个人事务</span><div>&nbsp;</div></div>
    <div class="content">
        <div class="item" id="divLogin" runat="server">
            <a href="login.aspx"><img src="images/sec.png" alt="登录" /></a>
            <a href="login.aspx">登录</a>
        </div>
        <div class="item" id="myinfo" runat="server">
            <a href="reg.aspx?mode=update"><img src="images/userinfo.png" alt="用户资料维护" /></a>
            <a href="reg.aspx?mode=update">个人资料维护</a>
        </div>
        <div class="item" id="ChangPwd" runat="server">
            <a href="#" onclick="return ShowPop('pwd_popup',false);"><img src="images/sec.png" alt="修改密码" /></a>
            <a href="#" onclick="return ShowPop('pwd_popup',false);">修改密码</a>
        </div>
        <div class="item" id="MyCart" runat="server">
            <a href="cart.aspx"><img src="images/cart.png" alt="我的购物车" /></a>
            <a href="cart.aspx">我的购物车</a>
        </div>
        <div class="item" id="MyOrders" runat="server">
            <a href="orderAdmin.aspx?owner=my"><img src="images/myorders.png" alt="我的订单" /></a>
            <a href="orderAdmin.aspx?owner=my">我的订单</a>
        </div>
        <div class="item" id="OrderAdmin" runat="server">
            <a href="orderAdmin.aspx"><img src="images/orderadmin.png" alt="订单管理" /></a>
            <a href="orderAdmin.aspx">订单管理</a>
        </div>
        <div class="item" id="sms" runat="server">
            <a href="#" onclick="return toSend('sms','');"><img src="images/sms.png" alt="发送短信" /></a>
            <a href="#" onclick="return toSend('sms','');">发送短信</a>
        </div>
    </div>
    </div>

    <div id="start" runat="server" class="area">
    <div class="title"><span>☉&nbsp;开 始</span><div>&nbsp;</div></div>
    <div class="content">
        <ul>
            <li id="liAdd" runat="server"><a href="selectTemplet.aspx">录入数据</a>： <asp:PlaceHolder ID="phAdd" runat="server"></asp:PlaceHolder></li>
            <li id="liBrowse" runat="server"><a href="templets.aspx?mode=DataAdmin">浏　　览</a>： <asp:PlaceHolder ID="phBrowse" runat="server"></asp:PlaceHolder></li>
            <li id="liSearch" runat="server"><a href="dataHome.aspx">搜　　索</a>： <asp:PlaceHolder ID="phSearch" runat="server"></asp:PlaceHolder></li>
            <li id="liTemplets" runat="server"><a href="templets.aspx">设计模板</a>： <asp:PlaceHolder ID="phTemplets" runat="server"></asp:PlaceHolder></li>
            <li id="liDirs" runat="server"><a href="dir.aspx">打开目录</a><asp:PlaceHolder ID="phDirs" runat="server"></asp:PlaceHolder></li>
            <li id="liFavs" runat="server"><a href="dataHome.aspx?Area=favs">我的收藏</a>： <asp:PlaceHolder ID="phFavs" runat="server"></asp:PlaceHolder></li>
            <li id="liShortcuts" runat="server"><a href="dataHome.aspx?Area=shortcuts">快捷方式</a>： <asp:PlaceHolder ID="phShortcuts" runat="server"></asp:PlaceHolder></li>
            <li id="liHelp" runat="server"></li>
        </ul>
    </div>
    </div>

    <uc1:pop ID="myTheme" runat="server" Title="切换风格" OnOkClick="ChangeTheme">
        <ContentTemplate>
        <div style="padding-top:30px;text-align:center">
            切换风格：<asp:DropDownList ID="ddlThemes" runat="server" Width="120px"></asp:DropDownList>
        </div>
    </ContentTemplate>
    </uc1:pop>
    
    <uc1:pop ID="pwd" runat="server" Title="修改密码" ShowCanelButton="false" ShowOkButton="false">
        <ContentTemplate>
        <asp:ChangePassword ID="chgPass" runat="server" OnChangePasswordError="ChangePasswordError">
            <ChangePasswordTemplate>
                <table>
                    <tr>
                        <td align="right">
                            <asp:Label ID="CurrentPasswordLabel" runat="server" AssociatedControlID="CurrentPassword">密码：</asp:Label></td>
                        <td>
                            <asp:TextBox ID="CurrentPassword" runat="server" TextMode="Password"></asp:TextBox>
                            <asp:RequiredFieldValidator ID="CurrentPasswordRequired" runat="server" ControlToValidate="CurrentPassword"
                                ErrorMessage="必须填写“密码”。" ToolTip="必须填写“密码”。" ValidationGroup="ctl02$ChangePassword1">*</asp:RequiredFieldValidator>
                        </td>
                    </tr>
                    <tr>
                        <td align="right">
                            <asp:Label ID="NewPasswordLabel" runat="server" AssociatedControlID="NewPassword">新密码：</asp:Label></td>
                        <td>
                            <asp:TextBox ID="NewPassword" runat="server" TextMode="Password"></asp:TextBox>
                            <asp:RequiredFieldValidator ID="NewPasswordRequired" runat="server" ControlToValidate="NewPassword"
                                ErrorMessage="必须填写“新密码”。" ToolTip="必须填写“新密码”。" ValidationGroup="ctl02$ChangePassword1">*</asp:RequiredFieldValidator>
                        </td>
                    </tr>
                    <tr>
                        <td align="right">
                            <asp:Label ID="ConfirmNewPasswordLabel" runat="server" AssociatedControlID="ConfirmNewPassword">确认新密码：</asp:Label></td>
                        <td>
                            <asp:TextBox ID="ConfirmNewPassword" runat="server" TextMode="Password"></asp:TextBox>
                            <asp:RequiredFieldValidator ID="ConfirmNewPasswordRequired" runat="server" ControlToValidate="ConfirmNewPassword"
                                ErrorMessage="必须填写“确认新密码”。" ToolTip="必须填写“确认新密码”。" ValidationGroup="ctl02$ChangePassword1">*</asp:RequiredFieldValidator>
                        </td>
                    </tr>
                    <tr>
                        <td align="center" colspan="2">
                            <asp:CompareValidator ID="NewPasswordCompare" runat="server" ControlToCompare="NewPassword"
                                ControlToValidate="ConfirmNewPassword" Display="Dynamic" ErrorMessage="“确认新密码”与“新密码”项必须匹配。"
                                ValidationGroup="ctl02$ChangePassword1"></asp:CompareValidator>
                        </td>
                    </tr>
                    <tr>
                        <td align="center" colspan="2" class="red">
                            <asp:Literal ID="FailureText" runat="server" EnableViewState="False"></asp:Literal>
                        </td>
                    </tr>
                    <tr>
                        <td colspan="2" align="center">
                            <br />
                            <asp:Button ID="ChangePasswordPushButton" runat="server" CommandName="ChangePassword"
                                Text="确定" ValidationGroup="ctl02$ChangePassword1" CssClass="btn" />
                            <input type="button" value="取消" class="btn" onclick="HideDialog();" />
                        </td>
                    </tr>
                </table>
            </ChangePasswordTemplate>
            <SuccessTemplate>
                <div class="footBtnArea">密码修改成功!</div>
                <div style="text-align:center;margin-top:2em"><input type="button" value="确定" class="btn" onclick="HideDialog();" /></div>
            </SuccessTemplate>
        </asp:ChangePassword>
    </ContentTemplate>
    </uc1:pop>
    
    </form>
    <%= velleno.ui.My.FastMenu %>
</body>
</html>
