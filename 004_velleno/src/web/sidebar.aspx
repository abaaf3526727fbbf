<%@ Page language="c#" Codebehind="sidebar.aspx.cs" AutoEventWireup="true" EnableViewStateMac="true" EnableEventValidation="false" Inherits="velleno.web.sidebar" TargetSchema="http://schemas.microsoft.com/intellisense/ie5" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="sidebar">
<head runat="server">
    <title></title>
    <script src="js/comm.js" type="text/ecmascript"></script>
    <script src="js/sidebar.js" type="text/ecmascript"></script>
    <base target="mainFrame" />
</head>
<body>
   <form id="form1" runat="server" target="_self">
   <asp:ScriptManager id="sm" runat="server" AsyncPostBackErrorMessage="服务器错误！" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js"/>
        </Scripts>
    </asp:ScriptManager>
    <asp:UpdatePanel ID="upTabs" RenderMode="Inline" UpdateMode="Conditional" ChildrenAsTriggers="false" runat="server">
        <ContentTemplate>
        <asp:TabContainer ID="t" runat="server">
            <asp:TabPanel ID="tab0" runat="server">
                <HeaderTemplate><div title="开始（单击打开首页）" onmouseover="tab(0)" onclick="load('home.aspx')" id="t0">　</div></HeaderTemplate>
                <ContentTemplate>
                <ul class="homeul">
                    <li><a id="dataAdmin" href="templets.aspx?mode=DataAdmin"><%= velleno.web.comm.Vars.DataCenterText %></a></li>
                    <li id="templets" runat="server"><a href="templets.aspx">设计中心</a></li>
                    <li id="liInfo" runat="server" class="inline"><a href="infoList.aspx"><%= velleno.web.comm.Vars.InfoCenterText %></a><span id="addInfo" runat="server"> - <a href="infoEdit.aspx" class="nobg">发布</a></span></li>
                    <li id="admin" runat="server"><a href="adminHome.aspx" id="sys">系统管理</a></li>
                    <li id="help"><a href="#" title="查看与当前操作相关的帮助信息" onclick="return showHelp();">实时帮助</a></li>
                </ul>
               </ContentTemplate>
            </asp:TabPanel>
            <asp:TabPanel ID="tab1" runat="server">
                <HeaderTemplate><div title="添加" onmouseover="tab(1)" onclick="load('selectTemplet.aspx')" id="t1">　</div></HeaderTemplate>
                <ContentTemplate>
                    <ul id="divAdd" runat="server" class="tabul">
                    </ul>
                    <div id="msg1" runat="server">无项目</div>
                </ContentTemplate>
            </asp:TabPanel>
            <asp:TabPanel ID="tab2" runat="server">
                <HeaderTemplate><div title="浏览" onmouseover="tab(2)" onclick="load('templets.aspx?mode=DataAdmin')" id="t2">　</div></HeaderTemplate>
                <ContentTemplate>
                    <ul id="divBrowse" runat="server" class="tabul">
                    </ul>
                    <div id="msg2" runat="server">无项目</div>
               </ContentTemplate>
            </asp:TabPanel>
            <asp:TabPanel ID="tab3" runat="server">
                <HeaderTemplate><div title="搜索" onmouseover="tab(3)" onclick="load('dataHome.aspx')" id="t3">　</div></HeaderTemplate>
                <ContentTemplate>
                    <ul id="divSearch" runat="server" class="tabul">
                    </ul>
                    <div id="msg3" runat="server">无项目</div>
                </ContentTemplate>
            </asp:TabPanel>
            <asp:TabPanel ID="tab4" runat="server">
                <HeaderTemplate><div title="收藏" onmouseover="tab(4)" onclick="load('dataHome.aspx?Area=favs')" id="t4">　</div></HeaderTemplate>
                <ContentTemplate>
                    <ul id="divFavs" runat="server" class="tabul">
                    </ul>
                    <div id="msg4" runat="server">无项目</div>
                </ContentTemplate>
            </asp:TabPanel>
            <asp:TabPanel ID="tab5" runat="server">
                <HeaderTemplate><div title="快捷方式" onmouseover="tab(5)" onclick="load('dataHome.aspx?Area=shortcuts')" id="t5">　</div></HeaderTemplate>
                <ContentTemplate>
                    <ul id="divShortcuts" runat="server" class="tabul">
                    </ul>
                    <div id="msg5" runat="server">无项目</div>
                </ContentTemplate>
            </asp:TabPanel>
        </asp:TabContainer>
        <input id="btnTabs" type="button" class="hide" onserverclick="SetStartTasks" runat="server" />
        </ContentTemplate>
        <Triggers>
            <asp:AsyncPostBackTrigger ControlID="btnTabs" EventName="serverclick" />
        </Triggers>
    </asp:UpdatePanel>
        <div class="title bgu"><span></span>目录</div>
        <div class="taskArea">
        <asp:UpdatePanel ID="upDir" RenderMode="Inline" runat="server" OnPreRender="SetLink">
            <ContentTemplate>
            <asp:TreeView ID="d" runat="server" NodeWrap="True" ExpandDepth="1" ShowLines="True" LineImagesFolder="images/tree"
                CssClass="tree">
                <Nodes>
                    <asp:TreeNode NavigateUrl="0" Text="根目录" Value="0" ImageUrl="images/root.gif"></asp:TreeNode>
                </Nodes>
                <NodeStyle ImageUrl="images/off.gif" HorizontalPadding="3px" />
            </asp:TreeView>
            <input id="btnTree" type="button" class="hide" onserverclick="BuildTree" runat="server" />
            </ContentTemplate>
        </asp:UpdatePanel>
        </div>
        <div>
            <ul>
                <li id="liLoginView" runat="server">当前状态：<asp:LoginView ID="LoginView1" runat="server">
                    <AnonymousTemplate>未登录「<a href="Login.aspx">登录</a><span id="spanReg" runat="server">，<a href="reg.aspx">注册</a></span>」</AnonymousTemplate>
                    <LoggedInTemplate>已登录，<asp:LinkButton ID="lbLogout" runat="server" Text="注销" ToolTip="退出登录状态" OnClick="logout"></asp:LinkButton></LoggedInTemplate>
                    </asp:LoginView>
                </li>
                <li id="liTitle">当前内容：<span id="curTitle"></span></li>
            </ul>
            <ul id="ulDetail">
            </ul>
        </div>
       <div id="btnClose" runat="server">×</div>
    </form>
</body>
</html>
