<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.dataHome" EnableViewStateMac="false" EnableEventValidation="false" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="dataHome">
<head runat="server">    
    <title>搜索 - 快捷方式 - 收藏</title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" />
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/datepicker/WdatePicker.js" type="text/javascript" defer="defer"></script>
    <script src="js/datahome.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" OnAsyncPostBackError="AsyncError">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path ="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <table cellspacing="0" id="tabs">
        <tr>
            <td id="pad">&nbsp;</td>
            <td id="search" align="center" class="curTab">搜索</td>
            <td id="tabShortcuts" align="center">我的快捷方式</td>
            <td id="tabFavs" align="center" runat="server">我的收藏</td>
            <td align="right"><a href="#" onclick="return showHelp();">帮助</a></td>
        </tr>
    </table>    
    <div id="shortcutsArea" class="hide clear">
        <asp:UpdatePanel ID="shortcuts" runat="server" UpdateMode="Conditional" RenderMode="Block">
            <ContentTemplate>
            <asp:Repeater ID="myShortcuts" runat="server">
                <ItemTemplate>
                    <div class="item">
                        <asp:LinkButton runat="server" CommandArgument='<%#((velleno.Model.Shortcut)Container.DataItem).ID%>' OnClick="Shortcut_Click"><%#((velleno.Model.Shortcut)Container.DataItem).Name%></asp:LinkButton><a class="del" onclick="return delSc('<%# ((velleno.Model.Shortcut)Container.DataItem).ID%>');" title="删除">×</a>
                    </div>
                </ItemTemplate>
            </asp:Repeater>
            <div id="msg" runat="server" class="footBtnArea gray">没有快捷方式！</div>
            <asp:Button ID="btnDelSc" runat="server" CssClass="hide" onclick="DelShortcut" />
        </ContentTemplate>
        </asp:UpdatePanel>
    </div>           
    <div id="favsArea" class="hide">
        <div id="favItems">
		    <asp:UpdatePanel ID="favs" runat="server" ChildrenAsTriggers="false" 
                UpdateMode="Conditional" RenderMode="Block">
                <Triggers>
                    <asp:AsyncPostBackTrigger ControlID="btnDel" EventName="ServerClick" />
                    <asp:PostBackTrigger ControlID="btnOpen" />
                </Triggers>
                <ContentTemplate>
                <div id="toolzone" runat="server" class="footBtnArea">
                    <input type='checkbox' onclick="SelectAll(this,'favItems')" id='MyFavs' /><label for='MyFavs'>全选</label>
                    <button id="btnEdit" runat="server" type="button" class="btn">编辑</button>
                    <button id="btnOpen" runat="server" class="btn" onclick="if(!hasSelected('favItems'))return false;" onserverclick="OpenItems">打开选中项</button>
                    <button id="btnDel" runat="server" class="btn" onclick="if(!(hasSelected('favItems')&&confirm('确定要从收藏夹中删除所有选中项吗？')))return false;" onserverclick="DelItems">删除选中项</button>
                </div>
                <asp:CheckBoxList ID="favObj" runat="server" CellSpacing="0" 
                    RepeatColumns="5" RepeatDirection="Horizontal" RepeatLayout="Table" >
                </asp:CheckBoxList>
                <div id="divFavs" runat="server">
                <div class="blockTitle">收藏的<%=velleno.Sys.InfoType%>：</div>
                <asp:CheckBoxList ID="favInfo" runat="server" CellSpacing="0" 
                    RepeatColumns="5" RepeatDirection="Horizontal" RepeatLayout="Table" >
                </asp:CheckBoxList>
                </div>
                <div class="footBtnArea gray" id="prompt" runat="server">收藏夹为空！</div>
		    </ContentTemplate>
		    </asp:UpdatePanel>
        </div>        
    </div>    
    <div class="center" id="searchArea">
        <div id="searchZone">
            <asp:UpdatePanel ID="upRange" runat="server" RenderMode="Inline" onprerender="AddScript">
                <ContentTemplate>
                <asp:DropDownList ID="ddlts" runat="server" AutoPostBack="True" onselectedindexchanged="TempletsChanged"></asp:DropDownList><asp:DropDownList 
                    ID="ddlfs" runat="server"></asp:DropDownList><asp:DropDownList ID="modes" runat="server"></asp:DropDownList>
                </ContentTemplate>
            </asp:UpdatePanel>
            <asp:TextBox ID="kw" runat="server" CssClass="kw"></asp:TextBox>
            <asp:Button ID="btnDo" runat="server" CssClass="SearchBtn" 
                Text="搜索" onclick="doSearch" Height="24px" />
	        <div class="options box">
                <asp:UpdatePanel ID="divDir" runat="server" RenderMode="Block">
                    <ContentTemplate>
                    <input type="checkbox" id="cbDir" runat="server" onclick="setSubOptions();" /><label for="cbDir">限定目录：</label><a href="#" id="selectDir" runat="server" onclick="return selectDir();" 
                        onserverclick="DirChanged"></a><br />
                    <div class="subOptions" id="divSubDir" runat="server"><asp:CheckBox ID="cbSubDir" runat="server" Checked="true" Text="包含子目录" /></div>
                </ContentTemplate>
                </asp:UpdatePanel>
	        </div>
		</div>
		<div id="linkZone">
		    <a href="templets.aspx?mode=DataAdmin"><%=velleno.Sys.DataCenterText%></a><b>|</b><a href="dir.aspx"><%=velleno.Sys.RootDirName%></a><b>|</b><a href="advSearch.aspx">高级搜索</a>
		</div>
    </div>    
    </form>
</body>
</html>
