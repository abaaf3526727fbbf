<%@ Page Language="C#" AutoEventWireup="true" CodeFile="detail.aspx.cs" Inherits="velleno.web.detail" EnableEventValidation="false" %>

<%@ Register Src="UserControls/FileUploader.ascx" TagName="FileUploader" TagPrefix="uc1" %>

<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="cc1" %>


<%@ Import Namespace="velleno.DAL" %>
<%@ Import Namespace="velleno.Common.Constant" %>
<%@ Register Src="UserControls/pop.ascx" TagName="pop" TagPrefix="uc2" %>


<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="detail">
<head runat="server">
    <title></title>
    <meta http-equiv="X-UA-Compatible" content="IE=7" /><!-- FF10正常使用，IE8变为IE7模式 -->
    <link href="css/detail.css?v=0.3.0" rel="stylesheet" type="text/css" />
</head>
<body>
    <form id="form1" runat="server" defaultbutton="" >
        <asp:HiddenField ID="curFieldId" runat="server" Value="" />
        <asp:ScriptManager ID="s1" runat="server" EnablePageMethods="True" >

            <Scripts >
            
                <asp:ScriptReference Name="MicrosoftAjax.js" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <div id="relative">
            <a id="tSame" runat="server" title="查看同类型的记录"></a><a id="dirSame" runat="server" title="查看同位置的记录"></a>
        </div>
        <div id="pageTitle" class="pageTitle" runat="server"></div>
        <div id="body">
        <table cellspacing="1" runat="server" id="layoutTable" enableviewstate="False" class="normal">

        </table>
        <div id="main" runat="server" enableviewstate="False"></div>
        </div>
        <table cellspacing="1" runat="server" id="PagerBar" class="PagerBar">
        <tr>
            <td>
        <div id="l">
            <strong>跳转：</strong>
            <asp:ImageButton ID="btnFirst" ImageAlign="AbsMiddle" runat="server" OnClick="toAnother" ToolTip="第一页&#13;快捷键：Home" ImageUrl="~/images/page_first.gif"  AccessKey="F"  OnPreRender="SetImageUrl"/>
            <asp:ImageButton ID="btnPrevious" ImageAlign="AbsMiddle" runat="server" OnClick="toAnother" ToolTip="上一页&#13;快捷键：←或PageUp" ImageUrl="~/images/page_up.gif"  AccessKey="P" OnPreRender="SetImageUrl"/>
            <asp:Label ID="lblCount" runat="server" CssClass="count"></asp:Label>
            <asp:ImageButton ID="btnNext" ImageAlign="AbsMiddle" runat="server" OnClick="toAnother" ToolTip="下一页&#13;快捷键：→或PageDown" ImageUrl="~/images/page_down.gif"  AccessKey="N"  OnPreRender="SetImageUrl"/>
            <asp:ImageButton ID="btnLast" ImageAlign="AbsMiddle" runat="server" OnClick="toAnother" ToolTip="最后一页&#13;快捷键：End" ImageUrl="~/images/page_last.gif"  AccessKey="L" OnPreRender="SetImageUrl"/>
        </div><div id="r">
            <asp:DropDownList ID="ddlPager" runat="server" AutoPostBack="true" OnSelectedIndexChanged="toAnother"></asp:DropDownList>
        </div>
        </td>
        </tr>
        </table>
        <table cellspacing="0" id="footer"><tr>
            <td id="lLinks" runat="server"></td>
            <td id="rLinks">
                <a href="#" id="addToCart" runat="server">加入购物车</a>
                <a href="#" id="addToFav" runat="server">收藏</a>
            </td>
        </tr></table>
        <div class="footBtnArea">
            <asp:Button ID="toEdit" runat="server" CssClass="btn" Text="编辑" OnClick="ToEdit" ToolTip="进入编辑状态&#13;快捷键：Alt+E" AccessKey="E"  />
            <asp:Button ID="toDel" runat="server" CssClass="btn" Text="删除" OnClientClick="return confirm('确定要删除吗？');" OnClick="ToDel" ToolTip="删除&#13;快捷键：Alt+D" AccessKey="D"  />
            <asp:Button ID="chgLayout" runat="server" CssClass="btn" Text="排版" OnClick="ChgLayout" ToolTip="修改页面的显示版面&#13;快捷键：Alt+C" AccessKey="C"  />
            <input type="button" id="btnPrint" value="打印" onclick="self.print();" runat="server" class="btn" />
            <input type="button" onclick="MarkAndBack();" value="返回" class="btn" />
            <input type="button" id="btnTrigger" runat="server" onserverclick="ShowEditPop" class="hide" />
        </div>
        <uc2:pop ID="p" runat="server" Width="475" OnOkClientClick="updateEditor();"
            OnClientUpdated="$('#p__tb').select().focus();" OnOkClick="Save" 
            HideOnOkClientClick="False">
            <ContentTemplate>
                <asp:TextBox ID="_tb" runat="server" Width="98%" Visible="False"></asp:TextBox>
                <span id="ddlspan" runat="server" Visible="False"><asp:Literal ID="ddltext" runat="server"></asp:Literal><asp:DropDownList ID="_ddl" runat="server"></asp:DropDownList></span>
                <asp:CheckBox ID="_cb" runat="server" Visible="False" />
                <asp:CheckBoxList ID="_cbl" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow" Visible="False" Width="100%">
                </asp:CheckBoxList>
                <asp:RadioButtonList ID="_rbl" runat="server" RepeatDirection="Horizontal" 
                    RepeatLayout="Flow" Visible="False" Width="100%">
                </asp:RadioButtonList>
                <asp:TextBox ID="_ck" runat="server" CssClass="ck" TextMode="MultiLine" Visible="False"></asp:TextBox>
                <uc1:FileUploader ID="_uploader" Visible="False" runat="server" />
                <table id="_hl" runat="server" Visible="False" style="table-layout:fixed;width:98%" cellspacing="0">
                    <tr>
                        <td style="width:60px">链接文字：</td>
                        <td><asp:TextBox ID="_tbText" runat="server" Width="99%"></asp:TextBox></td>
                    </tr>
                    <tr>
                        <td>链接地址：</td>
                        <td><asp:TextBox ID="_tbUrl" runat="server" Width="99%"></asp:TextBox></td>
                    </tr>
                </table>
            </ContentTemplate>
        </uc2:pop>
        <asp:Image ID="loading" runat="server" ImageUrl="images/loading.gif" />
        <cc1:AlwaysVisibleControlExtender ID="avce"
            runat="server" TargetControlID="loading" HorizontalSide="Center" VerticalSide="Middle">
        </cc1:AlwaysVisibleControlExtender>
    </form>
    <script type="text/javascript" src="js/detail.js"></script>
</body>
</html>
