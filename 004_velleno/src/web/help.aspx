<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.help" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="help">
<head runat="server">
    <title>帮助</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <%-- 全屏: the help opened again in a window of its own (fullWindow=true), which takes the whole screen --%>
    <script type="text/javascript">function MaximizeWindow() { window.moveTo(0, 0); window.resizeTo(screen.availWidth, screen.availHeight); }</script>
    <style type="text/css" id="css" runat="server"></style>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" OnAsyncPostBackError="AsyncError" />
    <div class="helpHead">
        <h1 id="helpTitle" runat="server"></h1>
        <input type="text" id="tbKey" runat="server" onkeydown="if(event.keyCode==13){location.href='help.aspx?key='+encodeURIComponent(this.value);return false;}" />
        <button type="button" id="aHome" runat="server" onclick="location.href='help.aspx';">帮助首页</button>
        <button type="button" id="fullWindow" runat="server">全屏</button>
    </div>
    <div id="resultNav" runat="server" visible="false"></div>
    <asp:UpdatePanel ID="up1" runat="server">
    <ContentTemplate>
        <p id="pPopHelp" runat="server">
            <asp:LinkButton ID="switchPopHelp" runat="server" OnClick="SwitchPopHelp" />
            <asp:LinkButton ID="resetPopHelp" runat="server" OnClick="ResetPopHelp">重置弹出式帮助</asp:LinkButton>
        </p>
    </ContentTemplate>
    </asp:UpdatePanel>
    <div id="mainDiv" runat="server">
        <asp:Panel ID="index" runat="server" Visible="false"><a id="sysAbout" runat="server" href="admin.aspx">填写系统简介</a><div id="briefing" runat="server"></div><dl><dt>入门</dt><dd id="ddGuide" runat="server"><a id="guide" runat="server" href="guide.aspx">向导</a> <a id="about" runat="server" href="adminHome.aspx">关于本系统</a></dd><dt id="dtRelated" runat="server">相关链接</dt><dd id="ddRelated" runat="server"><a href="help.aspx?subject=faq">常见问题解答</a> <a href="help.aspx?subject=three">三分钟入门</a></dd></dl></asp:Panel>
        <asp:Panel ID="indexNav" runat="server" Visible="false"><asp:HyperLink ID="HyperLink4" runat="server" /><asp:HyperLink ID="HyperLink5" runat="server" /><asp:HyperLink ID="HyperLink17" runat="server" /><asp:HyperLink ID="HyperLink19" runat="server" /><asp:HyperLink ID="HyperLink26" runat="server" /><asp:HyperLink ID="HyperLink27" runat="server" /></asp:Panel>
        <asp:Panel ID="HomeLayout" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="admin" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="eshopsetting" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="views" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="maint" runat="server" Visible="false"><div id="sqlRestore1" runat="server"></div><div id="sqlRestore2" runat="server"></div><div id="sqlRestore3" runat="server"></div></asp:Panel>
        <asp:Panel ID="power" runat="server" Visible="false"><span id="aboutInfoPower" runat="server"></span><span id="aboutSmsPower" runat="server"></span><span id="aboutMsgPower" runat="server"></span><dt id="dtFlowPower" runat="server"></dt><dd id="ddFlowPower" runat="server"></dd><dt id="dtDirPower" runat="server"></dt><dd id="ddDirPower" runat="server"></dd></asp:Panel>
        <asp:Panel ID="users" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="roles" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="advsearch" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="searchLayout" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="search" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="searchLayoutManage" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="filters" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="datahome" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="chart" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="cart" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="DesignProtect" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="weixin" runat="server" Visible="false"><p>在微信后台设置回调地址为本系统的 weixin.aspx<span id="wxUrl" runat="server"></span>。</p><p>企业微信应用的回调地址同上<span id="wxUrl2" runat="server"></span>。</p></asp:Panel>
        <asp:Panel ID="feishu" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="hotline" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="detaillayout" runat="server" Visible="false"><div id="tableLayout" runat="server"></div><div id="freeLayout" runat="server"></div></asp:Panel>
        <asp:Panel ID="cssclass" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="dir" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="edit" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="rows" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="editlayout" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="orderadmin" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="myorder" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="transfer" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="templet" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="detailLayoutManage" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="editLayoutManage" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="tableLayoutManage" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="chartManage" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="reportManage" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="templetAttrs" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="generator" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="customopera" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="templets" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="dataadmin" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="table" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="report" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="unionquery" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="thumb" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="detail" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="jsplugin" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="cssplugin" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="summary" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="editor" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="fastfilter" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="infoEdit" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="CondFormat" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="carryover" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="sidebar" runat="server" Visible="false"><div id="_selectLayout" runat="server"></div><div id="_manageLayout" runat="server"></div></asp:Panel>
        <asp:Panel ID="selectUser" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="EditScan" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="RowsScan" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="FindTemplet" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="moreSetting" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="masterSlave" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="autoBackup" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="flow" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="preview" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="manualUpdate" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="plan" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="manualBakRes" runat="server" Visible="false"><div id="accBak" runat="server"></div><div id="sqlBak" runat="server"></div><div id="accRes" runat="server"></div><div id="sqlRes" runat="server"></div></asp:Panel>
        <asp:Panel ID="templatedExport" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="capture" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="faq" runat="server" Visible="false"><p>在局域网中可以这样访问本系统：</p><ul id="urls" runat="server"></ul><p>若其他电脑无法访问，可在服务器上执行以下命令开放端口：</p><pre id="cmdtext" runat="server"></pre><p>在其他网页中嵌入本系统：</p><pre id="iframecode" runat="server"></pre><p>系统的初始密码：<asp:Literal ID="lInitPwd" runat="server" /></p><span id="iif" runat="server"></span><span id="casewhen" runat="server"></span><span id="nullif" runat="server"></span><span id="gsSql" runat="server"></span><span id="gsAcc" runat="server"></span><span id="btnAcc" runat="server"></span><span id="cmtAcc" runat="server"></span><span id="btnSql" runat="server"></span><span id="cmtSql" runat="server"></span><span id="queryForAccess" runat="server"></span></asp:Panel>
        <asp:Panel ID="access" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="sqlserver" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="batchUser" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="iconfont" runat="server" Visible="false"></asp:Panel>
        <asp:Panel ID="autologin" runat="server" Visible="false"><p>自动登录链接示例：</p><pre id="autourl" runat="server"></pre></asp:Panel>
        <asp:Panel ID="api" runat="server" Visible="false"><p>错误代码：</p><ul id="errcodes" runat="server"></ul></asp:Panel>
        <asp:Panel ID="three" runat="server" Visible="false"></asp:Panel>
    </div>
    </form>
</body>
</html>
