<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.wxadmin" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="wxadmin">
<head runat="server">
    <title>微信设置</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/wxadmin.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" />
    <div class="pageTitle">微信应用</div>
    <asp:UpdatePanel ID="upApps" runat="server" UpdateMode="Conditional" ChildrenAsTriggers="false">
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

    <div class="pageTitle">关注时回复</div>
    <asp:TextBox ID="tbSubscribe" runat="server" TextMode="MultiLine" Rows="3" Width="98%" />
    <asp:Button ID="btnSubscribe" runat="server" Text="保存" CssClass="btn" OnClick="SaveSubscribeReply" />

    <div class="pageTitle">关键词回复</div>
    <asp:Button ID="btnReplies" runat="server" CssClass="hide" OnClick="OperaReplies" />
    <div>全匹配：<a href="#" onclick="return addReply('Strict');">添加</a></div>
    <asp:UpdatePanel ID="strict" runat="server" UpdateMode="Conditional">
    <ContentTemplate><table class="normal" cellspacing="1"><asp:PlaceHolder ID="phStrict" runat="server" /></table></ContentTemplate>
    </asp:UpdatePanel>
    <div>半匹配：<a href="#" onclick="return addReply('Fuzzy');">添加</a></div>
    <asp:UpdatePanel ID="fuzzy" runat="server" UpdateMode="Conditional">
    <ContentTemplate><table class="normal" cellspacing="1"><asp:PlaceHolder ID="phFuzzy" runat="server" /></table></ContentTemplate>
    </asp:UpdatePanel>

    <div class="pageTitle">选项</div>
    <asp:UpdatePanel ID="upDir" runat="server" UpdateMode="Conditional">
    <ContentTemplate>
        <asp:CheckBox ID="cbMultiBind" runat="server" Text="允许一个系统账户绑定多个微信用户" /><br />
        <asp:CheckBox ID="cbAcceptFile" runat="server" Text="接收微信文件，存入目录：" />
        <a id="aDir" runat="server" href="#" onserverclick="DirChanged"></a>
    </ContentTemplate>
    </asp:UpdatePanel>
    <div class="footBtnArea"><asp:Button ID="btnSave" runat="server" Text="保存选项" CssClass="btn" OnClick="SaveOptions" /></div>

    <uc1:pop ID="app" runat="server" Title="添加应用" OnOkClick="Save" Width="480">
    <ContentTemplate>
        <div>应用名称：<asp:TextBox ID="tbName" runat="server" /></div>
        <div>应用类型：<asp:DropDownList ID="ddlType" runat="server">
            <asp:ListItem Value="0">企业微信</asp:ListItem>
            <asp:ListItem Value="1">服务号</asp:ListItem>
            <asp:ListItem Value="2">订阅号</asp:ListItem>
        </asp:DropDownList></div>
        <div>CorpID/AppID：<asp:TextBox ID="tbCorpid" runat="server" /></div>
        <div>应用ID(AgentID)：<asp:TextBox ID="tbID" runat="server" /></div>
        <div>Account：<asp:TextBox ID="tbAccount" runat="server" /></div>
        <div>Secret：<asp:TextBox ID="tbSecret" runat="server" /></div>
        <div>Token：<asp:TextBox ID="tbToken" runat="server" /></div>
        <div>EncodingAESKey：<asp:TextBox ID="tbAesKey" runat="server" /></div>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="ml" runat="server" Title="生成微信免登录链接" OkButtonText="生成" HideOnOkClientClick="false" OnOkClick="MakeLink" Width="480">
    <ContentTemplate>
        <div>微信应用：<asp:DropDownList ID="ddlLink" runat="server" /></div>
        <div>系统链接：<asp:TextBox ID="tbLink" runat="server" Width="90%" /></div>
        <div id="divLink" runat="server" visible="false" class="bluebox"></div>
    </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="ar" runat="server" Title="关键词回复" OnOkClientClick="__doPostBack('btnReplies','save|'+($f('ar_title').innerHTML.indexOf('半匹配')==-1?'Strict':'Fuzzy'));return false;" Width="480">
    <ContentTemplate>
        <div>关键词：<asp:TextBox ID="tbKey" runat="server" /></div>
        <div>回复内容：<asp:TextBox ID="tbReply" runat="server" TextMode="MultiLine" Rows="5" Width="98%" /></div>
    </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
