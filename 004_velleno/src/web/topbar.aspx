<%@ Page Language="C#" AutoEventWireup="true" CodeFile="topbar.aspx.cs" Inherits="velleno.web.topbar" EnableViewStateMac="true" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="topbar">
<head runat="server">
    <title></title>
    <script src="js/comm.js" type="text/ecmascript"></script>
    <script src="js/topbar.js" type="text/ecmascript"></script>
    <base target="mainFrame" />
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
        <div id="main">
            <img src="images/logo.gif" id="icon" alt="" />
            <div id="logoText">
                <div id="orgName"><%=velleno.web.comm.Vars.OrgName %></div>
                <div id="sysName"><%=velleno.web.comm.Vars.SysName %></div>
            </div>
            <div id="home" class="nav" onclick="load('home.aspx');"><div></div>首 页</div>
            <div class="sep" id="sepInfo" runat="server"></div>
            <div id="info" runat="server" class="nav" onclick="load('infoList.aspx');"><div></div>信息中心</div>
            <div class="sep"></div>
            <div id="data" runat="server" class="nav" onclick="load('templets.aspx?mode=DataAdmin');"><div></div>数据中心</div>
            <div class="sep"></div>
            <div id="search" class="nav" onclick="load('dataHome.aspx');"><div></div>搜 索</div>
            <div class="sep" id="sepAdmin" runat="server"></div>
            <div id="admin" runat="server" class="nav" onclick="load('adminHome.aspx');"><div></div>系统管理</div>
            <div id="links" runat="server"></div>
        <div id="sepLine"></div>
        <div id="bar">
            <div id="loginview">
            <img src="images/l.gif" alt="隐藏侧栏" id="lrswitch" onclick="leftright();" />
            <asp:UpdatePanel ID="upLogout" runat="server" RenderMode="Inline" ChildrenAsTriggers="true">
            <ContentTemplate>
            <asp:LoginView ID="lv" runat="server">
                <AnonymousTemplate>
                    <a href="Login.aspx">登录</a><span id="spanReg" runat="server"> - <a href="reg.aspx">注册</a></span>
                </AnonymousTemplate>
                <LoggedInTemplate>
                    <a href="reg.aspx?mode=update"><%=velleno.web.comm.UserContext.RealName %></a> - <asp:LinkButton ID="lbExit" runat="server" Text="注销" ToolTip="退出登录状态" OnClick="logout" />
                </LoggedInTemplate>
            </asp:LoginView>
            </ContentTemplate>
            </asp:UpdatePanel>
            </div>
            <img src="images/u.gif" alt="隐藏顶栏" id="tbswitch" onclick="updown();" />
            <div id="boderline"></div>
        </div>
    </form>
</body>
</html>
