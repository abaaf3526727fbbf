<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.feishu" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="feishu">
<head runat="server">
    <title>飞书设置</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/feishu.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" />
    <div class="pageTitle">飞书应用</div>
    <asp:UpdatePanel ID="upApps" runat="server" UpdateMode="Conditional">
    <ContentTemplate>
        <table id="apps" runat="server" class="normal" cellspacing="1">
            <tr><th>序号</th><th>应用名称</th><th>ID</th><th>默认</th><th>删除</th></tr>
        </table>
        <asp:Button ID="btnOpera" runat="server" CssClass="hide" OnClick="OperaApp" />
    </ContentTemplate>
    </asp:UpdatePanel>
    <div class="footBtnArea">
        <asp:Button ID="btnAdd" runat="server" Text="添加应用" CssClass="btn" OnClick="AddApp" />
        <asp:Button ID="btnMl" runat="server" Text="生成免登录链接" CssClass="btn" OnClick="ToMakeLink" />
    </div>

    <uc1:pop ID="app" runat="server" Title="添加应用" OnOkClick="Save" Width="480">
    <ContentTemplate>
        <div>应用名称：<asp:TextBox ID="tbName" runat="server" /></div>
        <div>App ID：<asp:TextBox ID="tbAppid" runat="server" /></div>
        <div>App Secret：<asp:TextBox ID="tbSecret" runat="server" /></div>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="ml" runat="server" Title="生成飞书免登录链接" OkButtonText="生成" HideOnOkClientClick="false" OnOkClick="MakeLink" Width="480">
    <ContentTemplate>
        <div>飞书应用：<asp:DropDownList ID="ddlLink" runat="server" /></div>
        <div>系统链接：<asp:TextBox ID="tbLink" runat="server" Width="90%" /></div>
        <div id="divLink" runat="server" visible="false" class="bluebox"></div>
    </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
