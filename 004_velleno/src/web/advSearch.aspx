<%@ Page Language="C#" AutoEventWireup="true" CodeFile="advSearch.aspx.cs" Inherits="velleno.web.advSearch" EnableEventValidation="false" EnableViewStateMac="true" ValidateRequest="false"%>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml" id="advSearch">
<head runat="server">
<title>高级搜索</title>
<meta http-equiv="X-UA-Compatible" content="IE=7" /> 
</head>
<body>
    
    <form id="form1" runat="server">
        <asp:ScriptManager ID="sm" runat="server">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <table class="header"><tr><td><asp:Label ID="lblTitle" runat="server" CssClass="pageTitle" ></asp:Label></td><td align="right"><img src="images/help1.gif" id="btnHelp" runat="server" alt="帮助" class="pointer" onclick="return showHelp();" /></td></tr></table>
        <asp:Wizard runat="server" ID="w" NavigationStyle-CssClass="navArea" NavigationButtonStyle-CssClass="btn" NavigationStyle-HorizontalAlign="Center" HeaderStyle-CssClass="wizardHeader" DisplaySideBar="false" OnPreviousButtonClick="preClick" OnNextButtonClick="nextClick" OnLoad="setHeader" OnActiveStepChanged="setHeader">
            <StartNavigationTemplate>
                <asp:Button ID="StartNextButton" runat="server" CommandName="MoveNext" 
                    CssClass="btn" Width="52px" Text="下一步" />
                <asp:Button ID="btnOpenTemplet" CssClass="btn" runat="server" Text="打开" 
                    onclick="OpenTemplet" />
            </StartNavigationTemplate>
            <WizardSteps>
                <asp:WizardStep ID="Step1" runat="server" Title="请选择搜索范围：">
                    <div class="center">
                        <asp:RadioButtonList ID="rblTemplets" runat="server" RepeatColumns="4" 
                            EnableTheming="false" CssClass="left" RepeatDirection="Horizontal">
                        </asp:RadioButtonList>
                    </div>
                </asp:WizardStep>
                <asp:WizardStep ID="Step2" runat="server" Title="设置条件：">
                <ul class="cond">
					<li id="Cond1">
					<asp:CheckBox ID="cb1" runat="server" Checked=true />&nbsp;<asp:DropDownList ID="dplFileds1" runat="server"></asp:DropDownList>
					<asp:DropDownList ID="dplOper1" runat="server" Height="21px">
						</asp:DropDownList><span id="s1">
					<asp:DropDownList ID="dplYN1" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_1" runat="server" CssClass="tb"></asp:TextBox><span
					id="span1" class="hide">～<asp:TextBox ID="tb2_1" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_1" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_1" runat="server" CssClass="hide">
						</asp:DropDownList>
						<a href="javascript:void(0)" onclick="return addCond();" id="addCond">添加条件</a>
					</li>
					<li id="Cond2">
						<asp:RadioButtonList ID="rbl1" runat="server" CssClass="rblCond" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList>
						<asp:CheckBox ID="cb2" runat="server" />&nbsp;<asp:DropDownList ID="dplFileds2" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper2" runat="server">
						</asp:DropDownList><span id="s2">
						<asp:DropDownList ID="dplYN2" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_2" runat="server" CssClass="tb"></asp:TextBox><span
						id="span2" class="hide">～<asp:TextBox ID="tb2_2" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_2" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_2" runat="server" CssClass="hide">
						</asp:DropDownList>
					</li>
					<li id="Cond3" class="hide">
						<asp:RadioButtonList ID="rbl2" runat="server" CssClass="rblCond" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList>
						<asp:CheckBox ID="cb3" runat="server" />&nbsp;<asp:DropDownList ID="dplFileds3" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper3" runat="server">
						</asp:DropDownList><span id="s3">
						<asp:DropDownList ID="dplYN3" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_3" runat="server" CssClass="tb"></asp:TextBox><span
						id="span3" class="hide">～<asp:TextBox ID="tb2_3" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_3" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_3" runat="server" CssClass="hide">
						</asp:DropDownList>
					</li>
					<li id="Cond4" class="hide">
						<asp:RadioButtonList ID="rbl3" runat="server" CssClass="rblCond" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList>
						<asp:CheckBox ID="cb4" runat="server" />&nbsp;<asp:DropDownList ID="dplFileds4" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper4" runat="server">
						</asp:DropDownList><span id="s4">
						<asp:DropDownList ID="dplYN4" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_4" runat="server" CssClass="tb"></asp:TextBox><span
						id="span4" class="hide">～<asp:TextBox ID="tb2_4" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_4" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_4" runat="server" CssClass="hide">
						</asp:DropDownList>
					</li>
					<li id="Cond5" class="hide">
						<asp:RadioButtonList ID="rbl4" runat="server" CssClass="rblCond" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:RadioButtonList>
						<asp:CheckBox ID="cb5" runat="server" />&nbsp;<asp:DropDownList ID="dplFileds5" runat="server"></asp:DropDownList>
						<asp:DropDownList ID="dplOper5" runat="server">
						</asp:DropDownList><span id="s5">
						<asp:DropDownList ID="dplYN5" runat="server" CssClass="hide">
						    <asp:ListItem Value="true" Selected="True">是</asp:ListItem>
						    <asp:ListItem Value="false">否</asp:ListItem>
						</asp:DropDownList><asp:TextBox ID="tb1_5" runat="server" CssClass="tb"></asp:TextBox><span
						id="span5" class="hide">～<asp:TextBox ID="tb2_5" runat="server" CssClass="tb"></asp:TextBox></span></span><asp:TextBox ID="tb3_5" runat="server" Width="24px" CssClass="hide">1</asp:TextBox><asp:DropDownList ID="d_5" runat="server" CssClass="hide">
						</asp:DropDownList>
					</li>
					</ul>
                </asp:WizardStep>
            </WizardSteps>
            <FinishNavigationTemplate>
                <asp:Button ID="btnPrvStep" runat="server" CssClass="btn" 
                    Width="52px" Text="上一步" CommandName="MovePrevious" />
                <asp:UpdatePanel runat="server" ID="up" ChildrenAsTriggers="true" 
                    RenderMode="Inline">
                    <ContentTemplate>
                <asp:Button ID="btnDoSearch" runat="server" CommandName="MoveFinish" 
                    Text="下一步" CssClass="btn" Width="52px" onclick="doSearch" />
                <asp:Button ID="btnSaveTempFilter" runat="server" Text="确定" Visible="false" CssClass="btn" onclick="btnSaveTempFilter_Click" />
                <asp:Button ID="btnCanel" runat="server" OnClientClick="CancelFilter();" Text="取消" Visible="false" CssClass="btn" />
                <div id="filterBtns" runat="server" class="center" visible="false">
                    <input type="button" onclick="return ShowPop('<%=filterAttr.ClientHandlerID %>',true);" class="btn" value="保存" />
                    <input type="button" onclick="history.go(-1);" value="返回" class="btn" />
                </div>
                </ContentTemplate>
                </asp:UpdatePanel>
            </FinishNavigationTemplate>
        </asp:Wizard>
        <div class="zoneTitle"><img src="images/info.gif" align="absMiddle" /> 提示</div>
        <ul style="list-style-type:square;margin-left:22px">
            <li>可以<a href="#" onclick="What('CondVar');" title="查看关于使用变量的说明">在条件中使用变量</a>：<asp:DropDownList ID="ddlVars" runat="server"></asp:DropDownList>：<span id="varName" class="red">$UserName$</span></li>
            <li id="lisc" runat="server">可以将设置好的条件保存为快捷方式：<asp:UpdatePanel ID="upSc" runat="server" UpdateMode="Conditional" 
                    RenderMode="Inline">
                <ContentTemplate><asp:TextBox ID="tbShortcutName" runat="server" ToolTip="输入快捷方式名称"></asp:TextBox><asp:Button
                    ID="saveShortcut" runat="server" Text="保存" CssClass="btn" 
                    onclick="SaveasShortcut" /></ContentTemplate>
                    </asp:UpdatePanel>
            </li>
        </ul>

        <uc1:pop ID="filterAttr" runat="server" InitVisible="false" Title="过滤器属性" HideOnOkClientClick="false" 
            onOkClick="SaveFilter">
            过滤器名称：<asp:TextBox ID="tbFilterName" runat="server"></asp:TextBox>
            <div class="sepline"></div>
            <asp:CheckBox ID="cbFilterHide" Text="隐藏该过滤器（仅在字段的链接或查询中使用）" 
                runat="server" />
        </uc1:pop>
    </form>
</body>
</html>
