<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.table" EnableViewStateMac="true" EnableEventValidation="false" %>
<%@ Register Src="UserControls/pop.ascx" TagName="pop" TagPrefix="uc" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml" id="table">
<head runat="server">
    <title></title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" />
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/datepicker/WdatePicker.js" type="text/javascript"></script>
    <script src="js/jquery-ui.js" type="text/javascript"></script>
    <script src="js/jquery.ztree.js" type="text/javascript"></script>
    <link href="js/zTreeStyle/zTreeStyle.css" type="text/css" rel="stylesheet" />
    <script src="ckeditor/ckeditor.js" type="text/javascript"></script>
    <script src="js/table.js" type="text/javascript"></script>
	<style type="text/css" media="print">#btnArea,a#addRecord{display:none !important}</style>
</head>
<body>
    <form id="form1" runat="server">
        <asp:HiddenField ID="curObjItemId" runat="server" />
        <asp:HiddenField ID="curFieldId" runat="server" />
        <asp:ScriptManager ID="s1" runat="server" EnablePageMethods="true">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <div id="headzone" runat="server" class="headzone">
            <div id="path" runat="server" class="path"></div>
            <label id="lblFilter" runat="server" visible="false"><input type="checkbox" id="cbf" runat="server" onclick="showFilters(this.checked);" />过滤器</label>
            <label><input type="checkbox" id="cbell" runat="server" onclick="setEll(this.checked);" />显示全部内容</label>
            <div id="datanav" runat="server" class="datanav">
                <span id="navzone" runat="server"><asp:DropDownList ID="ddlRs" runat="server" onchange="dataNav(this.value);"></asp:DropDownList></span>
                <span id="sepline" runat="server" class="sepline"></span>
                <a id="setlink" runat="server" href="#" class="f-setting" onclick="return showDnSet();">设置导航</a>
                <a id="seticon" runat="server" href="#" class="f-setting" onclick="return showDnSet();" title="设置数据导航"></a>
            </div>
        </div>
        <div id="tools" class="menu">
            <a id="slMenu" runat="server" href="#">搜索栏：<asp:DropDownList ID="sls" runat="server" AutoPostBack="True" OnSelectedIndexChanged="SwitchSearcher"></asp:DropDownList></a>
            <a id="hereFind" runat="server" href="#">在结果中查找</a>
            <a id="mydata" runat="server" href="#" onclick="return myData();">我的数据</a>
            <a id="toFilters" runat="server">过滤器</a>
            <a id="saveSc" runat="server" href="#" onclick="return saveAsShortcut();" onserverclick="SaveasSc">保存为捷径</a>
            <a id="cols" runat="server" href="#" onclick="return selectFields();">选择列</a>
            <a id="condfmt" runat="server" href="#" onserverclick="ShowCondFmt">条件格式</a>
            <a id="exportas" runat="server" href="#" onclick="return toXls();">导出…</a>
            <a id="aPrint" runat="server" href="#" onclick="return toPrint();">打印</a>
        </div>
        <asp:UpdatePanel ID="searcher" runat="server" UpdateMode="Conditional" RenderMode="Block"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
        <asp:UpdatePanel ID="layouts" runat="server" UpdateMode="Conditional" RenderMode="Inline"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
        <div id="prePict"><img id="forLoad" class="hide" onload="$('#prePict').css('background-image', 'url('+this.src+')');" /></div>
        <div class="menu" id="menu_tr">
            <a id="Edit_Save" runat="server" accesskey="S" href="#" onserverclick="UpdateRow">保存修改　 Alt+S</a>
            <a id="Edit_Canel" runat="server" accesskey="C" href="#" onserverclick="CancelChange">放弃修改　 Alt+C</a>
            <a accesskey="O" href="#" onclick="return detail();">打开 　　　Alt+O</a>
            <a id="aAddToFav" runat="server" accesskey="F" href="#" onclick="return addToFav(tid, curRid);">收藏　　　 Alt+F</a>
            <a id="aAddToCart" runat="server" accesskey="A" href="#" onclick="return addToCart(tid, curRid);">加入购物车 Alt+A</a>
            <a id="Edit_InPlace" runat="server" accesskey="I" href="#" onserverclick="InPlaceEdit">就地编辑　 Alt+I</a>
            <a id="Edit_Full" runat="server" accesskey="E" href="#" onclick="return toEdit();">编辑　　　 Alt+E</a>
            <a id="Del" runat="server" accesskey="D" href="#" onserverclick="DelObjItem" onclick="return beforeDelOne();">删除 　　　Alt+D</a>
            <a id="aOpr" runat="server" visible="false" href="#" onclick="return showOprs();">操作</a>
        </div>
        <div class="menu" id="editTool" runat="server">
            <a id="addsub" runat="server" href="#" class="hasSubMenus" onmouseover="showSubMenu('sub_add')">添加附属</a>
            <a id="aGen" runat="server" href="#" class="hasSubMenus" onmouseover="showSubMenu('sub_gen')">生成</a>
            <a id="aBatch" runat="server" href="#" onclick="return showBatchPop();">批量操作</a>
        </div>
        <div class="menu" id="sub_add" runat="server"></div>
        <div class="menu" id="sub_gen" runat="server"></div>
        <asp:UpdatePanel ID="upObjs" runat="server" RenderMode="Block" UpdateMode="Conditional" OnPreRender="TablePreRender">
            <ContentTemplate>
            <asp:GridView ID="gv" runat="server" ShowHeader="True" ShowFooter="True"
            AutoGenerateColumns="False" GridLines="None" CellSpacing="1" CellPadding="0" BorderWidth="0px" AllowPaging="False" AllowSorting="true"
            CssClass="normal" OnDataBound="GvDataBound" OnRowDataBound="GvRowBound" OnRowCreated="GvRowCreated" OnSorting="GvSorting">
            </asp:GridView>
            </ContentTemplate>
            <Triggers>
                <asp:AsyncPostBackTrigger ControlID="Del" EventName="serverclick" />
                <asp:AsyncPostBackTrigger ControlID="Edit_InPlace" EventName="serverclick" />
                <asp:AsyncPostBackTrigger ControlID="Edit_Save" EventName="serverclick" />
                <asp:AsyncPostBackTrigger ControlID="Edit_Canel" EventName="serverclick" />
            </Triggers>
        </asp:UpdatePanel>
        <asp:DropDownList ID="stats" runat="server" AutoPostBack="True" OnSelectedIndexChanged="stats_Changed"></asp:DropDownList>
        <asp:UpdatePanel ID="upPager" runat="server" ChildrenAsTriggers="false" UpdateMode="Conditional" RenderMode="Inline">
            <ContentTemplate>
            <table cellspacing="0" class="PagerBar" id="PagerBar">
                <tr>
                      <td>
                            <asp:LinkButton ID="btnFirst" runat="server" ToolTip="第一页&#13;快捷键：Home" OnClick="ToPage" AccessKey="F" CssClass="f-first"><i class="f-first" title="第一页"></i></asp:LinkButton>
                            <asp:LinkButton ID="btnPrevious" runat="server" ToolTip="上一页&#13;快捷键：←或PageUp" OnClick="ToPage" AccessKey="P" CssClass="f-prev"><i class="f-prev" title="上一页"></i></asp:LinkButton>
                            <asp:Label ID="lblCount" runat="server" CssClass="count"></asp:Label>
                            <asp:LinkButton ID="btnNext" runat="server" ToolTip="下一页&#13;快捷键：→或PageDown" OnClick="ToPage" AccessKey="N" CssClass="f-next"><i class="f-next" title="下一页"></i></asp:LinkButton>
                            <asp:LinkButton ID="btnLast" runat="server" ToolTip="最后一页&#13;快捷键：End" OnClick="ToPage" AccessKey="L" CssClass="f-last"><i class="f-last" title="最后一页"></i></asp:LinkButton>
                            <select id="rCount" runat="server"></select>
                      </td>
                      <td align="right">
                            <asp:DropDownList ID="ddlPagesize" runat="server" AutoPostBack="True" OnSelectedIndexChanged="PageSizeChanged">
                                <asp:ListItem Value="5">5项/页</asp:ListItem>
                                <asp:ListItem Value="10">10项/页</asp:ListItem>
                                <asp:ListItem Value="15">15项/页</asp:ListItem>
                                <asp:ListItem Value="20" Selected="True">20项/页</asp:ListItem>
                                <asp:ListItem Value="30">30项/页</asp:ListItem>
                                <asp:ListItem Value="50">50项/页</asp:ListItem>
                                <asp:ListItem Value="100">100项/页</asp:ListItem>
                                <asp:ListItem Value="500">500项/页</asp:ListItem>
                            </asp:DropDownList>
                            <asp:DropDownList ID="ddlPager" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ToPage"></asp:DropDownList>
                      </td>
                </tr>
            </table>
            <ul class="hide" id="AttributeInfo"><li>共<asp:Literal ID="recordCount" runat="server" />项</li></ul>
            </ContentTemplate>
        </asp:UpdatePanel>
        <a id="aAdd" runat="server" class="addRecord">添加记录</a>
        <a id="showslted" runat="server" href="#" onclick="return showSelected();">查看选中记录</a>
        <div id="btnArea">
            <asp:UpdatePanel ID="btnArea" runat="server" RenderMode="Inline" UpdateMode="Conditional" OnPreRender="btnArea_PreRender">
                <ContentTemplate>
                <input type="button" id="btnSelect" runat="server" visible="false" class="btn" onclick="selectRows();" value="选取" />
                <input type="button" id="btnFilter" class="btn" onserverclick="ShowFastFilter" value="筛选" runat="server" />
		        <input type="button" id="btnBatch" runat="server" class="btn" onclick="showBatchPop();" value="批量操作" />
                <input type="button" id="btnLayout" runat="server" class="btn" onclick="return showLayouts();" value="版式" />
                <input type="button" id="btnMore" runat="server" class="btn" onclick="return showMore();" value="更多" />
		        <input type="button" id="btnBack" runat="server" onclick="history.go(-1);" value="返回" class="btn" />
                </ContentTemplate>
            </asp:UpdatePanel>
        </div>
        <uc:pop ID="p" OnClientCanel="restoreFieldsPanel();" OnOkClick="colsChanged" runat="server" Title="选择要显示的列" Width="400">
            <ContentTemplate>
            <asp:CheckBoxList ID="fs" runat="server" CellPadding="0" CellSpacing="0" RepeatLayout="Table" RepeatColumns="4" RepeatDirection="Horizontal">
            </asp:CheckBoxList>
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="query" OnOkClick="ExecQuery" runat="server" Title="列出包含在此列中的相关数据">
            <ContentTemplate>
                <br />
                目标：<asp:DropDownList ID="tarTemplets" runat="server" onselectedindexchanged="BindQueryFields" AutoPostBack="True"
                    ondatabound="BindQueryFields"></asp:DropDownList>&nbsp;<asp:DropDownList ID="queryFields" runat="server"></asp:DropDownList>
                范围：<asp:DropDownList ID="ddlRange" runat="server">
                    <asp:ListItem Value="All">当前所有记录</asp:ListItem>
                    <asp:ListItem Value="Selected">选中的记录</asp:ListItem>
                </asp:DropDownList>
                <div class="sepline"></div>
                <span id="comment"></span>
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="batch" OnClientUpdated="setBatchPop();" ShowCanelButton="False" ShowOkButton="False" runat="server" Title="批量操作" Width="408">
            <ContentTemplate>
            <fieldset>
                <legend>范围</legend>
                <asp:UpdatePanel ID="range" runat="server" UpdateMode="Conditional" RenderMode="Block">
                    <ContentTemplate>
                    <asp:RadioButton ID="rbSelected" runat="server" GroupName="range" Text="选中的记录" Checked="True" /><br />
                    <asp:RadioButton ID="rbAll" runat="server" GroupName="range" Text="当前所有记录" />
                    </ContentTemplate>
                </asp:UpdatePanel>
            </fieldset>
            <asp:UpdatePanel ID="upBu" runat="server" UpdateMode="Conditional" RenderMode="Block">
                <ContentTemplate>
                <fieldset id="update" runat="server">
                    <legend>批量更新：<asp:DropDownList ID="fsUpdate" runat="server" AutoPostBack="True" onselectedindexchanged="SetEditControls"></asp:DropDownList>
                        <asp:DropDownList ID="ddlValue" runat="server"></asp:DropDownList></legend>
                    <div id="editArea" runat="server" style="padding:2px">
                    <asp:TextBox ID="_tb" runat="server" Width="99%" Visible="False"></asp:TextBox>
                    <asp:DropDownList ID="_ddl" runat="server" Visible="False"></asp:DropDownList>
                    <asp:CheckBox ID="_cb" runat="server" Visible="False" />
                    <asp:CheckBoxList ID="_cbl" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow" Width="100%" Visible="False"></asp:CheckBoxList>
                    <asp:RadioButtonList ID="_rbl" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow" Width="100%" Visible="False"></asp:RadioButtonList>
                    <asp:TextBox ID="_ck" CssClass="ck" runat="server" TextMode="MultiLine" Visible="False"></asp:TextBox>
                    <div id="_uploader" runat="server" class="uploader" visible="false"></div>
                    <div id="_sign" runat="server" class="sign" visible="false"></div>
                    <table id="_hl" runat="server" cellspacing="0" visible="false" style="table-layout:fixed;width:98%">
                        <tr>
                            <td style="width:60px">链接文字：</td>
                            <td><asp:TextBox ID="_tbText" runat="server" Width="99%"></asp:TextBox></td>
                        </tr>
                        <tr>
                            <td>链接地址：</td>
                            <td><asp:TextBox ID="_tbUrl" runat="server" Width="99%"></asp:TextBox></td>
                        </tr>
                    </table>
                    </div>
                    <div class="right"><asp:Button ID="btnUpdate" runat="server" Text="更新" OnClientClick="return doConfirm();" CssClass="btn" onclick="BatchUpdate" /></div>
                </fieldset>
                </ContentTemplate>
            </asp:UpdatePanel>
            <asp:UpdatePanel ID="add" runat="server" UpdateMode="Conditional" RenderMode="Block">
                <ContentTemplate>
                <fieldset runat="server" id="addTo">
                    <legend>添加到…</legend>
                    <div class="padcenter">
                        添加到：<asp:DropDownList ID="ddlAddTo" runat="server"></asp:DropDownList>
                        <asp:TextBox ID="tbKey" runat="server" Width="80px"></asp:TextBox>
                        <asp:Button ID="btnAddto" runat="server" Text="添加" CssClass="btn" onclick="ToAdd" />
                    </div>
                </fieldset>
                </ContentTemplate>
            </asp:UpdatePanel>
            <fieldset id="sendarea" runat="server">
                <legend>批量发送</legend>
                <div id="sendbtns" runat="server"></div>
            </fieldset>
            <fieldset id="sms" runat="server">
                <legend>短信：<asp:DropDownList ID="ddlMobFields" runat="server"></asp:DropDownList></legend>
                <asp:TextBox ID="tbSms" runat="server" TextMode="MultiLine" Width="99%"></asp:TextBox>
                <button type="button" id="btnSendSms" runat="server" class="btn" onserverclick="SendSms">发送短信</button>
            </fieldset>
            <fieldset id="mail" runat="server">
                <legend>邮件：<asp:DropDownList ID="ddlMailFields" runat="server"></asp:DropDownList></legend>
                主题：<asp:TextBox ID="tbSubject" runat="server" Width="80%"></asp:TextBox>
                <div id="tbMail" runat="server" class="mailbody"></div>
                <button type="button" id="btnSendMail" runat="server" class="btn" onserverclick="SendMail">发送邮件</button>
            </fieldset>
            <fieldset id="todoc" runat="server">
                <legend>导出到文档</legend>
                <div id="todocs" runat="server"></div>
            </fieldset>
            <asp:UpdatePanel ID="batchBtns" runat="server" UpdateMode="Conditional" RenderMode="Block">
                <ContentTemplate>
                <div class="oprs"><asp:Literal ID="phOprs" runat="server" /><asp:Literal ID="phGeners" runat="server" /><asp:Literal ID="phCos" runat="server" /></div>
                <div class="footBtnArea">
                    <asp:Button ID="btnDel" OnClientClick="return beforeDel();" runat="server" CssClass="btn" Text="删除" onclick="DelRows" />
                    <asp:Button ID="btnRemove" runat="server" CssClass="btn" Text="移到指定目录" Width="84px" OnClientClick="return moveToDir()" onclick="RemoveTo" />
                    <input type="button" id="ExportExcel" runat="server" onclick="toXls();" onserverclick="toExcel" style="width:78px" value="导出到Excel" class="btn" />
                    <input type="button" value="关闭" class="btn" onclick="HideDialog();" />
                    <asp:Button ID="btnCo" runat="server" CssClass="hide" onclick="DoCarryover" />
                    <asp:Button ID="btnGenerate" runat="server" CssClass="hide" onclick="ToGenerate" />
                </div>
                </ContentTemplate>
            </asp:UpdatePanel>
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="ft" HideOnOkClientClick="False" OnOkClick="doFilter" runat="server" Width="450" HelpSubject="fastFilter" Title="筛选">
            <ContentTemplate>
            <fieldset>
            <legend>
                范围：<asp:RadioButtonList ID="rblRange" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                    <asp:ListItem Value="Current" Selected="True">从当前结果中筛选 </asp:ListItem>
                    <asp:ListItem Value="All">从当前模板所有记录中筛选</asp:ListItem>
                </asp:RadioButtonList>
            </legend>
            <ul id="ulFilter" runat="server">
            </ul>
            </fieldset>
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="fmt" Width="472" OnClientUpdated="fmtUpdated();" HideOnOkClientClick="False" OnOkClick="SaveCondFmt" runat="server" HelpSubject="CondFormat" Title="条件格式">
            <ContentTemplate>
            <fieldset>
                <legend>条件格式一</legend>
                <asp:CheckBox ID="cbFmt1" runat="server" Text="启用" />
                <div class="options">条件：<a href="javascript:void(0);" onclick="return ShowFilter('fmtCond1');">设置</a><br />
                格式：<asp:DropDownList ID="ddlFmt1" runat="server"></asp:DropDownList> 背景色：<asp:TextBox ID="tbColor1" CssClass="iColorPicker" runat="server"></asp:TextBox>&nbsp;前景色：<asp:TextBox ID="tbForeColor1" CssClass="iColorPicker" runat="server"></asp:TextBox><br />
                选项：<asp:CheckBox ID="cbTop1" runat="server" Text="置顶" /></div>
            </fieldset>
            <fieldset>
                <legend>条件格式二</legend>
                <asp:CheckBox ID="cbFmt2" runat="server" Text="启用" />
                <div class="options">条件：<a href="javascript:void(0);" onclick="return ShowFilter('fmtCond2');">设置</a><br />
                格式：<asp:DropDownList ID="ddlFmt2" runat="server"></asp:DropDownList> 背景色：<asp:TextBox ID="tbColor2" CssClass="iColorPicker" runat="server"></asp:TextBox>&nbsp;前景色：<asp:TextBox ID="tbForeColor2" CssClass="iColorPicker" runat="server"></asp:TextBox><br />
                选项：<asp:CheckBox ID="cbTop2" runat="server" Text="置顶" /></div>
            </fieldset>
            <fieldset>
                <legend>条件格式三</legend>
                <asp:CheckBox ID="cbFmt3" runat="server" Text="启用" />
                <div class="options">条件：<a href="javascript:void(0);" onclick="return ShowFilter('fmtCond3');">设置</a><br />
                格式：<asp:DropDownList ID="ddlFmt3" runat="server"></asp:DropDownList> 背景色：<asp:TextBox ID="tbColor3" CssClass="iColorPicker" runat="server"></asp:TextBox>&nbsp;前景色：<asp:TextBox ID="tbForeColor3" CssClass="iColorPicker" runat="server"></asp:TextBox><br />
                选项：<asp:CheckBox ID="cbTop3" runat="server" Text="置顶" /></div>
            </fieldset>
            <fieldset>
                <legend>条件格式四</legend>
                <asp:CheckBox ID="cbFmt4" runat="server" Text="启用" />
                <div class="options">条件：<a href="javascript:void(0);" onclick="return ShowFilter('fmtCond4');">设置</a><br />
                格式：<asp:DropDownList ID="ddlFmt4" runat="server"></asp:DropDownList> 背景色：<asp:TextBox ID="tbColor4" CssClass="iColorPicker" runat="server"></asp:TextBox>&nbsp;前景色：<asp:TextBox ID="tbForeColor4" CssClass="iColorPicker" runat="server"></asp:TextBox><br />
                选项：<asp:CheckBox ID="cbTop4" runat="server" Text="置顶" /></div>
            </fieldset>
            <fieldset>
                <legend>条件格式五</legend>
                <asp:CheckBox ID="cbFmt5" runat="server" Text="启用" />
                <div class="options">条件：<a href="javascript:void(0);" onclick="return ShowFilter('fmtCond5');">设置</a><br />
                格式：<asp:DropDownList ID="ddlFmt5" runat="server"></asp:DropDownList> 背景色：<asp:TextBox ID="tbColor5" CssClass="iColorPicker" runat="server"></asp:TextBox>&nbsp;前景色：<asp:TextBox ID="tbForeColor5" CssClass="iColorPicker" runat="server"></asp:TextBox><br />
                选项：<asp:CheckBox ID="cbTop5" runat="server" Text="置顶" /></div>
            </fieldset>
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="prn" runat="server" Title="打印" OnOkClientClick="doPrint();" ShowCanelButton="True">
            <ContentTemplate>
                标题：<asp:TextBox ID="tbTitle" runat="server" Width="80%"></asp:TextBox>
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="manage" runat="server" Title="版式管理" ShowOkButton="False" CanelButtonText="关闭" Width="450">
            <ContentTemplate>
                <fieldset><legend>版式</legend><table class="layouts"><asp:PlaceHolder ID="phLayouts" runat="server"></asp:PlaceHolder></table></fieldset>
                <fieldset><legend>默认版式规则 <a id="aAddRule" runat="server" href="#" onserverclick="ToAddRule">添加</a></legend><ol id="olRules" runat="server"></ol></fieldset>
                <asp:CheckBox ID="cbDisChange" runat="server" Text="禁止用户更改版式" onclick="opera('SwitchChange');" />
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="rule" runat="server" Title="默认版式规则" OnOkClick="SaveRule" Width="400">
            <ContentTemplate>
                <asp:CheckBox ID="cbRoles" runat="server" Text="角色：" /><asp:TextBox ID="tbRoles" runat="server"></asp:TextBox><br />
                <asp:RadioButtonList ID="rblOpera" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                    <asp:ListItem Value="And">并且</asp:ListItem>
                    <asp:ListItem Value="Or" Selected="True">或者</asp:ListItem>
                </asp:RadioButtonList><br />
                <asp:CheckBox ID="cbDevice" runat="server" Text="设备：" /><asp:DropDownList ID="ddlDevice" runat="server">
                    <asp:ListItem Value="Mobile">手机</asp:ListItem>
                    <asp:ListItem Value="PC">电脑</asp:ListItem>
                </asp:DropDownList><br />
                使用版式：<asp:DropDownList ID="ddlAll" runat="server"></asp:DropDownList>
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="dnSet" runat="server" Title="数据导航" OnOkClick="SaveDataNavSetting" Width="400">
            <ContentTemplate>
                <div id="dnf" runat="server">数据范围：<asp:DropDownList ID="dnFilter" runat="server"></asp:DropDownList></div>
                导航报表：<asp:CheckBoxList ID="cblDn" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:CheckBoxList><br />
                默认：<asp:DropDownList ID="defDn" runat="server"></asp:DropDownList>
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="fcode" runat="server" Title="插入字段" ShowOkButton="False" Width="300">
            <ContentTemplate>
                <asp:DropDownList ID="ddlfc" runat="server"></asp:DropDownList>
            </ContentTemplate>
        </uc:pop>
        <select id="behave" runat="server" class="hide">
            <option value="InPlaceEdit">就地编辑</option>
            <option value="InPlaceOpen">就地打开</option>
            <option value="Edit">编辑</option>
            <option value="Open">打开</option>
        </select>
        <asp:Button ID="btnQuery" CssClass="hide" runat="server" onclick="ToQuery" />
        <asp:Button ID="btnOpera" CssClass="hide" runat="server" onclick="DoOpera" />
        <asp:Button ID="btnOpr" CssClass="hide" runat="server" onclick="OperaLayout" />
        <asp:Button ID="btnGlq" CssClass="hide" runat="server" onclick="DoGlq" />
    </form>
</body>
</html>
