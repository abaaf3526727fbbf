<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.detailLayout" ValidateRequest="false" EnableViewStateMac="false" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="detailLayout">
<head runat="server">
    <title>详细页版式</title>
    <script type="text/javascript" src="js/comm.js"></script>
    <script type="text/javascript" src="js/jquery-ui.js"></script>
    <script type="text/javascript" src="ckeditor/ckeditor.js"></script>
    <script type="text/javascript" src="js/detailLayout.js"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" EnablePageMethods="true" OnAsyncPostBackError="AsyncError">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <div class="pageTitle"><a id="pageTitle" runat="server"></a>
        版式：<asp:DropDownList ID="ddlLayouts" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlLayoutsChanged" />
        <a href="#" onclick="return ShowPop('add_popup');">新建版式</a> <a href="#" onclick="return ShowPop('manage_popup');">版式管理</a>
        <asp:Button ID="btnManage" runat="server" CssClass="hide" OnClick="OperaLayout" />
    </div>

    <asp:UpdatePanel ID="freeList" runat="server" UpdateMode="Conditional">
        <ContentTemplate>
        <table class="zones"><tr>
            <td id="zone0" runat="server" class="zone"></td>
            <td id="zone1" runat="server" class="zone"></td>
            <td id="zone2" runat="server" class="zone"></td>
            <td id="recycle" runat="server" class="recycle"></td>
        </tr></table>
        <input type="button" id="btnSaveTable" runat="server" class="btn" value="保存表格版式" onclick="if(!beforeSave())return;" onserverclick="SaveLayout" />
        </ContentTemplate>
    </asp:UpdatePanel>

    <asp:UpdatePanel ID="upEditor" runat="server" UpdateMode="Conditional" OnPreRender="MakeEditor">
        <ContentTemplate>
            <asp:TextBox ID="ckHtml" runat="server" TextMode="MultiLine" CssClass="ck" />
        </ContentTemplate>
    </asp:UpdatePanel>
    <script type="text/javascript">InitEditor();</script>
    <input type="button" id="saveLayout" runat="server" class="btn" value="保存版式" onserverclick="SaveLayout" />

    <div id="tools">
        <asp:UpdatePanel ID="up" runat="server" UpdateMode="Conditional">
            <ContentTemplate>
            模板：<asp:DropDownList ID="ddlTemplets" runat="server" AutoPostBack="true" OnSelectedIndexChanged="TempletChanged" />
            字段：<asp:DropDownList ID="ddlfs" runat="server" />
            </ContentTemplate>
        </asp:UpdatePanel>
        <asp:UpdatePanel ID="upq" runat="server" UpdateMode="Conditional">
            <ContentTemplate>
            关联查询：<ul id="ulQuerys" runat="server"></ul>
            <div id="divAdd" runat="server"><asp:LinkButton ID="lbAddQuery" runat="server" OnClick="ShowQuery">添加查询</asp:LinkButton></div>
            <asp:Button ID="btnDel" runat="server" CssClass="hide" OnClick="DelQuery" />
            </ContentTemplate>
        </asp:UpdatePanel>
    </div>

    <uc1:pop ID="pop" runat="server" Title="关联查询" OnOkClientClick="setRender();" OnOkClick="SaveQuery">
        <ContentTemplate>
        <asp:UpdatePanel ID="upQuery" runat="server" UpdateMode="Conditional" OnLoad="InitAutoWidth">
            <ContentTemplate>
            <div>名称：<asp:TextBox ID="qName" runat="server" /> 变量：<asp:DropDownList ID="ddlVarName" runat="server" /></div>
            <div>查询：<asp:DropDownList ID="ddlQueryTemplets" runat="server" AutoPostBack="true" OnSelectedIndexChanged="InitByTemplet" /></div>
            <div id="queryCond" runat="server">
                <div><asp:CheckBox ID="cbCond1" runat="server" Text="过滤器：" /><asp:DropDownList ID="ddlFilters" runat="server" /></div>
                <asp:RadioButtonList ID="rbl1" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><asp:ListItem Value="And" Selected="True">并且</asp:ListItem><asp:ListItem Value="Or">或者</asp:ListItem><asp:ListItem Value="AndAll">并且（整组）</asp:ListItem><asp:ListItem Value="OrAll">或者（整组）</asp:ListItem></asp:RadioButtonList>
                <div id="d1" runat="server"><asp:CheckBox ID="cbCond2" runat="server" /><asp:DropDownList ID="ddlSourceFields" runat="server" /><asp:DropDownList ID="ddlCondOperators" runat="server" /><asp:DropDownList ID="ddlTargetFields" runat="server" /> <a id="add1" runat="server" href="#" onclick="return addQueryCond(this);">+</a></div>
                <div id="d2" runat="server"><asp:RadioButtonList ID="rbl2" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><asp:ListItem Value="And" Selected="True">并且</asp:ListItem><asp:ListItem Value="Or">或者</asp:ListItem></asp:RadioButtonList>
                    <asp:CheckBox ID="cbCond3" runat="server" /><asp:DropDownList ID="ddlSourceFields3" runat="server" /><asp:DropDownList ID="ddlCondOperators3" runat="server" /><asp:DropDownList ID="ddlTargetFields3" runat="server" /> <a id="add2" runat="server" href="#" onclick="return addQueryCond(this);">+</a></div>
                <div id="d3" runat="server"><asp:RadioButtonList ID="rbl3" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><asp:ListItem Value="And" Selected="True">并且</asp:ListItem><asp:ListItem Value="Or">或者</asp:ListItem></asp:RadioButtonList>
                    <asp:CheckBox ID="cbCond4" runat="server" /><asp:DropDownList ID="ddlSourceFields4" runat="server" /><asp:DropDownList ID="ddlCondOperators4" runat="server" /><asp:DropDownList ID="ddlTargetFields4" runat="server" /> <a id="add3" runat="server" href="#" onclick="return addQueryCond(this);">+</a></div>
                <div id="d4" runat="server"><asp:RadioButtonList ID="rbl4" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><asp:ListItem Value="And" Selected="True">并且</asp:ListItem><asp:ListItem Value="Or">或者</asp:ListItem></asp:RadioButtonList>
                    <asp:CheckBox ID="cbCond5" runat="server" /><asp:DropDownList ID="ddlSourceFields5" runat="server" /><asp:DropDownList ID="ddlCondOperators5" runat="server" /><asp:DropDownList ID="ddlTargetFields5" runat="server" /></div>
            </div>
            <div id="msg" runat="server"></div>
            <div>排序：<asp:DropDownList ID="ddlResultSortFields" runat="server" /><asp:DropDownList ID="ddlSortDirection" runat="server"><asp:ListItem Value="Ascending">升序</asp:ListItem><asp:ListItem Value="Descending">降序</asp:ListItem></asp:DropDownList></div>
            <div id="divOptions" runat="server">显示为：<a id="aRender" runat="server" href="#">列表</a> 报表：<asp:DropDownList ID="ddlReports" runat="server" /> 图表：<asp:DropDownList ID="ddlCharts" runat="server" /></div>
            </ContentTemplate>
        </asp:UpdatePanel>
        </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="add" runat="server" Title="新建版式" OnOkClick="AddNewLayout">
        <ContentTemplate>
            <div>名称：<asp:TextBox ID="tbName" runat="server" /></div>
            <div>来源：<asp:DropDownList ID="ddlFrom" runat="server" /></div>
            <div>页面宽度：<asp:DropDownList ID="ddlPageWidth" runat="server"><asp:ListItem Value="">自动</asp:ListItem><asp:ListItem Value="800px">800px</asp:ListItem><asp:ListItem Value="1000px">1000px</asp:ListItem><asp:ListItem Value="1200px">1200px</asp:ListItem></asp:DropDownList></div>
        </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="manage" runat="server" Title="版式管理" ShowOkButton="false">
        <ContentTemplate>
            <table class="layouts"><asp:PlaceHolder ID="phLayouts" runat="server" /></table>
            <div>默认版式规则：<ol id="olRules" runat="server"></ol><a id="aAddRule" runat="server" href="#" onserverclick="ToAddRule">添加规则</a></div>
            <asp:CheckBox ID="cbDisChange" runat="server" Text="禁止用户切换版式" onclick="opera('SwitchChange');" />
        </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="rule" runat="server" Title="默认版式规则" OnOkClick="SaveRule">
        <ContentTemplate>
            <div><asp:CheckBox ID="cbFilter" runat="server" Text="记录符合条件" /></div>
            <asp:RadioButtonList ID="rblOpera" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><asp:ListItem Value="Or" Selected="True">或者</asp:ListItem><asp:ListItem Value="And">并且</asp:ListItem></asp:RadioButtonList>
            <div><asp:CheckBox ID="cbRoles" runat="server" Text="角色：" /><asp:TextBox ID="tbRoles" runat="server" Width="240px" /></div>
            <asp:RadioButtonList ID="rblOpera2" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><asp:ListItem Value="Or" Selected="True">或者</asp:ListItem><asp:ListItem Value="And">并且</asp:ListItem></asp:RadioButtonList>
            <div><asp:CheckBox ID="cbDevice" runat="server" Text="设备：" /><asp:DropDownList ID="ddlDevice" runat="server"><asp:ListItem Value="PC" Text="电脑" /><asp:ListItem Value="Mobile" Text="手机" /></asp:DropDownList></div>
            <div>使用版式：<asp:DropDownList ID="ddlAll" runat="server" /></div>
        </ContentTemplate>
    </uc1:pop>

    <div id="divFields" runat="server">
        <asp:UpdatePanel ID="fs" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
        <input type="button" id="btnOk" runat="server" class="btn" value="确定" />
        <input type="button" id="btnCancel" runat="server" class="btn" value="取消" />
    </div>
    </form>
</body>
</html>
