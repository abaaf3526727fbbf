<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.advSearch" EnableEventValidation="false" EnableViewStateMac="true" ValidateRequest="false"%>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml" id="advSearch">
<head runat="server">
<title>高级搜索</title>
<meta http-equiv="X-UA-Compatible" content="IE=7" /> 
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/advSearch.js" type="text/javascript"></script>
</head>
<body id="htmlBody" runat="server">
    
    <form id="form1" runat="server">
        <asp:ScriptManager ID="sm" runat="server" EnablePageMethods="true">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <div id="divHeader" runat="server"><table class="header"><tr><td id="header" runat="server" class="pageTitle"></td><td align="right"><img src="images/help1.gif" alt="帮助" class="pointer" onclick="return showHelp();" /></td></tr></table></div>
                <ul class="cond">
					<li id="Cond1" runat="server">
						<asp:CheckBox ID="cb1" runat="server" Checked="true" />&nbsp;<asp:DropDownList ID="dplFileds1" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper1" runat="server"></asp:DropDownList><span id="s1">
						<asp:DropDownList ID="dplYN1" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_1" runat="server" CssClass="tb"></asp:TextBox><span
						id="span1" class="hide">～<asp:TextBox ID="tb2_1" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_1" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_1" runat="server" CssClass="hide">
						</asp:DropDownList>
						<a href="javascript:void(0)" onclick="return addCond();" id="addCond" runat="server">添加条件</a>
					</li>
					<li id="Cond2" runat="server">
					<asp:RadioButtonList ID="rbl1" runat="server" CssClass="rblCond" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList>
						<asp:CheckBox ID="cb2" runat="server" />&nbsp;<asp:DropDownList ID="dplFileds2" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper2" runat="server"></asp:DropDownList><span id="s2">
						<asp:DropDownList ID="dplYN2" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_2" runat="server" CssClass="tb"></asp:TextBox><span
						id="span2" class="hide">～<asp:TextBox ID="tb2_2" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_2" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_2" runat="server" CssClass="hide">
						</asp:DropDownList>
					</li>
					<li id="Cond3" runat="server" class="hide">
					<asp:RadioButtonList ID="rbl2" runat="server" CssClass="rblCond" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList>
						<asp:CheckBox ID="cb3" runat="server" />&nbsp;<asp:DropDownList ID="dplFileds3" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper3" runat="server"></asp:DropDownList><span id="s3">
						<asp:DropDownList ID="dplYN3" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_3" runat="server" CssClass="tb"></asp:TextBox><span
						id="span3" class="hide">～<asp:TextBox ID="tb2_3" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_3" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_3" runat="server" CssClass="hide">
						</asp:DropDownList>
					</li>
					<li id="Cond4" runat="server" class="hide">
					<asp:RadioButtonList ID="rbl3" runat="server" CssClass="rblCond" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList>
						<asp:CheckBox ID="cb4" runat="server" />&nbsp;<asp:DropDownList ID="dplFileds4" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper4" runat="server"></asp:DropDownList><span id="s4">
						<asp:DropDownList ID="dplYN4" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_4" runat="server" CssClass="tb"></asp:TextBox><span
						id="span4" class="hide">～<asp:TextBox ID="tb2_4" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_4" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_4" runat="server" CssClass="hide">
						</asp:DropDownList>
					</li>
					<li id="Cond5" runat="server" class="hide">
					<asp:RadioButtonList ID="rbl4" runat="server" CssClass="rblCond" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList>
						<asp:CheckBox ID="cb5" runat="server" />&nbsp;<asp:DropDownList ID="dplFileds5" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper5" runat="server"></asp:DropDownList><span id="s5">
						<asp:DropDownList ID="dplYN5" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_5" runat="server" CssClass="tb"></asp:TextBox><span
						id="span5" class="hide">～<asp:TextBox ID="tb2_5" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_5" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_5" runat="server" CssClass="hide">
						</asp:DropDownList>
					</li>
					<li id="Cond6" runat="server" class="hide">
					<asp:RadioButtonList ID="rbl5" runat="server" CssClass="rblCond" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList>
						<asp:CheckBox ID="cb6" runat="server" />&nbsp;<asp:DropDownList ID="dplFileds6" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper6" runat="server"></asp:DropDownList><span id="s6">
						<asp:DropDownList ID="dplYN6" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_6" runat="server" CssClass="tb"></asp:TextBox><span
						id="span6" class="hide">～<asp:TextBox ID="tb2_6" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_6" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_6" runat="server" CssClass="hide">
						</asp:DropDownList>
					</li>
					<li id="Cond7" runat="server" class="hide">
					<asp:RadioButtonList ID="rbl6" runat="server" CssClass="rblCond" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList>
						<asp:CheckBox ID="cb7" runat="server" />&nbsp;<asp:DropDownList ID="dplFileds7" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper7" runat="server"></asp:DropDownList><span id="s7">
						<asp:DropDownList ID="dplYN7" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_7" runat="server" CssClass="tb"></asp:TextBox><span
						id="span7" class="hide">～<asp:TextBox ID="tb2_7" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_7" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_7" runat="server" CssClass="hide">
						</asp:DropDownList>
					</li>
					<li id="Cond8" runat="server" class="hide">
					<asp:RadioButtonList ID="rbl7" runat="server" CssClass="rblCond" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList>
						<asp:CheckBox ID="cb8" runat="server" />&nbsp;<asp:DropDownList ID="dplFileds8" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper8" runat="server"></asp:DropDownList><span id="s8">
						<asp:DropDownList ID="dplYN8" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_8" runat="server" CssClass="tb"></asp:TextBox><span
						id="span8" class="hide">～<asp:TextBox ID="tb2_8" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_8" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_8" runat="server" CssClass="hide">
						</asp:DropDownList>
					</li>
					</ul>
        <asp:UpdatePanel runat="server" ID="up" ChildrenAsTriggers="true" UpdateMode="Conditional" RenderMode="Block">
            <ContentTemplate>
            <div class="footBtnArea">
                <asp:Button ID="btnDoSearch" runat="server" Text="搜索" CssClass="btn" onclick="doSearch" />
                <asp:Button ID="btnSaveTempFilter" runat="server" Text="确定" Visible="false" CssClass="btn" onclick="btnSaveTempFilter_Click" />
                <asp:Button ID="btnCanel" runat="server" OnClientClick="CancelFilter();" Text="取消" Visible="false" CssClass="btn" />
                <asp:Button ID="btnSave" runat="server" Text="保存" CssClass="btn" />
                <asp:Button ID="btnLayout" runat="server" Text="版式" CssClass="btn" OnClientClick="return showLayouts();" />
                <input type="button" id="btnBack" runat="server" onclick="history.go(-1);" value="返回" class="btn" />
                <span id="menuSave" runat="server" class="menu">
                    <a href="#" onclick="return ShowPop('<%=filterAttr.ClientID %>_popup',true);">保存为过滤器</a>
                    <a href="#" onclick="return toPrompt('保存为快捷方式：', toSavesc);">保存为快捷方式</a>
                    <a href="#" onclick="return saveAsLayout();">保存为搜索版式</a>
                </span>
            </div>
            </ContentTemplate>
        </asp:UpdatePanel>
        <asp:UpdatePanel ID="layouts" runat="server" UpdateMode="Conditional" RenderMode="Inline"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
        <div id="divPrompt" runat="server">
        <div class="zoneTitle"><img src="images/info.gif" align="absMiddle" /> 提示</div>
        <ul style="list-style-type:square;margin-left:22px">
            <li>可以<a href="#" onclick="What('CondVar');" title="查看关于使用变量的说明">在条件中使用变量</a>：<asp:DropDownList ID="ddlVars" runat="server"></asp:DropDownList>：<span id="varName" class="red">$UserName$</span></li>
            <li>可以将设置好的条件保存为快捷方式：<asp:UpdatePanel ID="upSc" runat="server" UpdateMode="Conditional" RenderMode="Inline">
                <ContentTemplate><asp:ImageButton ID="ibSavesc" runat="server" AlternateText="保存为快捷方式" OnClientClick="return toPrompt('保存为快捷方式：', toSavesc);" OnClick="SaveasShortcut" /></ContentTemplate>
                </asp:UpdatePanel>
            </li>
        </ul>
        </div>
        <asp:Button ID="btnOpera" runat="server" CssClass="hide" OnClick="OperaLayout" />

        <uc1:pop ID="filterAttr" runat="server" Title="过滤器属性" HideOnOkClientClick="false" OnOkClick="SaveFilter">
            <ContentTemplate>
            过滤器名称：<asp:TextBox ID="tbFilterName" runat="server"></asp:TextBox>
            <div class="sepline"></div>
            <asp:CheckBox ID="cbFilterHide" Text="隐藏该过滤器（仅在字段的链接或查询中使用）" runat="server" />
            </ContentTemplate>
        </uc1:pop>
        <uc1:pop ID="addl" runat="server" Title="保存为搜索版式" OnOkClick="SaveLayout" Width="400">
            <ContentTemplate>
            版式名称：<asp:TextBox ID="tbTitle" runat="server"></asp:TextBox>
            </ContentTemplate>
        </uc1:pop>
        <uc1:pop ID="manage" runat="server" Title="版式管理" ShowOkButton="False" CanelButtonText="关闭" Width="450">
            <ContentTemplate>
                <fieldset><legend>版式</legend><table><asp:PlaceHolder ID="phLayouts" runat="server"></asp:PlaceHolder></table></fieldset>
                <fieldset><legend>默认版式规则 <a id="aAddRule" runat="server" href="#" onserverclick="ToAddRule">添加</a></legend><ol id="olRules" runat="server"></ol></fieldset>
                <asp:CheckBox ID="cbDisChange" runat="server" Text="禁止用户更改版式" onclick="opera('SwitchChange');" />
            </ContentTemplate>
        </uc1:pop>
        <uc1:pop ID="rule" runat="server" Title="默认版式规则" OnOkClick="SaveRule" Width="400">
            <ContentTemplate>
                角色：<asp:TextBox ID="tbRoles" runat="server"></asp:TextBox><br />
                使用版式：<asp:DropDownList ID="ddlAll" runat="server"></asp:DropDownList>
            </ContentTemplate>
        </uc1:pop>
    </form>
</body>
</html>
