<%@ Page Language="C#" AutoEventWireup="true" ValidateRequest="false" EnableViewStateMac="true" EnableEventValidation="false" Inherits="velleno.templets" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="templets">
<head runat="server">
    <title></title>
    <script type="text/javascript" src="js/comm.js"></script>
    <script type="text/javascript" src="js/datepicker/WdatePicker.js"></script>
    <script type="text/javascript" src="ckeditor/ckeditor.js"></script>
    <script type="text/javascript" src="js/templets.js"></script>
</head>
<body>
    <form id="form1" runat="server">
<asp:ScriptManager ID="s1" runat="server" EnablePageMethods="true" AsyncPostBackTimeout="1200" OnAsyncPostBackError="AsyncError"><Scripts><asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" /></Scripts></asp:ScriptManager>
<asp:HiddenField ID="curFolderId" runat="server" /> <asp:HiddenField ID="curTempletId" runat="server" /> <asp:HiddenField ID="selectedTids" runat="server" /> <asp:HiddenField ID="pasteSource" runat="server" /> <asp:HiddenField ID="curFilterTid" runat="server" />
<div id="curInfo" runat="server"></div>
<div id="bodyMenu" runat="server"><a id="addfolder" runat="server" href="#" onclick="return addFolder();">新建文件夹</a> <a id="delFolder" runat="server" href="#" onserverclick="DelFolder">删除文件夹</a> <input type="button" id="Updater" runat="server" class="btn" value="刷新" onserverclick="BindAll" /> <div id="forTemplet" runat="server"><a href="#" onclick="return addTemplet();">新建模板</a> <a href="#" onclick="return importTemplet();">导入模板</a><input type="file" id="templetFile" accept=".templet" title="导入模板文件" onchange="return uploadTemplet(this);" /></div></div><div id="folderMenu" runat="server"></div><div id="audient" runat="server"></div><div id="sepAdv" runat="server"></div><div id="sub_adv" runat="server"></div>
<div class="menu" id="objMenu"><a id="Open" runat="server" href="#" onserverclick="ShowData">打开</a> <a id="appendData" runat="server" href="#" onclick="toAddData();return false;">添加</a> <a id="Search" runat="server" href="#" onclick="return Search();">搜索</a> <a id="design" runat="server" href="#" onclick="return design();">设计</a> <a id="export" runat="server" href="#" onserverclick="ExportTemplet">导出</a> <a id="exportSelected" runat="server" href="#" onserverclick="ExportTemplet">导出选中的模板</a> <a id="backupSelected" runat="server" href="#" onserverclick="DataBackup">备份选中的数据</a> <a id="operaAll" runat="server" href="#" onserverclick="ExportOrBackupAll">全部导出/备份</a> <a id="copy" runat="server" href="#" onclick="return copyTemplet();">复制</a> <a id="cut" runat="server" href="#" onclick="return cutTemplet();">剪切</a> <a id="paste" runat="server" href="#" onclick="return pasteTemplet();" onserverclick="Paste">粘贴</a> <a id="del" runat="server" href="#" onclick="return delTemplet();">删除</a> <a id="rename" runat="server" href="#" onclick="return renameTemplet();">重命名</a> <a id="showPower" runat="server" href="#" onserverclick="ShowPower">权限</a> <a href="#" onclick="return listPower();">权限列表</a> <a id="showAttrs" runat="server" href="#" onserverclick="ShowAttributes">属性</a> <a id="filtersAdmin" runat="server" href="#" onclick="return filtersAdmin();">过滤器</a> <a id="fastFilter" runat="server" href="#" onserverclick="ShowFastFilter">快速筛选</a> <a href="#" onclick="shortcutAdded()" runat="server" id="shortcut" onserverclick="AddShortcut">添加快捷方式</a> <a id="dataManage" runat="server" href="#" onserverclick="ShowDataManage">数据管理</a> <div id="restore" runat="server"><a href="#" onclick="return toRestore();">从备份中恢复</a></div> <a id="ams" runat="server" href="#" onserverclick="ShowMsPop">编号规则</a> <a id="aAddFlow" runat="server" href="#" onclick="return addFlow();">工作流</a> <a id="tsOnline" runat="server" href="https://valberex.example/templets/" target="_blank">在线模板</a> <a id="aAdv" runat="server" href="#" onclick="return false;">高级</a></div>
<div class="sort">排序：<a id="byName" runat="server" href="#" onserverclick="BindAll">名称</a> <a id="byTime" runat="server" href="#" onserverclick="BindAll">时间</a> <a id="byCustom" runat="server" href="#" onserverclick="BindAll">自定义</a> 搜索：<input type="text" id="keyword" /><a id="seek" runat="server" href="#" onclick="__doPostBack('seek', $f('keyword').value); return false;" onserverclick="BindAll">搜索</a></div>
<asp:Button ID="btnOpera" runat="server" Text="" OnClick="ExeOpera" CssClass="hide" /> <asp:Button ID="btnUq" runat="server" Text="" OnClick="RelationOpera" CssClass="hide" />
<asp:UpdatePanel ID="build" runat="server" UpdateMode="Conditional" OnLoad="InitBuild"><ContentTemplate><span></span></ContentTemplate></asp:UpdatePanel>
<asp:UpdatePanel ID="upDirs" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
<div id="filters" runat="server"></div>
<asp:UpdatePanel ID="objsDiv" runat="server" UpdateMode="Conditional" OnLoad="AttMouseEvent"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
<uc1:pop ID="power" runat="server" OnOkClick="savePowers" Title="权限"><ContentTemplate>
<div>角色： <asp:DropDownList ID="roles" runat="server" AutoPostBack="true" OnSelectedIndexChanged="InitPower"></asp:DropDownList></div>
<div id="powerAs" runat="server"><asp:CheckBox ID="cbPowerAs" runat="server" Text="沿用模板权限" /> <asp:DropDownList ID="ddlPowerFrom" runat="server"></asp:DropDownList></div>
<div><asp:CheckBox ID="cbApplyToAll" runat="server" Text="应用到所有角色" /> <asp:CheckBox ID="cbFullPower" runat="server" Text="完全控制" /></div>
<div>编辑： <asp:RadioButton ID="rbNo" runat="server" Text="不可编辑" GroupName="fieldsPower" /> <asp:RadioButton ID="rbAll" runat="server" Text="全部字段" GroupName="fieldsPower" /> <asp:RadioButton ID="rbSome" runat="server" Text="部分字段" GroupName="fieldsPower" /> <asp:CheckBoxList ID="cblFields" runat="server" RepeatLayout="Flow"></asp:CheckBoxList></div>
<div><asp:CheckBox ID="cbProtOthers" runat="server" Text="不可编辑他人添加的记录" /> <asp:CheckBox ID="cbEnAdd" runat="server" Text="可添加" /> <asp:CheckBox ID="cbEditCond" runat="server" Text="编辑条件" /></div>
<div>浏览保密级别： <asp:DropDownList ID="ddlReadPower" runat="server"></asp:DropDownList> <asp:CheckBox ID="cbReadCond" runat="server" Text="浏览条件" /> <asp:CheckBox ID="cbHide" runat="server" Text="隐藏" /></div>
<div id="divMent" runat="server"><asp:CheckBox ID="cbReadMent" runat="server" Text="查看评论" /> <asp:CheckBox ID="cbWriteMent" runat="server" Text="发表评论" /> <asp:CheckBox ID="cbAdminMent" runat="server" Text="管理评论" /></div>
<div id="dataOpera" runat="server"><asp:DropDownList ID="ddlDataOpera" runat="server"><asp:ListItem Value="Disable">只能通过流程访问</asp:ListItem><asp:ListItem Value="Readonly">流程外只读</asp:ListItem><asp:ListItem Value="Enable">流程外只能新建</asp:ListItem></asp:DropDownList></div>
</ContentTemplate></uc1:pop>
<uc1:pop ID="attr" runat="server" OnOkClick="saveAttributes" Title="属性"><ContentTemplate>
<div>默认视图： <asp:DropDownList ID="ddlViews" runat="server"></asp:DropDownList>  手机： <asp:DropDownList ID="mViews" runat="server"></asp:DropDownList></div>
<div id="defFilter" runat="server"><asp:DropDownList ID="ddlFilter" runat="server"></asp:DropDownList></div>
<div>字段数： <asp:Literal ID="fCount" runat="server" />  记录数： <asp:Literal ID="rCount" runat="server" /></div>
<div>唯一键： <asp:CheckBoxList ID="uKeys" runat="server" RepeatLayout="Flow"></asp:CheckBoxList></div>
<div><asp:CheckBox ID="cbValidator" runat="server" Text="数据校验" /> <asp:TextBox ID="tbErr" runat="server" /></div>
<div id="liOpr" runat="server"></div>
<asp:UpdatePanel ID="divOpr" runat="server" UpdateMode="Conditional"><ContentTemplate><div id="oprs" runat="server"></div><div id="divAddOpr" runat="server"><a id="aAddOpr" runat="server" href="#" onserverclick="ShowOpr">添加自定义操作</a></div></ContentTemplate></asp:UpdatePanel>
<div>默认排序： <asp:DropDownList ID="ddlSort" runat="server"></asp:DropDownList> <asp:DropDownList ID="ddlfx" runat="server"><asp:ListItem Value="ASC">升序</asp:ListItem><asp:ListItem Value="DESC">降序</asp:ListItem></asp:DropDownList></div>
<div id="divDir" runat="server"><asp:RadioButton ID="rbNone" runat="server" Text="不保存到目录" GroupName="dir" /> <asp:RadioButton ID="rbDir" runat="server" Text="保存到目录：" GroupName="dir" /> <a id="aDefaultDir" runat="server" href="#" onclick="return showDirTree()" onserverclick="DirChanged">选择目录</a></div>
<div>手机列表字段： <asp:DropDownList ID="fieldList_m" runat="server"></asp:DropDownList></div>
<div id="aboutEshop" runat="server"><asp:CheckBox ID="cbEShop" runat="server" Text="电子商务" AutoPostBack="true" OnCheckedChanged="cbEShop_changed" /><div id="lblPrice" runat="server">价格字段：</div><asp:DropDownList ID="ddlPrice" runat="server"></asp:DropDownList></div>
<div>缩略图： <asp:DropDownList ID="ddlThumb" runat="server"></asp:DropDownList> <asp:CheckBoxList ID="cblViews" runat="server" RepeatLayout="Flow"></asp:CheckBoxList></div>
<div><asp:CheckBox ID="cbComment" runat="server" Text="启用评论" /> <asp:CheckBox ID="cbAdminBySelf" runat="server" Text="评论者可管理自己的评论" /> <asp:CheckBox ID="cbAdminOwn" runat="server" Text="记录作者可管理评论" /> <asp:CheckBoxList ID="cblRoles" runat="server" RepeatLayout="Flow"></asp:CheckBoxList></div>
<div><asp:CheckBox ID="cbDisRead" runat="server" Text="禁止浏览" /> <asp:CheckBox ID="cbDisEdit" runat="server" Text="禁止编辑" /> <asp:CheckBox ID="cbDisDel" runat="server" Text="禁止删除" /> <asp:CheckBox ID="cbDisAdd" runat="server" Text="禁止添加" /> <asp:CheckBox ID="cbDisExport" runat="server" Text="禁止导出" /> <asp:CheckBox ID="cbDisPrint" runat="server" Text="禁止打印" /> <asp:CheckBox ID="cbRange" runat="server" Text="保护范围" /> <a href="#" onclick="return ShowFilter($f('curTempletId').value, 'TempFilter');">设置条件</a></div>
<div id="liFlow" runat="server"></div>
<div id="wfArea" runat="server"><a id="aFlow" runat="server" href="#">aFlow</a> <img id="imgDel" runat="server" src="images/del.gif" alt="" /></div>
<asp:UpdatePanel ID="divFields" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
<asp:UpdatePanel ID="relation" runat="server" UpdateMode="Conditional"><ContentTemplate><div id="parent" runat="server">父模板：<ul id="ulParent" runat="server"></ul></div><div id="subArea" runat="server">子模板：<ul id="ulSub" runat="server"></ul></div><div id="divAddSub" runat="server"><a href="#" onclick="return toAddRel();">添加子模板</a></div><div id="divAddUq" runat="server"><a href="#" onclick="return addUq();">添加组合</a></div></ContentTemplate></asp:UpdatePanel>
<div>生成： <ul id="ulGeners" runat="server"></ul> <div><a href="#" onclick="return addGener();">添加生成</a></div></div>
<div>结转： <ul id="ulCos" runat="server"></ul> <div id="coSrcs" runat="server"></div> <div><a href="#" onclick="return addCo();">添加结转</a></div></div>
<div>提醒： <ul id="ulReminds" runat="server"></ul> <div id="divAddRem" runat="server"><a href="#" onclick="return addRemind();">添加提醒</a></div></div>
<asp:Button ID="btnRel" runat="server" CssClass="hide" OnClick="RelationOpera" /><asp:Button ID="btnSub" runat="server" CssClass="hide" OnClick="toAddRel" /><asp:Button ID="btnRem" runat="server" CssClass="hide" OnClick="OperaRemind" /><asp:Button ID="btnGen" runat="server" CssClass="hide" OnClick="OperaBuilder" /><asp:Button ID="btnCo" runat="server" CssClass="hide" OnClick="OperaCo" /><asp:Button ID="btnOpr" runat="server" CssClass="hide" OnClick="OperaOpr" />
</ContentTemplate></uc1:pop>
<uc1:pop ID="sub" runat="server" OnOkClick="AddRelation" Title="子模板"><ContentTemplate>
<div>子模板： <asp:DropDownList ID="ddlChildren" runat="server" AutoPostBack="true" OnSelectedIndexChanged="FillRelatedFields"></asp:DropDownList></div>
<div id="subMsg" runat="server"></div>
<div id="subZone" runat="server">关联字段：<asp:DropDownList ID="ddlCurFields" runat="server"></asp:DropDownList> = <div id="union" runat="server"><asp:DropDownList ID="ddlSubFields" runat="server"></asp:DropDownList></div><div id="unionMsg" runat="server"></div></div>
<div><asp:CheckBox ID="cbUpdate" runat="server" Text="同步更新" /> <asp:CheckBox ID="cbDel" runat="server" Text="同步删除" /> <asp:CheckBox ID="cbAdd" runat="server" Text="同步添加" /> <asp:CheckBox ID="cbRequired" runat="server" Text="必须有子记录" /> <asp:CheckBox ID="cbProtect" runat="server" Text="锁定条件" /></div>
</ContentTemplate></uc1:pop>
<uc1:pop ID="adduq" runat="server" ShowOkButton="false" Title="添加组合"><ContentTemplate>
<div>模板： <asp:DropDownList ID="ddlUqts" runat="server"></asp:DropDownList></div>
<div id="uqZone" runat="server"><asp:DropDownList ID="curfs" runat="server"></asp:DropDownList> <asp:DropDownList ID="curfs2" runat="server"></asp:DropDownList> <asp:DropDownList ID="curfs3" runat="server"></asp:DropDownList></div>
<div id="uqMsg" runat="server"></div>
</ContentTemplate></uc1:pop>
<uc1:pop ID="opr" runat="server" OnOkClick="SaveOpr" HideOnOkClientClick="false" Title="自定义操作"><ContentTemplate>
<div>名称： <asp:TextBox ID="tbOprName" runat="server" /></div>
<ul id="oprActs"><li><asp:DropDownList ID="fs1" runat="server"></asp:DropDownList> = <asp:TextBox ID="tbValue1" runat="server" /></li>
<li id="li2" runat="server"><asp:DropDownList ID="fs2" runat="server"></asp:DropDownList> = <asp:TextBox ID="tbValue2" runat="server" /></li>
<li id="li3" runat="server"><asp:DropDownList ID="fs3" runat="server"></asp:DropDownList> = <asp:TextBox ID="tbValue3" runat="server" /></li>
<li id="li4" runat="server"><asp:DropDownList ID="fs4" runat="server"></asp:DropDownList> = <asp:TextBox ID="tbValue4" runat="server" /></li>
<li id="li5" runat="server"><asp:DropDownList ID="fs5" runat="server"></asp:DropDownList> = <asp:TextBox ID="tbValue5" runat="server" /></li></ul>
<a id="addopr" runat="server" href="#" onclick="return addOprAct(this);">添加动作</a>
<div>变量： <asp:DropDownList ID="ddlVars" runat="server"></asp:DropDownList></div>
<div>授权角色： <asp:TextBox ID="oprRoles" runat="server" /></div>
<div><asp:CheckBox ID="cbOprOnly" runat="server" Text="仅用于符合条件的记录" /> <a href="#" onclick="return ShowFilter($f('curTempletId').value, 'OprCond');">设置条件</a></div>
</ContentTemplate></uc1:pop>
<uc1:pop ID="gen" runat="server" OnOkClick="AddGenerator" Title="生成"><ContentTemplate>
<div>来源： <asp:DropDownList ID="ddlSource" runat="server" AutoPostBack="true" OnSelectedIndexChanged="GenerSourceChanged"></asp:DropDownList>  生成到： <asp:DropDownList ID="apply" runat="server"></asp:DropDownList></div>
<div>映射： <asp:DropDownList ID="mapSrc" runat="server"></asp:DropDownList> <asp:DropDownList ID="mapTarget" runat="server"></asp:DropDownList> <a href="#" onclick="return addGenMap();">添加映射</a></div>
<div id="maps" runat="server"></div>
<div id="mapMsg" runat="server"></div>
<div><asp:CheckBox ID="cbCond" runat="server" Text="条件" /> <asp:CheckBox ID="cbDelsrc" runat="server" Text="删除源记录" /> <asp:CheckBox ID="cbToedit" runat="server" Text="生成后编辑" /></div>
</ContentTemplate></uc1:pop>
<uc1:pop ID="rem" runat="server" OnOkClick="AddRemind" Title="提醒"><ContentTemplate>
<asp:UpdatePanel ID="remind" runat="server" UpdateMode="Conditional"><ContentTemplate><div>名称： <asp:TextBox ID="tbRemindName" runat="server" /></div>
<div><asp:RadioButton ID="rbLoop" runat="server" Text="周期检查" GroupName="remindMode" /> <asp:RadioButton ID="rbUpdate" runat="server" Text="数据更新时" GroupName="remindMode" />  检查： <asp:DropDownList ID="ddlTime" runat="server"><asp:ListItem Value="1">定时检查</asp:ListItem><asp:ListItem Value="2">添加或更新时</asp:ListItem><asp:ListItem Value="4">流程被否决时</asp:ListItem></asp:DropDownList></div>
<div>开始： <asp:TextBox ID="tbStart" runat="server" />  每 <asp:TextBox ID="tbFqcy" runat="server" /> <asp:DropDownList ID="ddlTimeUnit" runat="server"><asp:ListItem Value="Minute">分钟</asp:ListItem><asp:ListItem Value="Hour">小时</asp:ListItem><asp:ListItem Value="Day">天</asp:ListItem><asp:ListItem Value="Week">周</asp:ListItem><asp:ListItem Value="Month">月</asp:ListItem><asp:ListItem Value="Quarter">季度</asp:ListItem><asp:ListItem Value="Year">年</asp:ListItem></asp:DropDownList></div>
<div><asp:CheckBox ID="cbIgnore" runat="server" Text="忽略未变化的" /> <asp:CheckBox ID="cbCon" runat="server" Text="附带数据" /></div>
<div>通知方式： <asp:CheckBox ID="cbMsg" runat="server" Text="消息" /> <asp:CheckBox ID="cbSms" runat="server" Text="短信" /> <asp:CheckBox ID="cbMail" runat="server" Text="邮件" /> <asp:CheckBox ID="cbWx" runat="server" Text="微信" /> <asp:CheckBox ID="cbFs" runat="server" Text="飞书" /></div>
<div>接收者： <a id="aExer" runat="server" href="#">aExer</a></div>
<div><asp:CheckBox ID="cbSend" runat="server" Text="附带发送" /> <asp:DropDownList ID="ddlSend" runat="server" AutoPostBack="true" OnSelectedIndexChanged="FillSend"><asp:ListItem Value="Report">报表</asp:ListItem><asp:ListItem Value="Chart">图表</asp:ListItem><asp:ListItem Value="Detail">明细</asp:ListItem></asp:DropDownList> <asp:DropDownList ID="ddlLays" runat="server"></asp:DropDownList></div></ContentTemplate></asp:UpdatePanel>
</ContentTemplate></uc1:pop>
<uc1:pop ID="co" runat="server" OnOkClick="SaveCarryover" Title="结转"><ContentTemplate>
<div><asp:CheckBox ID="cbStat" runat="server" Text="结转统计结果" /> <asp:DropDownList ID="tsStat" runat="server"></asp:DropDownList> <asp:CheckBox ID="cbDelStat" runat="server" Text="结转前清空" /> <asp:DropDownList ID="ddlDelStat" runat="server"><asp:ListItem Value="All">全部</asp:ListItem><asp:ListItem Value="Period">本期</asp:ListItem></asp:DropDownList></div>
<div><asp:CheckBox ID="cbGroup" runat="server" Text="分组统计" /> <asp:DropDownList ID="ddlGroup" runat="server"></asp:DropDownList> <asp:DropDownList ID="tarGroup" runat="server"></asp:DropDownList> <asp:DropDownList ID="ddlGroup2" runat="server"></asp:DropDownList> <asp:DropDownList ID="tarGroup2" runat="server"></asp:DropDownList> <asp:DropDownList ID="ddlGroup3" runat="server"></asp:DropDownList> <asp:DropDownList ID="tarGroup3" runat="server"></asp:DropDownList></div>
<div><asp:CheckBox ID="cbList" runat="server" Text="结转源数据" /> <asp:DropDownList ID="tsList" runat="server"></asp:DropDownList> <asp:CheckBox ID="cbDelList" runat="server" Text="结转前清空" /> <asp:DropDownList ID="ddlDelList" runat="server"><asp:ListItem Value="All">全部</asp:ListItem><asp:ListItem Value="Period">本期</asp:ListItem></asp:DropDownList></div>
<div><asp:CheckBox ID="delCoSrc" runat="server" Text="结转后删除源数据" /> <asp:CheckBox ID="cbCocond" runat="server" Text="结转条件" /></div>
<div>同步结转： <asp:CheckBoxList ID="cblSyns" runat="server" RepeatLayout="Flow"></asp:CheckBoxList></div>
<div><asp:CheckBox ID="cbMoment" runat="server" Text="结转时机" /> <asp:DropDownList ID="ddlMoment" runat="server"><asp:ListItem Value="OnChange">数据变化时</asp:ListItem><asp:ListItem Value="Week">每周</asp:ListItem><asp:ListItem Value="Month">每月</asp:ListItem><asp:ListItem Value="Quarter">每季度</asp:ListItem><asp:ListItem Value="Year">每年</asp:ListItem><asp:ListItem Value="Day">每天</asp:ListItem><asp:ListItem Value="Hour">每小时</asp:ListItem><asp:ListItem Value="Minute">每隔（分钟）</asp:ListItem></asp:DropDownList> <asp:DropDownList ID="ddlTimepos" runat="server"><asp:ListItem Value="Front">开始后</asp:ListItem><asp:ListItem Value="Back">结束前</asp:ListItem></asp:DropDownList> <asp:TextBox ID="tbDays" runat="server" /> <asp:CheckBox ID="cbAuto" runat="server" Text="自动结转" /></div>
<div>按钮文字： <asp:TextBox ID="coBtnText" runat="server" /></div>
<div id="btns" runat="server"></div>
</ContentTemplate></uc1:pop>
<uc1:pop ID="ms" runat="server" ShowOkButton="false" Title="编号规则"><ContentTemplate>
<div><asp:CheckBox ID="cbPrefix" runat="server" Text="前缀" /> <asp:TextBox ID="tbPrefix" runat="server" /> <asp:CheckBox ID="cbRandom" runat="server" Text="随机字符" /></div>
<div><asp:CheckBox ID="cbTime" runat="server" Text="时间" /> <asp:TextBox ID="tbTime" runat="server" /></div>
<div><asp:CheckBox ID="cbSerial" runat="server" Text="顺序号" /> <asp:TextBox ID="tbSerial" runat="server" /> <asp:TextBox ID="tbInitValue" runat="server" /> <asp:TextBox ID="tbStep" runat="server" /> <asp:DropDownList ID="ddlLoop" runat="server"><asp:ListItem Value="none">无</asp:ListItem><asp:ListItem Value="day">日</asp:ListItem><asp:ListItem Value="month">月</asp:ListItem><asp:ListItem Value="年">年</asp:ListItem></asp:DropDownList></div>
<div><asp:CheckBox ID="cbSuffix" runat="server" Text="后缀" /> <asp:TextBox ID="tbSuffix" runat="server" /></div>
</ContentTemplate></uc1:pop>
<uc1:pop ID="dm" runat="server" ShowOkButton="false" Title="数据管理"><ContentTemplate>
<div id="fsData" runat="server"><asp:Button ID="backup" runat="server" Text="备份数据" OnClick="DataBackup" /> <asp:Button ID="removeTo" runat="server" Text="移到指定目录" OnClientClick="return showDirTree()" OnClick="RemoveTo" /><asp:Literal ID="phCos" runat="server" /><asp:Button ID="btnDoCo" runat="server" CssClass="hide" OnClick="DoCarryover" /><asp:Button ID="clearAll" runat="server" Text="清空" OnClick="ClearAll" OnClientClick="return confirm('该操作将会清空所有基于此模板的数据，且不可恢复。确定要全部清空吗？');" /></div>
<div id="fsIO" runat="server"><div id="uploadXls" runat="server"><a href="#" onclick="return importXls();">从Excel导入</a></div><asp:Button ID="excel" runat="server" Text="下载Excel模板" OnClick="MakeExcelTemplet" /> <asp:Button ID="btnToExcel" runat="server" Text="导出到Excel" OnClick="ToExcel" /></div>
<div id="update" runat="server">更新：<asp:DropDownList ID="forUpdate" runat="server" AutoPostBack="true" OnSelectedIndexChanged="SetEditControls"></asp:DropDownList> 为 <asp:DropDownList ID="ddlValue" runat="server"></asp:DropDownList> <asp:TextBox ID="_tb" runat="server" /> <asp:TextBox ID="_ck" runat="server" TextMode="MultiLine" /> <asp:DropDownList ID="_ddl" runat="server"></asp:DropDownList> <asp:RadioButtonList ID="_rbl" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"></asp:RadioButtonList> <asp:CheckBoxList ID="_cbl" runat="server" RepeatLayout="Flow"></asp:CheckBoxList> <asp:CheckBox ID="_cb" runat="server" Text="" /> <asp:TextBox ID="_tbUrl" runat="server" /> <asp:TextBox ID="_tbText" runat="server" /><table id="updateFilter" runat="server"><tr><td><asp:CheckBox ID="cbFilter" runat="server" Text="仅更新符合条件的记录" /> <a href="#" onclick="return ShowFilter($f('curTempletId').value, 'TempFilter');">设置条件</a></td></tr></table><asp:Button ID="btnUpdate" runat="server" Text="更新" OnClick="BatchUpdate" /></div>
</ContentTemplate></uc1:pop>
<uc1:pop ID="ff" runat="server" OnOkClick="doFilter" Title="快速筛选"><ContentTemplate>
<asp:Button ID="btnSc" runat="server" CssClass="hide" OnClick="AddShortcut" /><ul id="ulFilter" runat="server"></ul>
</ContentTemplate></uc1:pop>
<uc1:pop ID="rps" runat="server" ShowOkButton="false" Title="权限列表"><ContentTemplate>
<asp:PlaceHolder ID="phPowers" runat="server" />
</ContentTemplate></uc1:pop>
    </form>
</body>
</html>
