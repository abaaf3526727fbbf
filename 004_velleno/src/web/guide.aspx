<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.guide" EnableViewStateMac="true" EnableEventValidation="false" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="guide">
<head runat="server"><title>向导</title>
    <script src="js/comm.js" type="text/javascript"></script>
</head>
<body style="margin:1.5em 2.5em 2em">
    <form id="form1" runat="server">
        <asp:ScriptManager ID="s1" runat="server">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <ul id="nav">
            <li id="liWelcome" runat="server" rel="welcome">欢迎</li>
            <li id="liTemplet" runat="server" rel="templet"><span>·</span>建立模板</li>
            <li id="liPower" runat="server" rel="userpower"><span>·</span>用户及权限</li>
            <li id="liAdv" runat="server" rel="advanced"><span>·</span>高级</li>
        </ul>
        <div id="welcome" runat="server" class="step">
            <p>欢迎使用<%= velleno.Sys.FullName %>！按以下步骤开始：建立模板，设置用户及权限，然后就可以在“<%= velleno.Sys.DataCenterText %>”中录入和管理数据了。</p>
            <p id="crAbout0" runat="server">更多帮助请访问产品网站。</p>
        </div>
        <div id="templet" runat="server" class="step">
            <ul>
                <li>进入<asp:HyperLink ID="HyperLink5" runat="server" NavigateUrl="templets.aspx">设计中心</asp:HyperLink>，在空白处点右键，选“新建模板”，再为模板添加字段。</li>
                <li id="importTemplets" runat="server">您也可以导入系统预置的应用模板组进行观摩或应用：
                    <asp:UpdatePanel ID="up" runat="server" RenderMode="Inline">
                        <ContentTemplate>
                            <asp:DropDownList ID="ddlTemplets" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ApplySolution">
                            </asp:DropDownList>
                        </ContentTemplate>
                    </asp:UpdatePanel>；
                </li>
                <li id="tsOnline" runat="server">还可以在线获取更多模板。</li>
                <li id="tsInner" runat="server">还可以在设计中心右键“导入模板”，导入模板文件。</li>
            </ul>
            <p id="crAbout1" runat="server">模板的设计方法请参看帮助。</p>
        </div>
        <div id="userpower" runat="server" class="step">
            <p>在“用户管理”中添加角色和用户；在设计中心的模板上点右键，选“权限”，为各角色设置对该模板数据的浏览、编辑等权限。</p>
            <p id="crAbout2" runat="server">权限的设置方法请参看帮助。</p>
        </div>
        <div id="advanced" runat="server" class="step">
            <p>在“<%= velleno.Sys.DataCenterText %>”中，在模板上点右键，选“过滤器”，来设置一组筛选条件并保存为过滤器。以后在“<%= velleno.Sys.DataCenterText %>”中即可按过滤器浏览数据。</p>
            <p id="crAbout3" runat="server">工作流、提醒、结转等高级功能请参看帮助。</p>
        </div>
        <asp:Image ID="loading" runat="server" ImageUrl="images/loading.gif" />
        <ajaxToolkit:AlwaysVisibleControlExtender ID="avce" runat="server" TargetControlID="loading" HorizontalSide="Center" VerticalSide="Middle" />
    </form>
</body>
</html>
