<%@ Page Language="C#" AutoEventWireup="true" CodeFile="detailLayout.cs" Inherits="velleno.web.detailLayout" EnableViewStateMac="false" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="cc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="detailLayout">
<head runat="server">
    <title></title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" />
    <script src="js/comm.js" type="text/ecmascript"></script>
    <script src="ckeditor/ckeditor.js" type="text/javascript"></script>
    <script src="js/detailLayout.js" type="text/ecmascript"></script>
   </head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="sm" runat="server">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <div id="pageTitle" runat="server" class="pageTitle"></div>
        <div id="mode">排版方式：<asp:RadioButtonList ID="rblMode" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal">
                <asp:ListItem Value="Table">表格&nbsp;&nbsp;</asp:ListItem>
                <asp:ListItem Value="Custom">自由排版</asp:ListItem>
            </asp:RadioButtonList></div>
        <div id="divHtml" runat="server">
            <asp:UpdatePanel ID="upEditor" runat="server" ChildrenAsTriggers="false" UpdateMode="Conditional" OnPreRender="MakeEditor">
                <ContentTemplate>
            <asp:TextBox ID="ckHtml" runat="server" Height="300px" Width="100%" CssClass="ck" TextMode="MultiLine"></asp:TextBox>
            <div class="right hide"><asp:LinkButton ID="lbInitByTable" runat="server" ToolTip="把表格模式排版的样式作为自由排版时的初始样式" OnClientClick="return confirm('该操作将会清除编辑器中现有内容，并初始化为表格排版的版面样式。是否继续？');" Text="用表格式版面初始化编辑器" OnClick="InitEditorByTableLayout"></asp:LinkButton></div>
            </ContentTemplate>
            </asp:UpdatePanel>
            <table style="margin-top:10px"><tr><td class="fieldset">
                <fieldset><legend>查询定义</legend>
                    <asp:UpdatePanel ID="upq" runat="server" RenderMode="Block" UpdateMode="Conditional">
                        <ContentTemplate>
                            <ul id="ulQuerys" runat="server"></ul>
                            <div id="divAdd" runat="server"><asp:LinkButton ID="lbAddQuery" runat="server" Text="添加查询定义…" OnClick="ShowQuery"></asp:LinkButton></div>
                            <asp:Button ID="btnDel" runat="server" CssClass="hide" OnClick="DelQuery" />
                        </ContentTemplate>
                    </asp:UpdatePanel>
                </fieldset>            
            </td><td style="width:2%"></td><td class="fieldset">
                <fieldset><legend>代码速查：<asp:DropDownList ID="ddlTemplets" runat="server" AutoPostBack="true" OnSelectedIndexChanged="TempletChanged"></asp:DropDownList></legend>
                    <asp:UpdatePanel ID="up" runat="server" RenderMode="Block" UpdateMode="Conditional">
                        <ContentTemplate>
                            字段：<asp:DropDownList ID="ddlHtml" runat="server" Width="132px"></asp:DropDownList>：<input id="fieldTag" type="text" class="tag" readonly="true" onmouseover="$(this).select();" /><br />
                            变量：<asp:DropDownList ID="ddlVars" runat="server" Width="132px"></asp:DropDownList>：<input id="varTag" type="text" class="tag" readonly="true" onmouseover="$(this).select();" />
                        </ContentTemplate>
                        <Triggers>
                            <asp:AsyncPostBackTrigger ControlID="ddlTemplets" EventName="SelectedIndexChanged" />
                        </Triggers>
                    </asp:UpdatePanel>            
                </fieldset>
            </td></tr></table>
        </div>
        <table id="tabLayout" runat="server" cellpadding="0" cellspacing="2">
            <tr>
                <td id="zone0" runat="server" class="zone" style="width:49%">
            <table cellpadding="0" cellspacing="0"><tr><td class="caption"><div class="shell"><div class="drag">--->|</div>A 区</div></td></tr></table>
        </td>
                <td id="zone1" runat="server" class="zone" style="width:50%">
            <table cellpadding="0" cellspacing="0"><tr><td class="caption"><div class="shell"><div class="drag">--->|</div>B 区</div></td></tr></table>
        </td>
            </tr>
            <tr>
                <td id="zone2" runat="server" colspan="2" class="zone">
            <table cellpadding="0" cellspacing="0"><tr><td class="caption"><div class="shell"><div class="drag">--->|</div>C 区</div></td></tr></table>
        </td>
            </tr>
        </table>
        <div id="prompt_table" runat="server" class="prompt">提示：拖动字段名称调整字段位置；拖动“--->|”标记调整列宽度。</div>
        <uc1:pop ID="pop" runat="server" Title="查询设置" Width="460" HideOnOkClientClick="false" OnOkClick="SaveQuery">
            <ContentTemplate>
            <asp:UpdatePanel ID="upQuery" runat="server" RenderMode="Inline" ChildrenAsTriggers="true" UpdateMode="Conditional">
                <ContentTemplate>
            <div>引用标记：<asp:DropDownList ID="ddlVarName" runat="server"></asp:DropDownList>　名称：<asp:TextBox ID="qName" runat="server" Width="270px"></asp:TextBox></div>
            <fieldset style="margin:2px 0"><legend>查询对象：<asp:DropDownList ID="ddlQueryTemplets" runat="server" AutoPostBack="true" OnSelectedIndexChanged="InitByTemplet"></asp:DropDownList></legend>
            <div id="queryCond" runat="server">
            <asp:CheckBox ID="cbCond1" runat="server" Text="过滤器：" /><asp:DropDownList ID="ddlFilters" runat="server"></asp:DropDownList>
            <asp:HyperLink ID="hlAddFilter" runat="server" Text="添加过滤器"></asp:HyperLink>
            <div id="d1" runat="server"><asp:RadioButtonList ID="rbl1" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                    <asp:ListItem Value="And" Selected="True">并且</asp:ListItem>
                    <asp:ListItem Value="Or">或者</asp:ListItem>
                </asp:RadioButtonList><br />
            <asp:CheckBox ID="cbCond2" runat="server" Checked="true" /><asp:DropDownList ID="ddlSourceFields" runat="server"></asp:DropDownList>
                <asp:DropDownList ID="ddlCondOperators" runat="server" Width="52px"></asp:DropDownList>
                当前<asp:DropDownList ID="ddlTargetFields" runat="server"></asp:DropDownList>
            <a id="add1" runat="server" href="#" onclick="return addCond();">增加条件</a> 
            </div>
            <div id="d2" runat="server"><asp:RadioButtonList ID="rbl2" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                    <asp:ListItem Value="And" Selected="True">并且</asp:ListItem>
                    <asp:ListItem Value="Or">或者</asp:ListItem>
                </asp:RadioButtonList><br />
            <asp:CheckBox ID="cbCond3" runat="server" /><asp:DropDownList ID="ddlSourceFields3" runat="server"></asp:DropDownList>
                <asp:DropDownList ID="ddlCondOperators3" runat="server" Width="52px"></asp:DropDownList>
                当前<asp:DropDownList ID="ddlTargetFields3" runat="server"></asp:DropDownList>
            <a id="add2" runat="server" href="#" onclick="return addCond();">增加条件</a> 
            </div>
            <div id="d3" runat="server"><asp:RadioButtonList ID="rbl3" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                    <asp:ListItem Value="And" Selected="True">并且</asp:ListItem>
                    <asp:ListItem Value="Or">或者</asp:ListItem>
                </asp:RadioButtonList><br />
            <asp:CheckBox ID="cbCond4" runat="server" /><asp:DropDownList ID="ddlSourceFields4" runat="server"></asp:DropDownList>
                <asp:DropDownList ID="ddlCondOperators4" runat="server" Width="52px"></asp:DropDownList>
                当前<asp:DropDownList ID="ddlTargetFields4" runat="server"></asp:DropDownList></div>
            </div>
            <div id="msg" runat="server" class="footBtnArea gray">请选择要查询的对象！</div>
            </fieldset>
            <div class="bold" id="divSort" runat="server">排序方法：<asp:DropDownList ID="ddlResultSortFields" runat="server"></asp:DropDownList><asp:DropDownList ID="ddlSortDirection" runat="server">
                    <asp:ListItem Value="Ascending" Selected="True">从小到大</asp:ListItem>
                    <asp:ListItem Value="Descending">从大到小</asp:ListItem>
                </asp:DropDownList>
            </div>
            </ContentTemplate>
            </asp:UpdatePanel>
        </ContentTemplate>
        </uc1:pop>
        <div class="footBtnArea">
            <input type="button" id="saveLayout" runat="server" accesskey="L" title="保存排版结果&#13;快捷键：Alt+L" value="确定" onclick="return setLayout();" class="btn" onserverclick="SaveHtmlTemplet" />
            <input type="button" accesskey="B" onclick="history.go(-1);" value="返回" class="btn" />
            <input type="button" value="帮助" accesskey="H" onclick="return showHelp();" class="btn" />
        </div>
        <asp:Image ID="loading" runat="server" ImageUrl="images/loading.gif" />
        <cc1:AlwaysVisibleControlExtender ID="avce" runat="server" TargetControlID="loading" HorizontalSide="Center" VerticalSide="Middle">
        </cc1:AlwaysVisibleControlExtender>
    </form>
</body>
</html>
