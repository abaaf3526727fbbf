<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.web.report" EnableViewStateMac="true" EnableEventValidation="false" %>

<%@ Register src="UserControls/pop.ascx" tagname="pop" tagprefix="uc" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="report">
<head runat="server">
    <title></title>
	<meta http-equiv="X-UA-Compatible" content="IE=7" />
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/report.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager runat="server" ID="s1">
	        <Scripts >
		        <asp:ScriptReference Name="MicrosoftAjax.js" Path="~/js/MsAjax.js" />
	        </Scripts>
        </asp:ScriptManager>
        <uc:pop ID="p" runat="server" Title="报表设置" Width="745" OnOkClick="MakeReport" 
            OnClientUpdated="InitSettingCtl();" OnOkClientClick="PreMakeReport();" OkButtonText="生成报表">
            <ContentTemplate>
                <div class="item">根据什么进行分组统计？</div>
                    <div class="setting">
                        <table cellspacing="0" cellpadding="0" class="autoWidth"><tr><td id="tdSetting">
                            选择：<asp:DropDownList ID="ddlG1" runat="server"></asp:DropDownList><span class="hide">&nbsp;<asp:DropDownList ID="ddlP1" runat="server"></asp:DropDownList><asp:DropDownList ID="ddlSpan1" runat="server"></asp:DropDownList><span class="hide">：<asp:TextBox ID="tbSep1" 
                                    runat="server" Width="220px"></asp:TextBox></span></span>&nbsp;&nbsp;排序：<asp:DropDownList ID="ddlSort1" runat="server"></asp:DropDownList><asp:DropDownList ID="sort1" runat="server"></asp:DropDownList>
                            <div id="group2" runat="server" class="hide">二级：<asp:DropDownList ID="ddlG2" runat="server"></asp:DropDownList><span class="hide">&nbsp;<asp:DropDownList ID="ddlP2" runat="server"></asp:DropDownList><asp:DropDownList ID="ddlSpan2" runat="server"></asp:DropDownList><span class="hide">：<asp:TextBox 
                                    ID="tbSep2" runat="server" Width="220px"></asp:TextBox></span></span>&nbsp;&nbsp;排序：<asp:DropDownList 
                                    ID="ddlSort2" runat="server"></asp:DropDownList><asp:DropDownList 
                                    ID="sort2" runat="server"></asp:DropDownList></div>
                            <div id="group3" runat="server" class="hide">三级：<asp:DropDownList ID="ddlG3" runat="server"></asp:DropDownList><span class="hide">&nbsp;<asp:DropDownList ID="ddlP3" runat="server"></asp:DropDownList><asp:DropDownList ID="ddlSpan3" runat="server"></asp:DropDownList><span class="hide">：<asp:TextBox 
                                    ID="tbSep3" runat="server" Width="220px"></asp:TextBox></span></span>&nbsp;&nbsp;排序：<asp:DropDownList 
                                    ID="ddlSort3" runat="server"></asp:DropDownList><asp:DropDownList 
                                    ID="sort3" runat="server"></asp:DropDownList></div>
                            <div id="group4" runat="server" class="hide">四级：<asp:DropDownList ID="ddlG4" runat="server"></asp:DropDownList><span class="hide">&nbsp;<asp:DropDownList ID="ddlP4" runat="server"></asp:DropDownList><asp:DropDownList ID="ddlSpan4" runat="server"></asp:DropDownList><span class="hide">：<asp:TextBox 
                                    ID="tbSep4" runat="server" Width="220px"></asp:TextBox></span></span>&nbsp;&nbsp;排序：<asp:DropDownList 
                                    ID="ddlSort4" runat="server"></asp:DropDownList><asp:DropDownList 
                                    ID="sort4" runat="server"></asp:DropDownList></div>
                            <div id="group5" runat="server" class="hide">五级：<asp:DropDownList ID="ddlG5" runat="server"></asp:DropDownList><span class="hide">&nbsp;<asp:DropDownList ID="ddlP5" runat="server"></asp:DropDownList><asp:DropDownList ID="ddlSpan5" runat="server"></asp:DropDownList><span class="hide">：<asp:TextBox 
                                    ID="tbSep5" runat="server" Width="220px"></asp:TextBox></span></span>&nbsp;&nbsp;排序：<asp:DropDownList 
                                    ID="ddlSort5" runat="server"></asp:DropDownList><asp:DropDownList 
                                    ID="sort5" runat="server"></asp:DropDownList></div>
                        </td><td valign="bottom">
                            &nbsp;<a id="aAdd" runat="server" href="javascript:void(0);" onclick="return addGroup();">增加下级分组</a>
                        </td></tr></table>
                    </div>
                <div class="item">使用什么统计方法？</div>
                <div class="setting">选择：<asp:DropDownList ID="ddlCompute" runat="server"></asp:DropDownList></div>
                <div class="item">要在报表中查看哪些内容？</div>
                <div class="setting">字段：<asp:CheckBoxList ID="cblFields" runat="server" 
                        RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:CheckBoxList><br />
                    选项：<asp:CheckBox ID="cbTitle" runat="server" Checked="False" Text="报表标题" />&nbsp;<asp:CheckBox 
                        ID="cbDetail" runat="server" Text="明细记录" />&nbsp;<asp:CheckBox ID="cbCount" runat="server" 
                        Text="计数" />&nbsp;<asp:CheckBox ID="cbPrinter" runat="server" Text="报表打印人" />&nbsp;<asp:CheckBox 
                        ID="cbTime" runat="server" Text="打印时间" />
                </div>
                <div id="divTitle">
                <div class="item">报表的标题是？</div>
                <div class="setting">选择：<asp:RadioButton ID="rbAuto" runat="server" GroupName="ReportTitle" 
                        Text="自动生成" Checked="True" />&nbsp;<asp:RadioButton ID="rbCustom" runat="server" 
                        GroupName="ReportTitle" Text="自定义：" /><asp:TextBox ID="tbTitle" runat="server" 
                        Width="240px"></asp:TextBox></div>
                </div>
                <div id="divDetailSort">
                <div class="item">明细记录如何排序？</div>
                <div class="setting"><asp:HiddenField ID="detail_sort" runat="server" />选择：<asp:DropDownList ID="ddlDetailSort" runat="server"></asp:DropDownList><asp:DropDownList ID="sortDetail" runat="server">
                    <asp:ListItem Value="ASC" Selected="True">升序</asp:ListItem>
                    <asp:ListItem Value="DESC">降序</asp:ListItem>
                </asp:DropDownList></div>
                </div>
            </ContentTemplate>
        </uc:pop>
        
        <div id="EmptyPrompt" runat="server" visible="false"></div>
        <div id="loading"><img src="images/loading.gif" align="absMiddle" />　正在生成报表，请稍候…</div>

    <asp:UpdatePanel ID="up" runat="server" ChildrenAsTriggers="false" UpdateMode="Conditional" RenderMode="Inline" OnPreRender="InitTable" >
        <ContentTemplate>
        <asp:HiddenField ID="layout" runat="server" />
        <div id="reportTitle" runat="server" class="pageTitle"></div>
        <asp:UpdatePanel ID="dataArea" runat="server" ChildrenAsTriggers="false" UpdateMode="Conditional" RenderMode="Inline" >
            <ContentTemplate>
        </ContentTemplate>
        </asp:UpdatePanel>
        <div id="footer" runat="server"></div>
    </ContentTemplate>
    <Triggers><asp:AsyncPostBackTrigger ControlID="p$btnOK" EventName="Click" /></Triggers>
    </asp:UpdatePanel>
    
    <asp:UpdatePanel ID="upBtns" runat="server" ChildrenAsTriggers="false" UpdateMode="Conditional">
        <ContentTemplate>
        <div id="btnArea" class="footBtnArea">
            <input type="button" class="btn" style="width:66px" value="报表设置" onclick="ShowPop('p_popup',true);" />
	        <asp:Button ID="btnSave" runat="server" CssClass="btn" 
                Width="66px" Text="保存设置" OnClick="ManageReports" OnClientClick="PreSave();" />
            <input type="button" runat="server" class="btn" id="btnManage" value="报表管理" onclick="showManage();" />
            <input type="button" runat="server" class="btn" id="btnExport" value="导出" onclick="toExport('up');" />
	        <input type="button" onclick="history.go(-1);" value="返回" class="btn" />
            <input type="button" runat="server" class="btn" id="btnPrint" value="打印" onclick="self.print();" 
                accesskey="P" />
        </div>
    </ContentTemplate>
</asp:UpdatePanel>

    <asp:UpdatePanel ID="reportList" runat="server" UpdateMode="Conditional" RenderMode="Block"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
    <uc:pop ID="m" runat="server" Title="报表管理" ShowOkButton="False" CanelButtonText="关闭" Width="450">
        <ContentTemplate>
            <div id="allReports" runat="server"><table class="layouts"><asp:PlaceHolder ID="phReports" runat="server"></asp:PlaceHolder></table></div>
            <fieldset><legend>默认报表规则 <a id="aAddRule" runat="server" href="#" onserverclick="ToAddRule">添加</a></legend><ol id="olRules" runat="server"></ol></fieldset>
        </ContentTemplate>
    </uc:pop>
    <uc:pop ID="rule" runat="server" Title="默认报表规则" OnOkClick="SaveRule" Width="400">
        <ContentTemplate>
            角色：<asp:TextBox ID="tbRoles" runat="server"></asp:TextBox><br />
            使用报表：<asp:DropDownList ID="ddlAll" runat="server"></asp:DropDownList>
        </ContentTemplate>
    </uc:pop>
    </form>
</body>
</html>
