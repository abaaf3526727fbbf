<%@ Page Language="C#" AutoEventWireup="true" ValidateRequest="false" EnableViewStateMac="true" EnableEventValidation="false" CodeBehind="templets.aspx.cs" Inherits="velleno.web.templets" %>

<%@ Register Src="UserControls/FileUploader.ascx" TagName="FileUploader" TagPrefix="uc1" %>
<%@ Register Src="UserControls/pop.ascx" TagName="pop" TagPrefix="uc2" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="templets">
<head runat="server">
    <title></title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" />

    <script type="text/javascript" src="js/comm.js"></script>
    <script type="text/javascript" src="ckeditor/ckeditor.js"></script>
    <script type="text/javascript" src="js/templets.js"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:HiddenField ID="curFolderId" runat="server" />
    <asp:HiddenField ID="curTempletId" runat="server" />
    <asp:HiddenField ID="selectedTids" runat="server" />
    <asp:HiddenField ID="pasteSource" runat="server" />
    <asp:ScriptManager ID="s1" runat="server" EnablePageMethods="true" AsyncPostBackTimeout="1200">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <div class="menu" id="objMenu">
        <a accesskey="O" href="#" runat="server" id="Open" onserverclick="ShowData">打开</a>
        <a accesskey="A" href="#" onclick="toAddData()" id="appendData" runat="server">添加　　　 Alt+A</a>
        <a accesskey="S" href="#" onclick="return Search();" runat="server" id="Search">搜索 　　　Alt+S</a>
        <a accesskey="D" href="#" onclick="return design()" id="design" runat="server">设计 　　　Alt+D</a>
        <a accesskey="E" href="#" runat="server" id="export" onserverclick="ExportTemplet">导出　　　 Alt+E</a>
        <div></div>
        <a accesskey="T" href="#" onclick="return setSource()" id="cut" runat="server">剪切　　　 Alt+T</a>
        <a accesskey="C" href="#" onclick="return setSource()" id="copy" runat="server">复制　　　 Alt+C</a>
        <a accesskey="X" href="#" onclick="return del()" id="del" runat="server">删除 　　　Alt+X</a>
        <a accesskey="N" href="#" onclick="return rename()" id="rename" runat="server">重命名　　 Alt+N</a>
        <a accesskey="B" href="#" runat="server" id="fastFilter" onserverclick="ShowFastFilter">快捷筛选　 Alt+B</a>
        <a accesskey="F" href="#" runat="server" id="filtersAdmin">过滤器　　 Alt+F</a>
        <a href="#" onclick="shortcutAdded()" runat="server" id="shortcut" onserverclick="AddShortcut">添加快捷方式</a>
        <div></div>
        <a accesskey="M" href="#" runat="server" id="dataManage" onserverclick="ShowDataManage">数据管理　 Alt+M</a>
        <a accesskey="P" href="#" runat="server" id="showPower" onserverclick="ShowPower">权限 　　　Alt+P</a>
        <a accesskey="R" href="#" runat="server" id="showAttributes" onserverclick="ShowAttributes">属性 　　　Alt+R</a>
    </div>
    <div class="menu" id="folderMenu" runat="server">
        <a accesskey="O" href="#" onclick="return openFolder()">打开 　　　Alt+O</a>
        <a accesskey="D" href="#" onclick="return confirm('确定删除该文件夹吗？');" runat="server" id="delFolder" onserverclick="DelFolder">删除 　　　Alt+D</a>
        <a accesskey="N" href="#" onclick="return renameFolder()" runat="server" id="renameDir">重命名　　 Alt+N</a>
    </div>
    <div class="menu" id="bodyMenu" runat="server">
        <a accesskey="B" href="#" onclick="return setSelected()" id="backupSelected" runat="server" onserverclick="DataBackup">备份选中数据 Alt+B</a>
        <a accesskey="R" href="#" id="restore" runat="server" onserverclick="showRestore">从备份中恢复 Alt+R</a>
        <span id="forTemplet" runat="server">
        <a accesskey="A" href="#" onclick="return addTemplet()">添加模板　 　Alt+A</a>
        <a accesskey="I" href="#" id="import" runat="server" onserverclick="showRestore">导入模板　　 Alt+I</a>
        <a accesskey="E" href="#" onclick="return setSelected()" id="exportSelected" runat="server" onserverclick="ExportTemplet">导出选中模板 Alt+E</a>
        <a accesskey="F" href="#" id="exportAll" runat="server" onserverclick="ExportTemplet">导出所有模板 Alt+F</a>
        <div></div>
        <a accesskey="T" href="#" onclick="return setSource()" id="cutSelected" runat="server">剪切选中模板 Alt+T</a>
        <a accesskey="P" href="#" id="paste" runat="server" onserverclick="Paste">粘贴　 　　　Alt+P</a>
        <a accesskey="C" href="#" onclick="return addFolder();">新建文件夹　 Alt+C</a>
        </span>
    </div>
    <asp:UpdatePanel ID="upSortMenus" runat="server" RenderMode="Inline" UpdateMode="Conditional">
        <ContentTemplate>
        <div id="sub_sort" runat="server" class="menu" onmouseout="hideSubMenu(this)">
            <a accesskey="N" href="#" id="byName" runat="server" onserverclick="Sort">名称　 　　　Alt+N</a>
            <a accesskey="T" href="#" id="byTime" class="Ascending" runat="server" onserverclick="Sort">创建时间 　　Alt+T</a>
        </div>
     </ContentTemplate>
    </asp:UpdatePanel>
    <div class="menu" id="sub_filters"></div>
    <div id="filters" runat="server"></div>
    <uc2:pop ID="power" Width="420" HideOnOkClientClick="false" OnClientUpdated="setReadCond();" HelpSubject="power" OnOkClick="savePowers" runat="server">
    <ContentTemplate>
        <fieldset><legend>角色：<asp:DropDownList ID="roles" runat="server" AutoPostBack="true" OnSelectedIndexChanged="InitPower" /></legend>
            <div style="padding:0.5em 3px 3px 0">
            <asp:CheckBox ID="cbFullPower" runat="server" Text="完全控制" />
            <div id="rwPower" style="padding-left:20px">
                浏览权限：<span style="+margin-left:4px"><asp:DropDownList ID="ddlReadPower" runat="server"></asp:DropDownList></span>&nbsp;<asp:CheckBox ID="cbReadCond" Text="仅允许浏览符合条件的记录：" runat="server" /><a href="javascript:void(0);" onclick="return ShowFilter(this);">设置条件</a><img src="images/what.gif" alt="如何设置浏览权限？" onclick="What('SecLevel')" class="what" /><br />
                编辑权限：<asp:RadioButton runat="server" ID="rbNo" Text="无" GroupName="editPower" /><asp:RadioButton runat="server" ID="rbAll" Text="全部字段" GroupName="editPower" /><asp:RadioButton runat="server" ID="rbSome" Text="指定字段" GroupName="editPower" />
                        <fieldset id="fsMaintainField">
                        <asp:CheckBoxList ID="cblFields" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"></asp:CheckBoxList>
                </fieldset>
                <span id="spanOptions"><asp:CheckBox ID="cbEnAdd" Text="允许添加记录" runat="server" />　<asp:CheckBox ID="cbProtOthers" Text="禁止编辑他人添加的记录" runat="server" /></span>
            </div>
            </div>
        </fieldset>
        <asp:CheckBox ID="cbApplyToAll" Text="应用到所有角色" runat="server" />
    </ContentTemplate>
    </uc2:pop>
    <uc2:pop ID="attr" HelpSubject="templets" HideOnOkClientClick="false" Width="400" OnOkClick="saveAttributes" runat="server">
    <ContentTemplate>
    <AjaxControlToolkit:TabContainer ID="tabs" runat="server">
        <AjaxControlToolkit:TabPanel ID="tab1" runat="server" HeaderText="常规">
        <ContentTemplate>
            默认浏览视图：<asp:DropDownList ID="ddlViews" runat="server">
            </asp:DropDownList><br />
            默认排序方式：<asp:DropDownList ID="ddlSort" runat="server">
            </asp:DropDownList><asp:DropDownList ID="ddlfx" runat="server">
                <asp:ListItem Value="ASC">从小到大</asp:ListItem>
                <asp:ListItem Value="DESC">从大到小</asp:ListItem>
            </asp:DropDownList><br />
            默认保存目录：<asp:RadioButton ID="rbDir" GroupName="DefaultDir" runat="server" Text="" /><a href="#" title="点击选择目录" onclick="return showDirTree()" id="aDefaultDir" runat="server" onserverclick="DirChanged"></a>
                <asp:RadioButton ID="rbNone" GroupName="DefaultDir" Text="不关联到目录" runat="server" /><br />
            主标识：<asp:DropDownList ID="fieldList_m" runat="server"></asp:DropDownList><img src="images/what.gif" alt="查看解释" onclick="What('FirstIden')" class="what" /><br />
            副标识：<asp:DropDownList ID="fieldList_s" runat="server"></asp:DropDownList><img src="images/what.gif" alt="查看解释" onclick="What('SecondIden')" class="what" />
            <div id="aboutEshop" runat="server">
                <div class="sepline"></div>
                <asp:CheckBox ID="cbEShop" Text="启用电子商务功能" runat="server" OnCheckedChanged="cbEShop_changed" OnLoad="cbEShop_changed" AutoPostBack="True" />
                <asp:Literal ID="lblPrice" Text=" - 价格字段：" runat="server"></asp:Literal><asp:DropDownList ID="ddlPrice" runat="server">
                </asp:DropDownList>
            </div>
        </ContentTemplate>
        </AjaxControlToolkit:TabPanel>
        <AjaxControlToolkit:TabPanel ID="tab2" runat="server" HeaderText="数据保护">
        <ContentTemplate>
            <fieldset id="safe"><legend>保护方式</legend>
                <asp:CheckBox ID="cbDisRead" Text="禁止浏览" runat="server" />&nbsp;
                <asp:CheckBox ID="cbDisEdit" Text="禁止编辑" runat="server" />&nbsp;
                <asp:CheckBox ID="cbDisDel" Text="禁止删除" runat="server" />
            </fieldset>
            <asp:CheckBox ID="cbRange" Text="仅保护符合条件的记录：" runat="server" /><a href="javascript:void(0);" onclick="return ShowFilter(this);">设置条件</a><br />
            <br />
            <fieldset><legend>其它选项</legend>
                <asp:CheckBox ID="cbDisAdd" Text="禁止添加/导入数据" runat="server" />&nbsp; <asp:CheckBox ID="cbDisExport" Text="禁止导出/备份数据" runat="server" />
                                <asp:CheckBoxList ID="cblRoles" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:CheckBoxList>                
            </fieldset>
        </ContentTemplate>
        </AjaxControlToolkit:TabPanel>
    </AjaxControlToolkit:TabContainer>
    </ContentTemplate>
    </uc2:pop>
    <uc2:pop ID="ff" Width="450" HideOnOkClientClick="false" OnClientCanel="$('#curFilterTid').val('');" OnOkClientClick="return checkCond();" OnClientUpdated="InitFilter('ff_popup');" HelpSubject="fastFilter" OnOkClick="doFilter" runat="server">
    <ContentTemplate>
        <asp:HiddenField ID="curFilterTid" runat="server" />
        <ul id="ulFilter" runat="server"></ul>
        <a href="#" onclick="return SaveSC();" class="saveasShortcut">保存为快捷方式</a><span id="saveShortcut" class="hidden">：<asp:TextBox ID="tbShortcutName" runat="server" /><asp:ImageButton ID="saveShortcut" runat="server" ToolTip="保存" ImageAlign="AbsMiddle" OnClick="SaveasShortcut" ImageUrl="images/saveShortcut.gif" /></span>
        <AjaxControlToolkit:TextBoxWatermarkExtender TargetControlID="tbShortcutName" WatermarkText="输入快捷方式名称" WatermarkCssClass="gray" runat="server" />
    </ContentTemplate>
    </uc2:pop>
    <uc2:pop ID="dm" ShowOkButton="false" OnClientUpdated="try{initLytebox();}catch(e){}" CanelButtonText="关闭" Width="412" runat="server">
    <ContentTemplate>
        <fieldset id="fsData" runat="server"><legend>数据管理</legend>
            <div class="pad">
                <asp:Button ID="backup" runat="server" class="btn" Text="备份" OnClick="DataBackup" />
                <asp:Button ID="clearAll" runat="server" OnClick="ClearAll" Text="清空" OnClientClick="return confirm('该操作将会清空所有基于此模板的数据，且不可恢复。请务必慎重!\n确定要全部清空吗？');" CssClass="btn" />
                <asp:Button ID="removeTo" runat="server" OnClientClick="return showDirTree()" OnClick="RemoveTo" CssClass="btn" Text="移到指定目录" Width="90px" />
            </div>
        </fieldset><br />
        <fieldset id="fsIO" runat="server"><legend>数据交换</legend>
            <div class="pad">
                <input type="button" id="uploadXls" onclick="return false;" class="btn" style="width:66px" value="导入Excel" runat="server" />
                <asp:Button ID="btnToExcel" runat="server" OnClick="ToExcel" Text="导出Excel" Width="72px" ToolTip="将数据导出到一个Excel文件" class="btn" />
                <asp:Button ID="excel" runat="server" OnClick="MakeExcelTemplet" Text="下载Excel表单" Width="94px" ToolTip="下载Excel表单以批量录入可供导入的数据" class="btn" />
                <div id="fu"><input id="xlsToUpload" runat="server" type="file" contenteditable="false" name="xlsToUpload" title="从一个Excel文件或包含Excel文件的ZIP文件包导入，并用于更新或追加数据" onchange="return xlsFileUpload();" /></div>
            </div>
        </fieldset><br />
        <fieldset id="update" runat="server">
            <legend>批量更新：<asp:DropDownList ID="ddlFieldsForUpdate" OnSelectedIndexChanged="SetEditControls" AutoPostBack="true" runat="server"></asp:DropDownList></legend>
            <div id="editArea" style="padding:2px" runat="server">
            <asp:TextBox ID="_tb" Width="99%" Visible="false" runat="server" />
            <span id="ddlspan" visible="false" runat="server"><asp:Literal ID="ddltext" runat="server"></asp:Literal><asp:DropDownList ID="_ddl" runat="server"></asp:DropDownList></span>
            <asp:CheckBox ID="_cb" runat="server" Visible="false" />
            <asp:CheckBoxList ID="_cbl" runat="server" Width="100%" RepeatDirection="Horizontal" RepeatLayout="Flow" Visible="false"></asp:CheckBoxList>
            <asp:RadioButtonList ID="_rbl" runat="server" Width="100%" RepeatLayout="Flow" RepeatDirection="Horizontal" Visible="false"></asp:RadioButtonList>
            <asp:TextBox ID="_ck" runat="server" CssClass="ck" TextMode="MultiLine" Visible="false"></asp:TextBox>
            <uc1:FileUploader ID="_uploader" runat="server" Visible="false" />
            <table id="_hl" runat="server" cellspacing="0" style="table-layout:fixed;width:98%" visible="false">
                <tr><td style="width:60px">链接文字：</td><td><asp:TextBox ID="_tbText" Width="99%" runat="server" /></td></tr>
                <tr><td>链接地址：</td><td><asp:TextBox ID="_tbUrl" Width="99%" runat="server" /></td></tr>
            </table>
            </div>
        </fieldset>
        <table id="updateFilter" runat="server">
            <tr>
        <td>
            <asp:CheckBox ID="cbFilter" runat="server" Text="仅更新符合条件的记录：" /><a href="javascript:void(0);" onclick="return ShowFilter(this);">设置条件</a>
        </td>
        <td align="right">
            <asp:Button ID="btnUpdate" runat="server" Text="更新" OnClientClick="return doConfirm();" OnClick="BatchUpdate" CssClass="btn" />
        </td>
            </tr>
        </table>
    </ContentTemplate>
    </uc2:pop>
    <uc2:pop ID="res" ShowOkButton="false" OnClientCanel="InitRestore();" runat="server">
    <ContentTemplate>
            <div class="pad">
                <span>当前位置：<a href='javascript:void();' id="dirpath">备份根目录</a></span>
                <p>
                    单击文件夹进入</p>
                <input type="button" id="upload" runat="server" onclick="return ajaxFileUpload();" value="导入" />
        </span>
        <div id="msg" class="hide">操作已成功完成！</div>
        </div>
    </ContentTemplate>
    </uc2:pop>
    <asp:UpdatePanel ID="upDirs" OnPreRender="AttMouseEvent" ChildrenAsTriggers="false" runat="server" RenderMode="Inline" UpdateMode="Conditional">
    </asp:UpdatePanel>
    <asp:UpdatePanel ID="objsDiv" OnPreRender="AttMouseEvent" EnableViewState="false" ChildrenAsTriggers="false" runat="server" RenderMode="Inline" UpdateMode="Conditional">
    </asp:UpdatePanel>
    <input type="button" id="Updater" runat="server" class="hide" onserverclick="BindAll" />
    <asp:Image ID="loading" ImageUrl="images/loading.gif" runat="server" />
    <AjaxControlToolkit:AlwaysVisibleControlExtender runat="server" ID="avce"
        TargetControlID="loading" HorizontalSide="Center" VerticalSide="Middle">
    </AjaxControlToolkit:AlwaysVisibleControlExtender>
    </form>
    <script type="text/javascript" src="js/inpufilter.js"></script>
    <script type="text/javascript" src="js/datepicker/WdatePicker.js"></script>
</body>
</html>
