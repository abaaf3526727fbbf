<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.roles" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="roles">
<head runat="server">
    <title>角色管理</title>
    <script type="text/javascript" src="js/comm.js"></script>
    <script type="text/javascript" src="js/roles.js"></script>
    <%-- the roles as tiles in a list that keeps a free area, where a right click adds a role (roles.js) --%>
    <style type="text/css">#objsDiv{min-height:240px;border:1px solid #ddd}#objsDiv .obj{display:inline-block;margin:4px 12px 4px 0;cursor:pointer}</style>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" EnablePageMethods="true" OnAsyncPostBackError="AsyncError">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <asp:HiddenField ID="curRoleName" runat="server" />
    <div class="menu" id="objMenu">
        <a href="#" runat="server" id="showAttributes" onserverclick="ShowAttributes">角色权限</a>
        <asp:LinkButton ID="lbShow" runat="server" OnClick="ShowTempltPowers">模板权限</asp:LinkButton>
    </div>
    <div id="anonyRole" runat="server" class="prompt">未登录的访问者按“匿名用户”角色的权限访问系统。</div>
    <asp:UpdatePanel ID="objsDiv" runat="server" UpdateMode="Conditional" OnPreRender="RolesPreRender">
        <ContentTemplate>
            <asp:PlaceHolder ID="phRoles" runat="server" />
        </ContentTemplate>
    </asp:UpdatePanel>

    <uc1:pop ID="attr" runat="server" OnOkClick="saveAttributes">
        <ContentTemplate>
        <div>
            <asp:CheckBox ID="cbSysAdmin" runat="server" Text="系统管理员" AutoPostBack="true" OnCheckedChanged="cbSysAdmin_changed" />
            <asp:CheckBox ID="cbUserAdmin" runat="server" Text="用户管理" />
            <asp:CheckBox ID="cbTempletAdmin" runat="server" Text="模板管理" />
            <asp:CheckBox ID="cbOrderAdmin" runat="server" Text="订单管理" />
        </div>
        <div id="commPower" runat="server">
        <div id="infoPower" runat="server">信息：
            <asp:CheckBox ID="cbPublish" runat="server" Text="发布" />
            <asp:CheckBox ID="cbRead" runat="server" Text="浏览" />
            <span id="infoReadLevel" runat="server">保密级别：<asp:DropDownList ID="ddlInfoLevel" runat="server" /></span>
            <asp:CheckBox ID="cbComment" runat="server" Text="评论" />
            <asp:CheckBox ID="cbAdmin" runat="server" Text="管理" />
        </div>
        <div id="mailPower" runat="server">邮件：
            <asp:CheckBox ID="cbMailSend" runat="server" Text="发送" />
            <span id="spanMailBatch" runat="server"><asp:CheckBox ID="cbMailBatchSend" runat="server" Text="群发" /></span>
        </div>
        <div id="smsPower" runat="server">短信：
            <asp:CheckBox ID="cbSend" runat="server" Text="发送" />
            <span id="spanBatch" runat="server"><asp:CheckBox ID="cbBatchSend" runat="server" Text="群发" /></span>
            <asp:CheckBox ID="cbReceive" runat="server" Text="接收" />
        </div>
        <div id="msgPower" runat="server">消息：
            <asp:CheckBox ID="cbMsgSend" runat="server" Text="发送" />
            <span id="spanMsgBatch" runat="server"><asp:CheckBox ID="cbMsgBatchSend" runat="server" Text="群发" /></span>
        </div>
        <div id="wxPower" runat="server">微信：
            <asp:CheckBox ID="cbWxSend" runat="server" Text="发送" />
            <span id="spanWxBatch" runat="server"><asp:CheckBox ID="cbWxBatchSend" runat="server" Text="群发" /></span>
        </div>
        <div id="fsPower" runat="server">飞书：
            <asp:CheckBox ID="cbFsSend" runat="server" Text="发送" />
            <span id="spanFsBatch" runat="server"><asp:CheckBox ID="cbFsBatchSend" runat="server" Text="群发" /></span>
        </div>
        </div>
        <div id="info" runat="server"></div>
        </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="tps" runat="server" ShowOkButton="false">
        <ContentTemplate>
            <div id="tPowers" runat="server"><asp:PlaceHolder ID="phPowers" runat="server" /></div>
        </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
