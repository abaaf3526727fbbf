<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.web.dataHome" CodeFile="dataHome.aspx.cs" EnableViewStateMac="false" EnableEventValidation="false" %>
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
    <asp:ScriptManager ID="s1" runat="server">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path ="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <table cellspacing="0" id="tabs">
        <tr>
            <td id="pad">&nbsp;</td>
            <td id="search" align="center" class="curTab">搜索</td>
            <td id="shortcuts" align="center">我的快捷方式</td>
            <td id="favs" align="center" runat="server">我的收藏</td>
            <td align="right"><a href="#" onclick="return showHelp();">帮助</a></td>
        </tr>
    </table>    
    <div id="shortcutsArea" class="hide clear">
        <asp:UpdatePanel ID="up" runat="server" UpdateMode="Conditional" RenderMode="Block">
            <ContentTemplate>
            <asp:Repeater ID="myShortcuts" runat="server">
                <ItemTemplate>
                    <div class="item">
                        <a href="view.aspx?shortcut=<%#((velleno.Model.Shortcut)Container.DataItem).ID%>"><%#((velleno.Model.Shortcut)Container.DataItem).Name%></a><a class="del" onclick="return delSc('<%# ((velleno.Model.Shortcut)Container.DataItem).ID%>');" title="删除">×</a>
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
            <input type='checkbox' onclick="SelectAll(this,'favItems')" id='MyFavs' /><label for='MyFavs'>全选</label>
		    <asp:UpdatePanel ID="upFavs" runat="server" ChildrenAsTriggers="false" 
                UpdateMode="Conditional" RenderMode="Block">
                <Triggers>
                    <asp:AsyncPostBackTrigger ControlID="btnDel" EventName="Click" />
                </Triggers>
                <ContentTemplate>
                <asp:CheckBoxList ID="cblFavorites" runat="server" CellSpacing="0" 
                    RepeatColumns="5" RepeatDirection="Horizontal" RepeatLayout="Table" >
                </asp:CheckBoxList>
                <div class="footBtnArea gray" id="prompt" runat="server">收藏夹为空！</div>
                <div class="footBtnArea">
                    <asp:Button ID="btnOpen" runat="server" Text="打开选中项" 
                        OnClientClick="return hasSelected('favItems');" 
                        onclick="OpenItems" CssClass="btn" Width="78px" />
                    <asp:Button ID="btnDel" runat="server" Text="删除选中项" 
                        OnClientClick="return hasSelected('favItems')?confirm('确定要从收藏夹中删除所有选中项吗？'):false;" 
                        onclick="DelItems" CssClass="btn" Width="78px" />
                </div>
                <div id="divFavs" runat="server">
                <div class="blockTitle">收藏的<%=velleno.web.comm.Vars.InfoType%>：</div>
                <ul id="infoFavs" runat="server"></ul>
                </div>
                <asp:Button ID="btnDelFav" runat="server" CssClass="hide" 
                    onclick="DelInfoFav" />
		    </ContentTemplate>
		    </asp:UpdatePanel>
        </div>        
    </div>    
    <div class="center" id="searchArea">
        <div id="searchZone">
            <asp:TextBox ID="tbKeyWords" runat="server" CssClass="kw"></asp:TextBox>
            <asp:Button runat="server" CssClass="SearchBtn" 
                Text="搜索" onclick="doSearch" Height="24px" />
            <div id="divRange">
                <asp:RadioButton ID="rbData" runat="server" Checked="True" GroupName="Range" />
                <asp:RadioButton ID="rbInfo" runat="server" GroupName="Range" />
                <asp:RadioButton ID="rbGoogle" runat="server" Text="Google" 
                    GroupName="Range" />
            </div>
	        <div class="options box">
                <asp:UpdatePanel ID="upOptions" runat="server" RenderMode="Block" 
                    onprerender="AddScript">
                    <ContentTemplate>
                    <input type="checkbox" id="cbDir" runat="server" onclick="setSubOptions();" /><label for="cbDir">限定目录：</label><a href="#" id="selectDir" runat="server" onclick="return selectDir();" 
                        onserverclick="DirChanged"></a><br />
                    <div class="subOptions" id="divSubDir"><asp:CheckBox ID="cbSubDir" runat="server" Checked="true" Text="包含子目录" /></div>
                    <div id="divTemplet" runat="server"><input type="checkbox" id="cbTemplet" runat="server" onclick="setSubOptions();" /><label for="cbTemplet">限定类型：</label><asp:DropDownList ID="ddlTemplets" 
                            runat="server" AutoPostBack="True" onselectedindexchanged="FillFields" 
                            ondatabound="FillFields"></asp:DropDownList></div>
                    <div class="subOptions" id="divFields"><asp:CheckBox ID="cbField" 
                            runat="server" Text="限定字段：" /><asp:DropDownList ID="ddlFields" runat="server">
                        </asp:DropDownList></div>
                </ContentTemplate>
                </asp:UpdatePanel>
                <input type="checkbox" id="cbLastModified" runat="server" /><label for="cbLastModified">限定更新时间：</label><input type="text" id="tbTime1" runat="server" onfocus="$f('cbLastModified').checked=true;WdatePicker({dateFmt:'yyyy-MM-dd HH:mm',onpicked:function(){$('#tbTime2').trigger('focus');}})" />～<input 
                    type="text" id="tbTime2" runat="server" 
                    onfocus="$f('cbLastModified').checked=true;WdatePicker({dateFmt:'yyyy-MM-dd HH:mm'})" />
	        </div>
		</div>
		<div id="linkZone">
		    <a href="templets.aspx?mode=DataAdmin"><%=velleno.web.comm.Vars.DataCenterText%></a><b>|</b><a href="dir.aspx"><%=velleno.web.comm.Vars.RootDirName%></a><b>|</b><a href="advSearch.aspx">高级搜索</a>
		</div>
    </div>    
    </form>
</body>
</html>
