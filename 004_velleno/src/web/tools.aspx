<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.toolsPage" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>小工具</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/tools.js" type="text/javascript"></script>
</head>
<body id="pageBody" runat="server">
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" />
    <div id="tools" runat="server">
    <div id="header" runat="server" class="pageTitle">小工具</div>
    <div id="btns" runat="server" class="footBtnArea">
        <input type="button" class="btn" value="生成二维码" onclick="ShowPop('qr_popup',true);" />
        <input type="button" class="btn" value="加密解密" onclick="$f('jjm').style.display='block';" />
        <input type="button" id="btnUrlcode" runat="server" class="btn" value="网址转义" onclick="$f('urltool').style.display='block';" />
    </div>

    <div id="jjm" runat="server" class="box">
        内容：<asp:TextBox ID="tbCon" runat="server" TextMode="MultiLine" Rows="4" Width="98%" /><br />
        密码：<asp:TextBox ID="tbPwd" runat="server" TextMode="Password" />
        <asp:Button ID="btnEn" runat="server" Text="加密" CssClass="btn" OnClick="Encrypt" />
        <asp:Button ID="btnDe" runat="server" Text="解密" CssClass="btn" OnClick="Encrypt" /><br />
        结果：<textarea id="result" runat="server" rows="4" style="width:98%"></textarea>
    </div>

    <div id="urltool" runat="server" class="box">
        网址：<asp:TextBox ID="tbUrl" runat="server" Width="80%" />
        <asp:Button ID="btnUrlEn" runat="server" Text="转义" CssClass="btn" OnClick="EnUrl" />
        <asp:Button ID="btnUrlDe" runat="server" Text="反转义" CssClass="btn" OnClick="EnUrl" /><br />
        结果：<textarea id="urlResult" runat="server" rows="3" style="width:98%"></textarea>
    </div>

    <div id="editor" runat="server" class="box"></div>

    <div id="scanVideo" runat="server" visible="false" class="scan"><video id="video" autoplay="autoplay" playsinline="playsinline"></video></div>

    <div id="urlQuery" runat="server" visible="false">
        <asp:UpdatePanel ID="upQuery" runat="server" UpdateMode="Conditional" OnPreRender="UrlQueryUpdated">
        <ContentTemplate>
        <div>
            <asp:DropDownList ID="ddlPage" runat="server">
                <asp:ListItem Value="infoList.aspx">信息中心</asp:ListItem>
                <asp:ListItem Value="infoEdit.aspx">发布信息</asp:ListItem>
                <asp:ListItem Value="dataHome.aspx">数据中心</asp:ListItem>
                <asp:ListItem Value="templets.aspx">模板设计</asp:ListItem>
                <asp:ListItem Value="trans.aspx">工作事务</asp:ListItem>
                <asp:ListItem Value="msg.aspx">消息</asp:ListItem>
                <asp:ListItem Value="search.aspx">搜索</asp:ListItem>
                <asp:ListItem Value="favorites.aspx">收藏夹</asp:ListItem>
                <asp:ListItem Value="admin.aspx">系统管理</asp:ListItem>
            </asp:DropDownList>
            <a id="selectDir" runat="server" href="#" onserverclick="DirChanged"></a>
        </div>
        <div>
            <asp:DropDownList ID="ddlTypes" runat="server" AutoPostBack="true" OnSelectedIndexChanged="FillLayouts">
                <asp:ListItem Value="Table">浏览</asp:ListItem>
                <asp:ListItem Value="Detail">查看记录</asp:ListItem>
                <asp:ListItem Value="Chart">图表</asp:ListItem>
                <asp:ListItem Value="Report">报表</asp:ListItem>
                <asp:ListItem Value="Add">添加记录</asp:ListItem>
                <asp:ListItem Value="Search">查询</asp:ListItem>
                <asp:ListItem Value="Start">发起流程</asp:ListItem>
                <asp:ListItem Value="Scan">扫码</asp:ListItem>
            </asp:DropDownList>
            <asp:DropDownList ID="ddlBrowse" runat="server" AutoPostBack="true" OnSelectedIndexChanged="FillFilters" />
            <asp:DropDownList ID="ddlFilters" runat="server" Visible="false" />
            <asp:DropDownList ID="ddlAdd" runat="server" AutoPostBack="true" OnSelectedIndexChanged="FillLayouts" />
            <asp:DropDownList ID="ddlSearch" runat="server" AutoPostBack="true" OnSelectedIndexChanged="FillLayouts" />
            <asp:DropDownList ID="ddlStart" runat="server" />
            <asp:DropDownList ID="ddlScan" runat="server" AutoPostBack="true" OnSelectedIndexChanged="FillFields" />
            <asp:DropDownList ID="ddlScanFields" runat="server" />
            <asp:DropDownList ID="laysTable" runat="server" Visible="false" />
            <asp:DropDownList ID="laysDetail" runat="server" Visible="false" />
            <asp:DropDownList ID="laysChart" runat="server" Visible="false" />
            <asp:DropDownList ID="laysReport" runat="server" Visible="false" />
            <asp:DropDownList ID="laysEdit" runat="server" Visible="false" />
        </div>
        <div>
            快捷方式：<asp:DropDownList ID="ddlShortcut" runat="server" />
            收藏：<asp:DropDownList ID="ddlFav" runat="server" />
        </div>
        </ContentTemplate>
        </asp:UpdatePanel>
        <div id="innerUrl" runat="server">页面地址：<input type="text" id="url" style="width:90%" /></div>
        <div id="forHtml" runat="server">HTML 代码：<textarea id="html" rows="3" style="width:98%"></textarea></div>
        <div id="coderInfo" runat="server" class="note">可将页面地址或 HTML 代码复制到需要的地方。</div>
        <div class="footBtnArea"><input type="button" id="btnOk" runat="server" class="btn" value="确定" /></div>
    </div>
    </div>

    <uc1:pop ID="qr" runat="server" Title="生成二维码" OkButtonText="生成" OnOkClick="BuildQrcode">
    <ContentTemplate>
        内容：<asp:TextBox ID="tbQrcode" runat="server" TextMode="MultiLine" Rows="3" Width="98%" />
    </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
