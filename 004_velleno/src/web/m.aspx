<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.mobile" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/header.ascx" TagName="header" TagPrefix="uc1" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml" id="m">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1, maximum-scale=1" />
    <title><%= velleno.Sys.FullName %></title>
    <script src="js/comm.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" OnAsyncPostBackError="AsyncError" />
    <uc1:header ID="nav" runat="server" />
    <div id="blocks" class="blocks clear">
        <div id="b_add" runat="server" class="block"><a href="m_select.aspx?action=Add">添加数据</a></div>
        <div id="b_view" runat="server" class="block"><a href="m_select.aspx?action=View">浏览数据</a></div>
        <div id="b_search" runat="server" class="block"><a href="m_select.aspx?action=Search">搜索数据</a></div>
        <div id="b_data" runat="server" class="block"><a href="m_page.aspx?src=templets.aspx%3fmode%3dDataAdmin"><%= velleno.Sys.DataCenterText %></a></div>
        <div id="b_dir" runat="server" class="block"><a href="m_page.aspx?src=dir.aspx"><%= velleno.Sys.RootDirName %></a></div>
        <div id="b_flow" runat="server" class="block"><a href="m_select.aspx?action=AddFlow">发起流程</a></div>
        <div id="b_flows" runat="server" class="block"><a href="m_page.aspx?src=trans.aspx"><%= velleno.Sys.TransCenterText %></a></div>
        <div id="b_info" runat="server" class="block"><a href="m_infoEdit.aspx">发布<%= velleno.Sys.InfoType %></a></div>
        <div id="b_infos" runat="server" class="block"><a href="m_page.aspx?src=infoList.aspx"><%= velleno.Sys.InfoCenterText %></a></div>
        <div id="b_msg" runat="server" class="block"><a href="m_page.aspx?src=send.aspx">发送消息</a></div>
        <div id="b_msgs" runat="server" class="block"><a href="m_page.aspx?src=msg.aspx">我的消息</a></div>
        <div id="b_mail" runat="server" class="block"><a href="m_page.aspx?src=mail.aspx">发送邮件</a></div>
        <div id="b_sms" runat="server" class="block"><a href="m_page.aspx?src=sms.aspx">发送短信</a></div>
        <div id="b_wx" runat="server" class="block"><a href="m_page.aspx?src=send.aspx%3fway%3dweixin">发送微信</a></div>
        <div id="b_design" runat="server" class="block"><a href="templets.aspx">设计模板</a></div>
    </div>
    <div id="footer" runat="server" class="footer">
        <a id="favs" runat="server" href="m_page.aspx?src=dataHome.aspx%3fArea%3dfavs">我的收藏</a>
        <a id="scs" runat="server" href="m_page.aspx?src=dataHome.aspx%3fArea%3dshortcuts">快捷方式</a>
        <a id="chgpwd" runat="server" href="#" onclick="return ShowPop('pwd_popup',true);">修改密码</a>
        <a id="sysadmin" runat="server" href="adminHome.aspx">系统管理</a>
        <a id="useradmin" runat="server" href="m_page.aspx?src=users.aspx">用户管理</a>
        <a href="m.aspx?home=Pc">电脑版首页</a>
    </div>

    <uc1:pop ID="pwd" runat="server" Title="修改密码" OkButtonText="修 改" HideOnOkClientClick="false" OnOkClick="ChangePwd">
    <ContentTemplate>
        原 密 码：<asp:TextBox ID="tbOldPwd" runat="server" TextMode="Password"></asp:TextBox><br />
        新 密 码：<asp:TextBox ID="tbNewPwd" runat="server" TextMode="Password"></asp:TextBox><br />
        确认密码：<asp:TextBox ID="tbVerify" runat="server" TextMode="Password"></asp:TextBox>
    </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
