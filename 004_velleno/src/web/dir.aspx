<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.dir" EnableViewStateMac="true" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc2" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="dir">
<head runat="server"><title></title><meta http-equiv="X-UA-Compatible" content="IE=7" />
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/dir.js" type="text/javascript"></script>
    <script src="js/lytebox.js" type="text/javascript" defer="defer"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:HiddenField ID="curId" runat="server" /><asp:HiddenField ID="curObjItem" runat="server" /><asp:HiddenField ID="pasteSource" runat="server" />
    <asp:ScriptManager ID="s1" runat="server" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <div class="menu">
        <a accesskey="D" href="#" onclick="return delConfirm()" id="delObjItem" runat="server" onserverclick="DelObjItem">删除 　　　Alt+D</a>
        <a accesskey="E" href="#" onclick="return editObj()">编辑　　　 Alt+E</a>
        <a accesskey="N" href="#" onclick="return renameObj()">重命名　　 Alt+N</a>
        <a accesskey="F" href="#" onclick="return toFav()" id="addFavorite" runat="server">收藏　　　 Alt+F</a>
        <a accesskey="B" href="#" onclick="return toCart()" id="cart" runat="server">加入购物车 Alt+B</a>
        <div></div>
        <a href="#" onclick="return openTemplet()">查看同类型</a>
        <a accesskey="A" href="#" id="objAttr" runat="server" onserverclick="ShowObjAttributes">属性　 　　Alt+A</a>
    </div>
    <div class="menu" id="dirMenu">
        <a accesskey="O" href="#" onclick="return openDir()">打开 　　　Alt+O</a>
        <a accesskey="X" href="#" onclick="return setSource('cut','dir')" id="cutDir">剪切 　　　Alt+X</a>
        <a accesskey="D" href="#" onclick="return delConfirm()" id="delDir" runat="server" onserverclick="DelDir">删除 　　　Alt+D</a>
        <a accesskey="N" href="#" onclick="return renameDir()" id="renameDir" runat="server">重命名　　 Alt+N</a>
        <a accesskey="F" href="#" onclick="return Search()">搜索　　　 Alt+F</a>
        <a href="#" id="shortcut" runat="server" onclick="shortcutAdded()" onserverclick="AddShortcut">添加快捷方式</a>
        <div id="sep"></div>
        <a accesskey="P" href="#" id="dirPower" runat="server" onserverclick="ShowPower">权限 　　　Alt+P</a>
        <a accesskey="R" href="#" id="dirAttr" runat="server" onserverclick="ShowAttributes">属性 　　　Alt+R</a>
    </div>
    <div class="menu" id="fileMenu">
        <a href="#" onclick="return openFile()">打开</a>
        <a href="#" onclick="return renameFile()" id="renameFile" runat="server">重命名</a>
        <a href="#" onclick="return delConfirm()" id="delFile" runat="server" onserverclick="DelFile">删除</a>
    </div>
    <div class="menu" id="bodyMenu">
        <a href="#" class="hasSubMenus" id="types" runat="server" onclick="return CanelEvent();" visible="false" onmouseover="showSubMenu('classify')" onmouseout="hideSubMenu('classify')" onserverclick="ShowOnly">仅查看</a>
        <a href="#" class="hasSubMenus" id="addData" runat="server" onmouseover="showSubMenu('addMenus')" onmouseout="hideSubMenu('addMenus')">新建</a>
        <a accesskey="N" href="#" onclick="return add();" id="addDir" runat="server">新建目录 　Alt+N</a>
        <span id="upload" runat="server" class="upload">上传文件<input type="file" id="fileToUpload" runat="server" /></span>
        <a accesskey="P" href="#" id="paste" runat="server" onserverclick="Paste">粘贴 　　　Alt+P</a>
        <a href="#" id="filesort" runat="server" onclick="return sortFiles();" onserverclick="SortFiles">文件排序</a>
        <a href="#" id="aReload" runat="server" onclick="location.reload();return false;">刷新</a>
        <a accesskey="P" href="#" id="curDirPower" runat="server" onserverclick="ShowPower">权限 　　　Alt+P</a>
        <a accesskey="A" href="#" id="bodyAttr" runat="server" onserverclick="ShowAttributes">属性 　　　Alt+A</a>
        <a accesskey="F" href="#" onclick="return Search(true);">搜索　　　 Alt+F</a>
        <div></div>
        <a accesskey="B" href="#" onclick="history.go(-1);">返回　　　 Alt+B</a>
    </div>
    <div class="menu" id="addMenus" runat="server" onmouseout="hideSubMenu(this)"></div>
    <div class="menu" id="classify" runat="server" visible="false" onmouseout="hideSubMenu(this)"></div>
    <asp:UpdatePanel ID="upSortMenus" runat="server" RenderMode="Inline" UpdateMode="Conditional">
        <ContentTemplate>
        <div class="menu" id="sub_sort" runat="server" onmouseout="hideSubMenu(this)"></div>
     </ContentTemplate>
    </asp:UpdatePanel>
    <uc2:pop ID="p1" runat="server" ShowOkButton="false" CanelButtonText="确定">
        <ContentTemplate>
        <ul>
            <li>名称：　　<asp:Literal ID="lDirName" runat="server"></asp:Literal></li>
            <li>位置：　　<asp:HyperLink ID="hlParentDir" runat="server"></asp:HyperLink></li>
            <li>包含：　　<asp:Literal ID="dirsCount" runat="server"></asp:Literal> 个子目录</li>
            <li><div class="sepline"></div></li>
            <li>创建时间：<asp:Literal ID="buildTime" runat="server"></asp:Literal></li>
            <li>创建人：　<asp:Literal ID="builder" runat="server"></asp:Literal></li>
            <li id="mender" runat="server"></li>
        </ul>
    </ContentTemplate>
    </uc2:pop>
    <uc2:pop ID="p2" runat="server" OnOkClick="savePowers">
        <ContentTemplate>
        <asp:ListBox ID="roles" runat="server" CssClass="fixedBox" Rows="5" AutoPostBack="true" SelectionMode="Single" Height="100px" OnSelectedIndexChanged="RoleChanged"></asp:ListBox>
        <asp:RadioButtonList ID="rblPowers" runat="server" AutoPostBack="true" CellPadding="0" CellSpacing="0" RepeatColumns="4" RepeatDirection="Horizontal" OnSelectedIndexChanged="PowerChanged">
            <asp:ListItem Value="Read">浏览</asp:ListItem>
            <asp:ListItem Value="Write">写入</asp:ListItem>
            <asp:ListItem Value="All">完全控制</asp:ListItem>
        </asp:RadioButtonList>
        <br />
        <div class="sepline"></div>
        <asp:CheckBox ID="applyToChildren" runat="server" Text="应用于所有下级目录" />
    </ContentTemplate>
    </uc2:pop>
    <uc2:pop ID="p3" runat="server" ShowOkButton="false" CanelButtonText="确定">
        <ContentTemplate>
        <ul>
            <li>名称：　　<asp:Literal ID="lIden" runat="server"></asp:Literal></li>
            <li>类型：　　<asp:HyperLink ID="hlTemplet" runat="server"></asp:HyperLink></li>
            <li id="liDir" runat="server">位置：　　<asp:HyperLink ID="hlDir" runat="server"></asp:HyperLink></li>
            <li><div class="sepline"></div></li>
            <li>保密级别：<i id="iSeclevel" runat="server"></i></li>
            <li>创建人：　<asp:Literal ID="lBuilder" runat="server"></asp:Literal></li>
            <li>最后更新：<asp:Literal ID="lModified" runat="server"></asp:Literal></li>
        </ul>
    </ContentTemplate>
    </uc2:pop>
    <div id="conArea" class="conArea">
        <asp:UpdatePanel ID="upDirs" runat="server" ChildrenAsTriggers="false" UpdateMode="Conditional" OnPreRender="AttMouseEvent"></asp:UpdatePanel>
        <asp:UpdatePanel ID="upObjs" runat="server" ChildrenAsTriggers="false" UpdateMode="Conditional" OnPreRender="AttMouseEvent"></asp:UpdatePanel>
        <asp:UpdatePanel ID="upFiles" runat="server" ChildrenAsTriggers="false" UpdateMode="Conditional" OnPreRender="AttMouseEvent"></asp:UpdatePanel>
   </div>
   <asp:UpdatePanel ID="upPager" runat="server" ChildrenAsTriggers="true" UpdateMode="Conditional" RenderMode="Inline">
        <ContentTemplate>
        <table cellspacing="0" id="PagerBar" runat="server" class="PagerBar" oncontextmenu="return CanelEvent();">
        <tr>
        <td>翻页：
            <asp:LinkButton ID="btnFirst" runat="server" ToolTip="第一页&#13;快捷键：Home" CssClass="f-first" AccessKey="F" OnClick="ToPage" />
            <asp:LinkButton ID="btnPrevious" runat="server" ToolTip="上一页&#13;快捷键：←或PageUp" CssClass="f-prev" AccessKey="P" OnClick="ToPage" />
            <asp:Label ID="lblCount" runat="server" CssClass="count"></asp:Label>
            <asp:LinkButton ID="btnNext" runat="server" ToolTip="下一页&#13;快捷键：→或PageDown" CssClass="f-next" AccessKey="N" OnClick="ToPage" />
            <asp:LinkButton ID="btnLast" runat="server" ToolTip="最后一页&#13;快捷键：End" CssClass="f-last" AccessKey="L" OnClick="ToPage" />
        </td>
        <td align="right">
            <asp:DropDownList ID="ddlPagesize" runat="server" AutoPostBack="true" OnSelectedIndexChanged="PageSizeChanged">
                <asp:ListItem Value="5">5项/页</asp:ListItem>
                <asp:ListItem Value="10">10项/页</asp:ListItem>
                <asp:ListItem Value="15">15项/页</asp:ListItem>
                <asp:ListItem Value="20">20项/页</asp:ListItem>
                <asp:ListItem Value="30">30项/页</asp:ListItem>
                <asp:ListItem Value="50" Selected="True">50项/页</asp:ListItem>
                <asp:ListItem Value="100">100项/页</asp:ListItem>
                <asp:ListItem Value="500">500项/页</asp:ListItem>
            </asp:DropDownList>
            <asp:DropDownList ID="ddlPager" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ToPage"></asp:DropDownList>
        </td>
        </tr>
        </table>
    </ContentTemplate>
    </asp:UpdatePanel>
    <div class="hide">
        <ul id="AttributeInfo">
            <li id="liLocation" runat="server">位置：<asp:PlaceHolder ID="phLocation" runat="server"></asp:PlaceHolder></li>
            <li>
               <asp:UpdatePanel ID="upStat" runat="server" UpdateMode="Conditional" RenderMode="Inline"><ContentTemplate>包含<asp:Label ID="countDir" runat="server"></asp:Label>个目录，<asp:Label ID="countObj" runat="server"></asp:Label>个项目，<asp:Label ID="countFile" runat="server"></asp:Label></ContentTemplate></asp:UpdatePanel>
            </li>
        </ul>
    </div>
    <div id="forselect" runat="server" visible="false" class="footBtnArea"><input type="button" class="btn" value="选定" onclick="selectOk();" /><input type="button" class="btn" value="取消" onclick="window.close();" /></div>
    </form>
</body>
</html>
