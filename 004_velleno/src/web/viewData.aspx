<%@ Page Language="C#" EnableViewStateMac="true" EnableEventValidation="false" Inherits="velleno.web.viewData" CodeFile="viewData.aspx.cs" %>
<%@ Register Src="UserControls/PageBuilding.ascx" TagName="PageBuilding" TagPrefix="uc" %>
<%@ Register Src="UserControls/pop.ascx" TagName="pop" TagPrefix="uc" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="toolkit" %>
<%@ Register Src="UserControls/FileUploader.ascx" TagName="FileUploader" TagPrefix="uc" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml" id="viewData">
<head runat="server">
    <title></title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" />
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/viewData.js" type="text/javascript"></script>
	<style type="text/css" media="print">#btnArea,a#addRecord{display:none !important}</style>    
</head>
<body>
    <form id="form1" runat="server">
        <asp:HiddenField ID="curObjItemId" runat="server" />
        <asp:HiddenField ID="curFieldId" runat="server" />
        <asp:ScriptManager ID="s1" runat="server">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <uc:PageBuilding runat="server" />
        <div id="prePict"><img id="forLoad" class="hide" onload="$('#prePict').css('background-image', 'url('+this.src+')');" /></div>
        <div class="menu" id="menu_tr">
            <a id="Edit_Save" runat="server" accesskey="S" href="#" onserverclick="UpdateRow" style="background-image:url(images/update.gif)">保存修改　 Alt+S</a>
            <a id="Edit_Canel" runat="server" accesskey="C" href="#" onserverclick="CancelChange" style="background-image:url(images/cancel.gif)">放弃修改　 Alt+C</a>
            <a accesskey="O" href="#" onclick="return detail();">打开 　　　Alt+O</a>
            <a id="aAddToFav" runat="server" accesskey="F" href="#" onclick="return addToFav(tid, curRid);" style="background-image:url(images/favInMenu.gif)">收藏　　　 Alt+F</a>
            <a id="aAddToCart" runat="server" accesskey="A" href="#" onclick="return addToCart(tid, curRid);" style="background-image:url(images/cart.gif)">加入购物车 Alt+A</a>
            <a id="Edit_InPlace" runat="server" accesskey="I" href="#" onserverclick="InPlaceEdit" style="background-image:url(images/fastedit.gif)">就地编辑　 Alt+I</a>
            <a id="Edit_Full" runat="server" accesskey="E" href="#" onclick="return toEdit();" style="background-image:url(images/edit.gif)">编辑　　　 Alt+E</a>
            <a id="Del" runat="server" accesskey="D" href="#" onserverclick="DelObjItem" onclick="return confirm('确定删除该记录吗？');" style="background-image:url(images/del.gif)">删除 　　　Alt+D</a>
        </div>
        <asp:UpdatePanel ID="upObjs" runat="server" RenderMode="Block" UpdateMode="Conditional" OnPreRender="TablePreRender">
            <ContentTemplate>
            
            <asp:GridView ID="gv" runat="server" ShowHeader="True" ShowFooter="True" DataKeyNames="ID"
            AutoGenerateColumns="False" GridLines="None" CellSpacing="1" CellPadding="0" BorderWidth="0px" AllowPaging="False" AllowSorting="true"
            CssClass="normal" OnDataBound="GvDataBound" OnRowDataBound="GvRowBound" OnRowCreated="GvRowCreated" OnSorting="GvSorting">
            </asp:GridView>
            
            </ContentTemplate>
        </asp:UpdatePanel>
        <asp:UpdatePanel ID="upPager" runat="server" ChildrenAsTriggers="false" UpdateMode="Conditional" RenderMode="Inline">
            <ContentTemplate>
            
            <table cellspacing="0" class="PagerBar" id="PagerBar" runat="server">
                <tr>
                      <td>
                            翻页：
                            <asp:ImageButton ID="btnFirst" runat="server" ImageAlign="AbsMiddle" ToolTip="第一页&#13;快捷键：Home" OnClick="ToPage" ImageUrl="~/images/page_first.gif" AccessKey="F" OnPreRender="SetImageUrl"></asp:ImageButton>
                            <asp:ImageButton ID="btnPrevious" runat="server" ImageAlign="AbsMiddle" ToolTip="上一页&#13;快捷键：←或PageUp" OnClick="ToPage" ImageUrl="~/images/page_up.gif" AccessKey="P" OnPreRender="SetImageUrl"></asp:ImageButton>
                            <asp:Label ID="lblCount" runat="server" CssClass="count"></asp:Label>
                            <asp:ImageButton ID="btnNext" runat="server" ImageAlign="AbsMiddle" ToolTip="下一页&#13;快捷键：→或PageDown" OnClick="ToPage" ImageUrl="~/images/page_down.gif" AccessKey="N" OnPreRender="SetImageUrl"></asp:ImageButton>
                            <asp:ImageButton ID="btnLast" runat="server" ImageAlign="AbsMiddle" ToolTip="最后一页&#13;快捷键：End" OnClick="ToPage" ImageUrl="~/images/page_last.gif" AccessKey="L" OnPreRender="SetImageUrl"></asp:ImageButton>
                      </td>
                      <td align="right">
                            <asp:DropDownList ID="ddlPagesize" runat="server" AutoPostBack="True" OnSelectedIndexChanged="PageSizeChanged">
                                <asp:ListItem Value="5" Selected="True">5项/页</asp:ListItem>
                                <asp:ListItem Value="10">10项/页</asp:ListItem>
                                <asp:ListItem Value="15">15项/页</asp:ListItem>
                                <asp:ListItem Value="20">20项/页</asp:ListItem>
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
            <Triggers>
                <asp:AsyncPostBackTrigger ControlID="Del" EventName="serverclick" />
                <asp:AsyncPostBackTrigger ControlID="Edit_InPlace" EventName="serverclick" />
                <asp:AsyncPostBackTrigger ControlID="Edit_Save" EventName="serverclick" />
                <asp:AsyncPostBackTrigger ControlID="Edit_Canel" EventName="serverclick" />
            </Triggers>
        </asp:UpdatePanel>
        <a ID="addRecord" runat="server" /><asp:DropDownList ID="ddlCompute" runat="server" AutoPostBack="True" 
            Width="100%" onselectedindexchanged="ddlCompute_Changed"></asp:DropDownList>
        <uc:pop ID="p" OnClientCanel="restoreFieldsPanel();" runat="server" Title="选择要显示的列" Width="400">
            <ContentTemplate>
            
            <asp:CheckBoxList ID="cblFields" runat="server" 
                CellPadding="0" CellSpacing="0" RepeatLayout="Table" RepeatColumns="4" 
                RepeatDirection="Horizontal" OnSelectedIndexChanged="selectedFieldsChanged">
            </asp:CheckBoxList>
            
            </ContentTemplate>
        </uc:pop>
        <div id="btnArea">
            <asp:UpdatePanel ID="btnPanel" runat="server" RenderMode="Inline" UpdateMode="Conditional">
                <ContentTemplate>
                
                <input type="button" id="btnFilter" class="btn" onserverclick="ShowFastFilter" value="筛选" runat="server" />
		        <input type="button" id="btnBatch" style="width:64px" runat="server" class="btn" onclick="showBatchPop();" value="批量操作" />
		        <input type="button" id="btnFmt"  style="width:64px" runat="server" class="btn" onserverclick="ShowCondFmt" value="条件格式" />
		        <input type="button" id="btnExcel" visible="false" style="width:78px" runat="server" class="btn" onserverclick="toExcel" value="导出到Excel" />
		        <input type="button" class="btn" style="width:52px" value="选择列" title="选择显示或隐藏表中的一列或多列" onclick="selectFields('<%=p.ClientHandlerID %>');" />
                <input type="button" id="saveLayout" title="保存表格设置(列的宽度、顺序、可见性，每页数量及页脚功能设置)&#13;快捷键：Alt+L" style="width:64px" runat="server" accesskey="L" onclick="return setLayout();" class="btn" onserverclick="ApplyLayout" value="保存版面" />
                <input type="button" runat="server" value="打印" class="btn" accesskey="P" id="btnPrint" onclick="self.print();" />
		        <input type="button" onclick="history.go(-1);" value="返回" class="btn" />
            
                </ContentTemplate>
            </asp:UpdatePanel>
        </div>
        <uc:pop ID="query" OnOkClick="ExecQuery" runat="server" Title="列出包含在此列中的相关数据">
            <ContentTemplate>
            
                <br />
                目标：<asp:DropDownList ID="tarTemplets" runat="server" 
                    onselectedindexchanged="BindQueryFields" AutoPostBack="True" 
                    ondatabound="BindQueryFields"></asp:DropDownList>&nbsp;<asp:DropDownList ID="queryFields" runat="server"></asp:DropDownList>
                <div class="sepline"></div>
                <span id="comment"></span>
            
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="batch" OnClientUpdated="setBatchPop();" ShowCanelButton="False" ShowOkButton="False" runat="server" Title="批量操作" Width="408">
            <ContentTemplate>
            <fieldset>
                <legend>范围</legend>
                <div style="padding-left:6px">
                    <asp:RadioButton ID="rbSelected" runat="server" GroupName="range" Text="选中的记录" 
                        Checked="True" /><br />
                    <asp:RadioButton ID="rbAll" runat="server" GroupName="range" Text="当前所有记录" />
                </div>
            </fieldset>
            <fieldset id="update" runat="server">
                    <legend>批量更新：<asp:DropDownList ID="ddlFieldsForUpdate" runat="server" AutoPostBack="True" 
                            onselectedindexchanged="SetEditControls"></asp:DropDownList></legend>
                    <div id="editArea" runat="server" style="padding:2px">
                    <asp:TextBox ID="_tb" runat="server" 
                            Width="99%" Visible="False"></asp:TextBox>
                    <span runat="server" id="ddlspan" visible="false"><asp:Literal ID="ddltext" runat="server" /><asp:DropDownList ID="_ddl" runat="server"></asp:DropDownList></span>
                    <asp:CheckBox ID="_cb" runat="server" Visible="False" />
                    <asp:CheckBoxList ID="_cbl" runat="server" RepeatDirection="Horizontal" 
                            RepeatLayout="Flow" Width="100%" Visible="False"></asp:CheckBoxList>
                    <asp:RadioButtonList ID="_rbl" runat="server" RepeatDirection="Horizontal" 
                            RepeatLayout="Flow" Width="100%" Visible="False"></asp:RadioButtonList>
                    <asp:TextBox ID="_ck" CssClass="ck" runat="server" TextMode="MultiLine" 
                            Visible="False"></asp:TextBox>
                    <uc:FileUploader ID="_uploader" runat="server" Visible="false" />
                    <table id="_hl" runat="server" cellspacing="0" Visible="False" style="table-layout:fixed;width:98%">
                        <tr>
                            <td style="width:60px">链接文字：</td>
                            <td><asp:TextBox ID="_tbText" runat="server" 
                                    Width="99%"></asp:TextBox></td>
                        </tr>
                        <tr>
                            <td>链接地址：</td>
                            <td><asp:TextBox ID="_tbUrl" runat="server" 
                                    Width="99%"></asp:TextBox></td>
                        </tr>
                    </table>
                    </div>
                </fieldset>
                <div class="right" runat="server" id="btn">
                    <asp:Button ID="btnUpdate" runat="server" Text="更新" 
                        OnClientClick="return doConfirm();" CssClass="btn" onclick="BatchUpdate" />
                </div>
                <fieldset runat="server" id="addTo">
                    <legend>添加到…</legend>
                    <div class="padcenter">
                        添加到：<asp:DropDownList ID="ddlTo" runat="server"></asp:DropDownList><asp:Button ID="btnAddTo" runat="server" Text="添加" OnClientClick="return PreAddTo();" CssClass="btn" 
                            onclick="AddRecordsTo" /> <img src="images/what.gif" alt="查看解释" onclick="What('AddTo')" class="what" />
                    </div>
                </fieldset>
                <div class="footBtnArea">
                    <asp:Button ID="btnDel" 
                        OnClientClick="return beforeDel();" runat="server" CssClass="btn" Text="删除" 
                        onclick="DelRows" />
                    <asp:Button ID="btnRemove" 
                        runat="server" CssClass="btn" Text="移到指定目录" Width="84px" 
                        OnClientClick="return moveToDir()" onclick="RemoveTo" />
                    <input type="button" id="ExportExcel" runat="server" onclick="toXls();" onserverclick="toExcel" style="width:78px" value="导出到Excel" class="btn" />
                    <input type="button" value="关闭" class="btn" onclick="HideDialog();" />
                </div>
            
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="ff" OnClientUpdated="InitFilter('ff_popup');" 
            HideOnOkClientClick="False" OnOkClick="doFilter" runat="server" Width="450" 
            HelpSubject="fastFilter" Title="筛选">
            <ContentTemplate>
            <fieldset>
            <legend>
                范围：<asp:RadioButtonList ID="rblRange" 
                    runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                    <asp:ListItem Value="Current" Selected="True">从当前结果中筛选 </asp:ListItem>
                    <asp:ListItem Value="All">从当前模板所有记录中筛选</asp:ListItem>
                </asp:RadioButtonList>
            </legend>
            <ul id="ulFilter" runat="server">
            </ul>
            </fieldset>
            <div id="links">
                <asp:LinkButton ID="lbUndo" 
                    runat="server" onclick="CanelLastFilter">取消上次筛选</asp:LinkButton>
                <asp:LinkButton ID="lbSelected" 
                    runat="server" OnClientClick="return chkSelection();" onclick="ShowSelected">查看选中记录</asp:LinkButton> 
                <asp:LinkButton ID="lbAll" 
                    runat="server" onclick="ShowAll">查看所有记录</asp:LinkButton>
            </div>
            
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="fmt" Width="472" OnClientUpdated="fmtUpdated();" 
            HideOnOkClientClick="False" OnOkClick="SaveCondFmt" runat="server" 
            HelpSubject="CondFormat" Title="条件格式">
            <ContentTemplate>
            <fieldset>
                <legend>条件格式一</legend>
                <asp:CheckBox ID="cbFmt1" runat="server" Text="启用" />
                <div class="options">
                条件：<a href="javascript:void(0);" onclick="return ShowFilter('fmtCond1');">设置</a><br />
                格式：<asp:DropDownList ID="ddlFmt1" 
                        runat="server"></asp:DropDownList> 背景色：<asp:TextBox ID="tbColor1" CssClass="iColorPicker" 
                        runat="server"></asp:TextBox>&nbsp;前景色：<asp:TextBox 
                        ID="tbForeColor1" CssClass="iColorPicker" 
                        runat="server"></asp:TextBox><br />
                选项：<asp:CheckBox ID="cbTop1" 
                        runat="server" Text="置顶" />
                </div>
            </fieldset>
            <fieldset>
                <legend>条件格式二</legend>
                <asp:CheckBox ID="cbFmt2" runat="server" Text="启用" />
                <div class="options">
                条件：<a href="javascript:void(0);" onclick="return ShowFilter('fmtCond2');">设置</a><br />
                格式：<asp:DropDownList ID="ddlFmt2" 
                        runat="server"></asp:DropDownList> 背景色：<asp:TextBox ID="tbColor2" CssClass="iColorPicker" 
                        runat="server"></asp:TextBox>&nbsp;前景色：<asp:TextBox 
                        ID="tbForeColor2" CssClass="iColorPicker" 
                        runat="server"></asp:TextBox><br />
                选项：<asp:CheckBox ID="cbTop2" 
                        runat="server" Text="置顶" />
                </div>
            </fieldset>
            <fieldset>
                <legend>条件格式三</legend>
                <asp:CheckBox ID="cbFmt3" runat="server" Text="启用" />
                <div class="options">
                条件：<a href="javascript:void(0);" onclick="return ShowFilter('fmtCond3');">设置</a><br />
                格式：<asp:DropDownList ID="ddlFmt3" 
                        runat="server"></asp:DropDownList> 背景色：<asp:TextBox ID="tbColor3" CssClass="iColorPicker" 
                        runat="server"></asp:TextBox>&nbsp;前景色：<asp:TextBox 
                        ID="tbForeColor3" CssClass="iColorPicker" 
                        runat="server"></asp:TextBox><br />
                选项：<asp:CheckBox ID="cbTop3" 
                        runat="server" Text="置顶" />
                </div>
            </fieldset>
            
            </ContentTemplate>
        </uc:pop>
        <asp:Button ID="btnQuery" CssClass="hide" 
            runat="server" onclick="ToQuery" />
        <asp:Image ID="loading" ImageUrl="images/loading.gif" 
            runat="server" />
        <toolkit:AlwaysVisibleControlExtender ID="avce" 
            runat="server" TargetControlID="loading" HorizontalSide="Center" 
            VerticalSide="Middle">
        </toolkit:AlwaysVisibleControlExtender>
    </form>
</body>
</html>
