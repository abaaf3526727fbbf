<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.topbar" EnableViewStateMac="true" EnableEventValidation="false" %>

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
        <div id="navbar" runat="server">
            <div id="switcher" runat="server" class="f-menu" onclick="leftright();" title="显示/隐藏侧栏"></div>
            <img src="images/logo.gif" id="icon" alt="" />
            <div id="logoText">
                <div id="orgName"><%= velleno.Sys.OrgName %></div>
                <div id="sysName"><%= velleno.Sys.SysName %></div>
            </div>
            <div id="home" class="nav" onclick="load('home.aspx');"><div></div>首 页</div>
            <div id="info" runat="server" class="nav" onclick="load('infoList.aspx');"><div></div>信息中心</div>
            <div id="data" runat="server" class="nav" onclick="load('templets.aspx?mode=DataAdmin');"><div></div>数据中心</div>
            <div id="find" runat="server" class="nav" onclick="load('dataHome.aspx');"><div></div>查 找</div>
            <div id="tran" runat="server" class="nav" onclick="load('trans.aspx');"><div></div>工作流</div>
            <div id="msg" runat="server" class="nav" onclick="load('msgs.aspx');"><div></div>消 息</div>
            <asp:PlaceHolder ID="phIcons" runat="server"></asp:PlaceHolder>
            <div id="sousuo" runat="server" class="search">
                <asp:UpdatePanel ID="upRange" runat="server" RenderMode="Inline" OnLoad="AddScript">
                <ContentTemplate>
                    <asp:DropDownList ID="ddlts" runat="server" AutoPostBack="true" OnSelectedIndexChanged="TempletsChanged"></asp:DropDownList>
                    <asp:DropDownList ID="ddlfs" runat="server"></asp:DropDownList>
                </ContentTemplate>
                </asp:UpdatePanel>
                <asp:TextBox ID="kw" runat="server" CssClass="kw"></asp:TextBox>
                <asp:Button ID="btnSearch" runat="server" CssClass="btn" Text="搜 索" OnClick="doSearch" />
            </div>
            <div id="logon" runat="server" class="nav" visible="false"><a id="aLogin" runat="server" href="login.aspx?top=1" target="_top">登 录</a></div>
            <div id="admin" runat="server" class="nav" onclick="load('adminHome.aspx');"><div></div>系统管理</div>
            <div id="userManage" runat="server" class="nav" onclick="load('users.aspx');"><div></div>用户管理</div>
            <div id="sepend" runat="server" class="sep"></div>
            <div id="lv" runat="server" class="lv">
                <a href="reg.aspx?mode=update"><%= User.Identity.Name %></a> - <a href="#" onclick="return logout();">退出</a>
                <asp:LinkButton ID="reset" runat="server" Text="重置演示数据" OnClick="ResetDemo" />
            </div>
        </div>
    </form>
</body>
</html>
