<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.sidebar" EnableViewStateMac="true" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="sidebar">
<head runat="server">
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/datepicker/WdatePicker.js" type="text/javascript"></script>
    <script src="js/jquery-ui.js" type="text/javascript"></script>
    <script src="js/jquery.ztree.js" type="text/javascript"></script>
    <link href="js/zTreeStyle/zTreeStyle.css" type="text/css" rel="stylesheet" />
    <script src="js/sidebar.js" type="text/javascript"></script>
    <base target="mainFrame" />
</head>
<body id="body" runat="server">
    <form id="form1" runat="server" target="_self">
    <asp:ScriptManager ID="sm" runat="server" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <div id="uinfo" runat="server" class="uinfo">
        <a id="aLogin" runat="server" href="m_login.aspx" target="_top">登录</a>
        <a id="aProfile" runat="server" href="reg.aspx?mode=update">个人资料</a>
        <a id="aLogout" runat="server" href="#" onclick="return logout();">退出</a>
    </div>

    <asp:UpdatePanel ID="main" runat="server" UpdateMode="Conditional" ChildrenAsTriggers="false">
    <ContentTemplate>
    <b id="b1" runat="server" class="area" visible="false"></b>
    <div id="inMain" runat="server" class="blocks">
        <asp:UpdatePanel ID="Starts" runat="server" UpdateMode="Conditional">
        <ContentTemplate>
            <div class="item" title="开始">
                <ul class="starts">
                    <li id="liAdd" runat="server"><a href="#" onclick="return showAdd();">添加数据</a></li>
                    <li id="liFav" runat="server"><a href="#" onclick="return showFav();">收藏夹</a></li>
                    <li id="liSc" runat="server"><a href="#" onclick="return showShortcut();">快捷方式</a></li>
                    <li><span id="spanAdd" runat="server"></span></li>
                    <li id="templets" runat="server"><a href="templets.aspx">设计模板</a></li>
                    <li id="addInfo" runat="server"><a href="infoEdit.aspx">发布信息</a></li>
                    <li id="liInfo" runat="server"><a href="infoList.aspx">信息中心</a></li>
                    <li id="liSend" runat="server">
                        <span id="spanMsg" runat="server"><a href="send.aspx">消息</a></span>
                        <span id="spanMail" runat="server"><a href="mail.aspx">邮件</a></span>
                        <span id="spanSms" runat="server"><a href="sms.aspx">短信</a></span>
                        <span id="spanWx" runat="server"><a href="send.aspx?to=weixin">微信</a></span>
                    </li>
                    <li id="lastData" runat="server"><a href="#" onclick="return showViews();">最近浏览</a></li>
                    <li id="myTools" runat="server"><a href="tools.aspx">我的工具</a></li>
                </ul>
                <div id="add" runat="server" class="sub"><asp:TreeView ID="d1" runat="server" /><div id="msg1" runat="server" class="msg"></div></div>
                <div class="sub"><asp:TreeView ID="d2" runat="server" /><div id="msg2" runat="server" class="msg"></div></div>
                <div class="sub"><asp:TreeView ID="d3" runat="server" /><div id="msg3" runat="server" class="msg"></div></div>
                <div id="fav" runat="server" class="sub"><div id="divFavs" runat="server"></div><div id="msg4" runat="server" class="msg"></div></div>
                <div id="shortcut" runat="server" class="sub"><div id="divShortcuts" runat="server"></div><div id="msg5" runat="server" class="msg"></div></div>
            </div>
        </ContentTemplate>
        </asp:UpdatePanel>
        <div id="Views" runat="server" class="item" title="最近浏览"></div>
        <div id="Online" runat="server" class="item" title="在线用户"></div>
        <div id="InfoTree" runat="server" class="item" title="信息分类"><ul id="ulInfoTree" runat="server" class="ztree"></ul></div>
        <div id="MsgCenter" runat="server" class="item" title="消息中心"><a href="msgs.aspx">收件箱</a> <span id="sendMsg" runat="server"><a href="send.aspx">发消息</a></span></div>
        <div id="Worktable" runat="server" class="item" title="工作台"><a href="trans.aspx">我的任务</a></div>
        <asp:UpdatePanel ID="Dirs" runat="server" UpdateMode="Conditional">
        <ContentTemplate>
            <div class="item" title="目录"><asp:TreeView ID="d" runat="server"><Nodes><asp:TreeNode Text="根目录" Value="0" NavigateUrl="dir.aspx?id=0" Expanded="true" /></Nodes></asp:TreeView></div>
        </ContentTemplate>
        </asp:UpdatePanel>
        <div id="CurrentInfo" runat="server" class="item" title="当前信息"></div>
    </div>
    <div id="muViews" runat="server" class="views"></div>
    <asp:UpdatePanel ID="btns" runat="server" UpdateMode="Conditional" Visible="false">
    <ContentTemplate>
        <div class="btns">
            <input type="button" class="btn" value="添加版块" onclick="return ShowPop('addb_popup',true);" />
            <input type="button" id="btnSave" runat="server" class="btn" value="保存" onserverclick="SaveLayout" />
            <input type="button" id="btnSaveas" runat="server" class="btn" value="另存为" onserverclick="SaveLayout" />
            <input type="button" id="btnSelect" runat="server" class="btn" value="选择版式" onserverclick="SelectLayout" />
            <input type="button" id="btnManage" runat="server" class="btn" value="管理版式" onserverclick="toManage" />
        </div>
    </ContentTemplate>
    </asp:UpdatePanel>
    <input type="button" id="btnExe" runat="server" class="hide" onserverclick="ExecAction" />
    <input type="button" id="btnOperaBlock" runat="server" class="hide" onserverclick="OperaBlock" />
    </ContentTemplate>
    </asp:UpdatePanel>

    <div id="other" runat="server" class="other" visible="false">
        <b id="b2" runat="server" class="area"></b>
        <div id="inOther" runat="server" class="blocks"></div>
        <asp:UpdatePanel ID="newBlks" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
    </div>

    <uc1:pop ID="addb" runat="server" Title="添加版块" ShowOkButton="false" Visible="false">
    <ContentTemplate>
        <asp:LinkButton runat="server" Text="自定义版块" OnClick="toAddBlock" />
        <asp:LinkButton runat="server" Text="树形版块" OnClick="toAddTreeBlock" />
        <a href="#" onclick="return ShowPop('asb_popup',true);">搜索版块</a>
        <a href="#" onclick="return ShowPop('cld_popup',true);">数据日历</a>
        <a href="#" onclick="return ShowPop('dnb_popup',true);">数据树</a>
        <a href="#" onclick="return ShowPop('im_popup',true);">导入版块</a>
    </ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="ab" runat="server" Title="添加版块" Width="560" HideOnOkClientClick="false" OnOkClick="SaveBlock" Visible="false">
    <ContentTemplate>
        标题：<asp:TextBox ID="tbTitle" runat="server" Width="300px"></asp:TextBox><br />
        内容：<asp:TextBox ID="htmlContent" runat="server" TextMode="MultiLine" Rows="10" Width="520px"></asp:TextBox>
        <input type="button" id="btnHelper" runat="server" class="btn" value="编辑器" />
    </ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="atb" runat="server" Title="添加树形版块" HideOnOkClientClick="false" OnOkClick="SaveTreeBlock" Visible="false">
    <ContentTemplate>
        标题：<asp:TextBox ID="tbNewTitle" runat="server" Width="300px"></asp:TextBox>
        <ul id="ulTree" runat="server" class="ztree"></ul>
    </ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="addNode" runat="server" Title="添加节点" Visible="false">
    <ContentTemplate>
        名称：<input type="text" id="nodeText" />　链接：<input type="text" id="nodeUrl" />
    </ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="manage" runat="server" Title="管理版式" ShowOkButton="false" Width="520" Visible="false">
    <ContentTemplate>
        <table class="layouts"><asp:PlaceHolder ID="phLayouts" runat="server"></asp:PlaceHolder></table>
        <div id="dftrules" runat="server">默认版式规则：<ol id="olRules" runat="server"></ol><a id="aAddRule" runat="server" href="#" onserverclick="ToAddRule">添加规则</a></div>
        <asp:CheckBox ID="cbDisChange" runat="server" Text="禁止用户自定义左侧栏" onclick="opera('SwitchChange');" />
        <asp:Button ID="btnOpera" runat="server" CssClass="hide" OnClick="OperaLayout" />
    </ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="rule" runat="server" Title="默认版式规则" HideOnOkClientClick="false" OnOkClick="SaveRule" Visible="false">
    <ContentTemplate>
        版式：<asp:DropDownList ID="ddlAll" runat="server"></asp:DropDownList><br />
        <asp:CheckBox ID="cbRoles" runat="server" Text="角色" /><asp:TextBox ID="tbRoles" runat="server"></asp:TextBox><br />
        <asp:RadioButtonList ID="rblOpera" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
            <asp:ListItem Value="And" Text="且" />
            <asp:ListItem Value="Or" Text="或" Selected="True" />
        </asp:RadioButtonList><br />
        <asp:CheckBox ID="cbDevice" runat="server" Text="设备" />
        <asp:DropDownList ID="ddlDevice" runat="server">
            <asp:ListItem Value="Mobile" Text="移动设备" />
            <asp:ListItem Value="PC" Text="电脑" />
        </asp:DropDownList>
    </ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="src" runat="server" Title="选择版式" HideOnOkClientClick="false" OnOkClick="SetLayoutSource" Visible="false">
    <ContentTemplate>
        <asp:RadioButton ID="rbMy" runat="server" GroupName="src" Text="我的版式" /><br />
        <asp:RadioButton ID="rbDefault" runat="server" GroupName="src" Text="默认版式" /><br />
        <asp:RadioButton ID="rbRole" runat="server" GroupName="src" Text="指定版式" /><asp:DropDownList ID="ddlUsable" runat="server"></asp:DropDownList>
    </ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="asb" runat="server" Title="添加搜索版块" HideOnOkClientClick="false" OnOkClick="AddSearchBlock" Visible="false">
    <ContentTemplate>
        标题：<asp:TextBox ID="asbTitle" runat="server"></asp:TextBox><br />
        数据：<asp:DropDownList ID="ddlts" runat="server" AutoPostBack="true" OnSelectedIndexChanged="FillSearchLayouts"></asp:DropDownList><br />
        版式：<asp:DropDownList ID="sls" runat="server"></asp:DropDownList>
    </ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="cld" runat="server" Title="添加数据日历" Width="420" HideOnOkClientClick="false" OnOkClick="AddCldBlock" Visible="false">
    <ContentTemplate>
        <div id="cldBlock" runat="server">
            标题：<asp:TextBox ID="cldTitle" runat="server"></asp:TextBox><br />
            数据：<asp:DropDownList ID="ddlCldts" runat="server" AutoPostBack="true" OnSelectedIndexChanged="CldBindChanged"></asp:DropDownList>
            <asp:DropDownList ID="cldFilter" runat="server"></asp:DropDownList><br />
            日期：<asp:DropDownList ID="ddlDate" runat="server"></asp:DropDownList><br />
            展现：<asp:DropDownList ID="ddlText" runat="server"></asp:DropDownList>
            <asp:DropDownList ID="ddlFun" runat="server">
                <asp:ListItem Value="" Text="-不统计-" />
                <asp:ListItem Value="sum" Text="合计" />
                <asp:ListItem Value="count" Text="计数" />
                <asp:ListItem Value="avg" Text="平均" />
                <asp:ListItem Value="max" Text="最大" />
                <asp:ListItem Value="min" Text="最小" />
            </asp:DropDownList>
            <asp:CheckBox ID="cbShowData" runat="server" Text="显示数据" /><br />
            主题：<asp:DropDownList ID="ddlTheme" runat="server"><asp:ListItem Value="" Text="默认" /></asp:DropDownList><br />
            初始日期：<asp:TextBox ID="tbBaseTime" runat="server"></asp:TextBox><br />
            视图：<asp:DropDownList ID="ddlCldView" runat="server">
                <asp:ListItem Value="Month" Text="月" />
                <asp:ListItem Value="Day" Text="日" />
                <asp:ListItem Value="Year" Text="年" />
            </asp:DropDownList>
        </div>
    </ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="dnb" runat="server" Title="添加数据树" HideOnOkClientClick="false" OnOkClick="AddDataTreeBlock" Visible="false">
    <ContentTemplate>
        标题：<asp:TextBox ID="treeTitle" runat="server"></asp:TextBox><br />
        数据：<asp:DropDownList ID="ddlTreeSrc" runat="server" AutoPostBack="true" OnSelectedIndexChanged="FillTreeFilter"></asp:DropDownList><br />
        过滤：<asp:DropDownList ID="ddlTreeFilter" runat="server"></asp:DropDownList>
        报表：<asp:DropDownList ID="ddlReport" runat="server"></asp:DropDownList><br />
        展开：<asp:DropDownList ID="ddlDeep" runat="server">
            <asp:ListItem Value="1" Text="1层" Selected="True" />
            <asp:ListItem Value="2" Text="2层" />
            <asp:ListItem Value="3" Text="3层" />
        </asp:DropDownList><br />
        视图：<asp:DropDownList ID="ddlVs" runat="server" AutoPostBack="true" OnSelectedIndexChanged="FillVsLayouts">
            <asp:ListItem Value="Table" Text="表格" Selected="True" />
            <asp:ListItem Value="Detail" Text="详细" />
            <asp:ListItem Value="Chart" Text="图表" />
            <asp:ListItem Value="Report" Text="报表" />
        </asp:DropDownList>
        <asp:DropDownList ID="ddlVsLayouts" runat="server"></asp:DropDownList>
    </ContentTemplate>
    </uc1:pop>
    <uc1:pop ID="im" runat="server" Title="导入版块" HideOnOkClientClick="false" OnOkClick="ImportBlock" Visible="false">
    <ContentTemplate>
        版式：<asp:DropDownList ID="ddlBlks" runat="server" AutoPostBack="true" OnSelectedIndexChanged="FillBlks"></asp:DropDownList>
        <asp:CheckBoxList ID="cblBlks" runat="server"></asp:CheckBoxList>
        <div id="divMsg" runat="server"></div>
    </ContentTemplate>
    </uc1:pop>
    <div id="diy" runat="server" class="diy"><a href="sidebar.aspx?layout=" target="_self">自定义左侧栏</a></div>
    </form>
</body>
</html>
