<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.thumb" EnableEventValidation="false" %>
<%@ Register Src="UserControls/pop.ascx" TagName="pop" TagPrefix="uc2" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="thumb">
<head runat="server"><title></title><meta http-equiv="X-UA-Compatible" content="IE=7" />
    <script src="js/comm.js" type="text/ecmascript"></script>
    <script src="js/thumb.js" type="text/ecmascript"></script>
    <script src="js/lytebox.js" type="text/javascript" defer="defer"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:HiddenField ID="curObjItem" runat="server" /><asp:HiddenField ID="pasteSource" runat="server" />
    <asp:ScriptManager ID="s1" runat="server" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>  
    <div id="ov" class="overview"></div>
    <div class="menu" id="objMenu" runat="server">
        <a accesskey="D" href="#" onclick="return delConfirm()" id="delObjItem" runat="server" onserverclick="DelObjItem">删除 　　　Alt+D</a>
        <a accesskey="E" href="#" id="edit" runat="server" onserverclick="toEdit">编辑　　　 Alt+E</a>
        <a accesskey="N" href="#" onclick="return renameObj()">重命名　　 Alt+N</a>
        <a accesskey="F" href="#" onclick="return toFav()" id="addFavorite" runat="server">收藏　　　 Alt+F</a>
        <a accesskey="B" href="#" onclick="return toCart()" id="cart" runat="server">加入购物车 Alt+B</a>
        <div></div>
        <a href="#" onclick="return openTemplet();">查看同类型</a>
        <a accesskey="A" href="#" id="objAttr" runat="server" onserverclick="ShowObjAttributes">属性 　　　Alt+A</a>
    </div>
    <div class="menu" id="bodyMenu">
        <a href="#" class="hasSubMenus" id="types" runat="server" onclick="return CanelEvent();" visible="false" onmouseover="showSubMenu('classify')" onmouseout="hideSubMenu('classify')" onserverclick="ShowOnly">仅查看</a>
        <a accesskey="S" href="#" onclick="return CanelEvent();" onmouseover="showSubMenu('sub_sort')" onmouseout="hideSubMenu('sub_sort')" class="hasSubMenus">排序</a>
        <a accesskey="N" id="appendData" runat="server">新建 　　　Alt+N</a>
        <a accesskey="P" href="#" id="paste" runat="server" onserverclick="Paste">粘贴 　　　Alt+P</a>
        <a accesskey="F" id="searchLink" runat="server">搜索　　　 Alt+F</a>
        <div></div>
        <a accesskey="B" href="#" onclick="history.go(-1);" runat="server">返回　　　 Alt+B</a>
    </div>
    <div class="menu" id="classify" runat="server" visible="false" onmouseout="hideSubMenu(this)"></div>
    <asp:UpdatePanel ID="upSortMenus" runat="server" RenderMode="Inline" UpdateMode="Conditional">
        <ContentTemplate>
        <div class="menu" id="sub_sort" runat="server" onmouseout="hideSubMenu(this)"></div>
    </ContentTemplate>
    </asp:UpdatePanel>

    <div class="conArea">
        <asp:UpdatePanel ID="objsDiv" runat="server" ChildrenAsTriggers="false" UpdateMode="Conditional" OnPreRender="AttMouseEvent"></asp:UpdatePanel>
    </div>     
    
    <asp:UpdatePanel ID="upPager" runat="server" UpdateMode="Conditional" RenderMode="Inline">
        <ContentTemplate>
        <table id="PagerBar" runat="server" cellspacing="0" class="PagerBar" oncontextmenu="return CanelEvent();">
        <tr>
        <td>翻页：
            <asp:LinkButton ID="btnFirst" runat="server" ToolTip="第一页&#13;快捷键：Home" CssClass="f-first" AccessKey="F" OnClick="ToPage" />
            <asp:LinkButton ID="btnPrevious" runat="server" ToolTip="上一页&#13;快捷键：←或PageUp" CssClass="f-prev" AccessKey="P" OnClick="ToPage" />
            <asp:Label ID="lblCount" runat="server" CssClass="count"></asp:Label>
            <asp:LinkButton ID="btnNext" runat="server" ToolTip="下一页&#13;快捷键：→或PageDown" CssClass="f-next" AccessKey="N" OnClick="ToPage" />
            <asp:LinkButton ID="btnLast" runat="server" ToolTip="最后一页&#13;快捷键：End" CssClass="f-last" AccessKey="L" OnClick="ToPage" />
        </td>
        <td align="right">
            <asp:DropDownList ID="ddlPagesize" runat="server" AutoPostBack="True" OnSelectedIndexChanged="PageSizeChanged">
                <asp:ListItem Value="5">5项/页</asp:ListItem>
                <asp:ListItem Value="10">10项/页</asp:ListItem>
                <asp:ListItem Value="15">15项/页</asp:ListItem>
                <asp:ListItem Value="20">20项/页</asp:ListItem>
                <asp:ListItem Value="30">30项/页</asp:ListItem>
                <asp:ListItem Value="50" Selected="True">50项/页</asp:ListItem>
                <asp:ListItem Value="100">100项/页</asp:ListItem>
                <asp:ListItem Value="500">500项/页</asp:ListItem>
            </asp:DropDownList>
            <asp:DropDownList ID="ddlPager" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ToPage"></asp:DropDownList>
        </td>
        </tr>
        </table>
        <ul class="hide" id="AttributeInfo"><li>共<asp:Literal ID="recordCount" runat="server"></asp:Literal>项</li></ul>
    </ContentTemplate>
    </asp:UpdatePanel>
   
   <uc2:pop ID="attr" runat="server" ShowOkButton="false" CanelButtonText="确定">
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

    </form>
</body></html>
