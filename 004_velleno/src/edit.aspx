<%@ Page Language="C#" CodeBehind="edit.aspx.cs" Inherits="velleno.web.edit" AutoEventWireup="true" 
    EnableViewStateMac="true" EnableEventValidation="false" %>
<%@ Register src="UserControls/pop.ascx" tagName="pop" tagPrefix="uc1" %>
<%@ Register src="UserControls/FileUploader.ascx" tagName="FileUploader" tagPrefix="uc3" %>
<%@ Register TagPrefix="asp" Namespace="AjaxControlToolkit" Assembly="AjaxControlToolkit" %>
<%@ Register TagPrefix="uc1" TagName="PageBuilding" Src="~/UserControls/PageBuilding.ascx" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="edit">
<head runat="server">
    <title></title>
    <meta http-equiv="X-UA-Compatible" content="IE=7"/>
    <script type="text/javascript" src="js/JQuery.js"></script>
    <script type="text/javascript" src="js/Marquee.js"></script>
    <script type="text/javascript" src="js/LovelyAlert.js"></script>
    <script type="text/javascript" src="js/AjaxLike.js"></script>
    <script type="text/javascript" src="js/Pager.js"></script>
    <script type="text/javascript" src="js/Popup.js"></script>
    <script type="text/javascript" src="js/Calendar.js"></script>
    <script type="text/javascript" src="js/ForCaculate.js"></script>
    <script type="text/javascript" src="js/ForTypePicker.js"></script>
    <script type="text/javascript" src="js/ValidateBox.js"></script>
    <script type="text/javascript" src="js/Common.js"></script>
    <style type="text/css">
        <!--
        a
        {
            font-size: 9pt;
        }
        .btn,.btnsave,.btndel
        {
            width: 60px;
            background: none no-repeat;
            padding-left: 20px;
        }
        .btn{background-image: url(images/location3.gif);}
        .btnsave{background-image: url(images/save.gif);}
        .btndel{background-image: url(images/delete.gif);}
        
        #header
        {
        	width: 100%;
            background: #F1F7FC;
            font-weight: bold;
        }
        #tools
        {
            text-align: right;
        }
        .r
        {
            border-top: 1px solid #9BD;
            background: #C7DCF7;
        }
        .r *
        {
            border: none;
            background: transparent;
        }
        .h
        {
            width: 55pt;
            vertical-align: top;
            font-weight: bold;
        }
        .e
        {
            vertical-align: top;
        }
        #info
        {
            margin-top: 3px;
            width: 100%;
            height: 100px;
        }
        #info>div
        {
            width: 99%;
            height: 90px;
            overflow-y: auto;
        }
        .f
        {
            width: 100%;
            border: 1px dashed #CCC;
        }
        .gif
        {
            vertical-align: top;
        }
        .layoutTable
        {
            border-collapse: collapse;
        }
        .layoutTable *
        {
            color: #000;
            vertical-align: middle;
        }
        .layoutTable td
        {
            white-space: nowrap;
            border: 1px solid #CCC;
        }
        .tb
        {
            height: 16px;
            border: 1px solid transparent;
            border-bottom: 1px solid #B0BEE5;
        }
        .layoutTable select
        {
            height: 20px;
        }
        .layoutTable input
        {
            height: 16px;
        }
        .layoutTable input.tb
        {
            font: 11px SimSun;
            margin-top: 2px;
        }
        .layoutTable input.tb1
        {
            font: bold 11px SimHei;
            margin-top: 2px;
        }
        .layoutTable img
        {
            vertical-align: top;
            border: 0px;
        }
        .layoutTable textarea
        {
            overflow: hidden;
            font: 9pt SimSun;
            border-bottom: 1px solid #B0BEE5;
        }
        .layoutTable a
        {
            display: block;
            font: 11px SimSun;
            color: #000;
        }
        -->
    </style>    
</head>
<body onbeforeunload="confirmExit();">
    <form id="form1" runat="server">
        <uc1:PageBuilding runat="server" />
        <asp:ScriptManager ID="sm" runat="server" AsyncPostBackTimeout="600" EnablePageMethods="true">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <asp:ValidationSummary ID="ValSum" runat="server" 
            ShowMessageBox="true" ShowSummary="false" />
        <table id="header"><tr><td id="pageTitle" runat="server"></td><td id="tools">
            <a id="batchImport" runat="server" href="#" 
                onclick="return false;">批量导入</a><asp:LinkButton ID="xlsHeader" CausesValidation="false" 
                runat="server" ToolTip="下载Excel表单以批量录入可供导入的数据" Text="下载Excel表单" 
                onclick="MakeExcelTemplet" /><asp:LinkButton ID="lbFill" CausesValidation="false" 
                OnClientClick="curAcTextbox='';" runat="server" 
                ToolTip="从已有的类似记录中导入数据到当前表单" 
                Text="导入类似记录" onclick="ShowSelectPop" />
            <input id="xlsToUpload" runat="server" type="file" contenteditable="false" title="从Excel文件批量导入数据" name="xlsToUpload" 
                onchange="return xlsUpload();" />
        </td></tr></table>
        <asp:UpdatePanel ID="up" runat="server" ChildrenAsTriggers="false" 
            OnPreRender="MakeEditor" UpdateMode="Conditional" RenderMode="Inline">
            <ContentTemplate>
        <div id="editArea" runat="server"></div>
        <div id="fixedArea" runat="server">
            <table class="r">
	            <tr>
		            <td class="h"><img src="images/lock.gif" />保密级别</td>
		            <td class="e"><asp:DropDownList ID="ddlSecLevel" runat="server" /> <asp:ImageButton 
                                ID="defSecLevel" runat="server" 
                                ImageUrl="images/default.png" onclick="SetDefault" 
                                CausesValidation="false" 
                                ToolTip="将当前保密级别设为此类记录的默认保密级别" /></td>
	            </tr>
            </table>
            <table id="rDir" runat="server" class="r">
	                    <tr>
		                    <td class="h"><img src="images/off.gif" />保存目录</td>
		                    <td class="e">
	                    <asp:UpdatePanel ID="upDir" runat="server" UpdateMode="Conditional" 
                                    RenderMode="Inline">
	                                <Triggers>
		                                <asp:AsyncPostBackTrigger ControlID="defSecLevel" EventName="Click" />
	                                </Triggers>
		                            <ContentTemplate><a id="aDir" runat="server" href="#" title="点击选择目录" 
                                            onclick="return showDirTree()" onserverclick="DirChanged"></a> <asp:ImageButton ID="defDir" runat="server" 
                                            CausesValidation="false" 
							                onclick="SetDefault" ImageUrl="images/default.png" 
                                            ToolTip="将当前指定的保存目录设为此类记录的默认保存目录" /></ContentTemplate>
	                            </asp:UpdatePanel>
                    </td>
	                    </tr>
                    </table>
        </div>
        <asp:PlaceHolder ID="phHelpers" runat="server"></asp:PlaceHolder>
        </ContentTemplate>
        </asp:UpdatePanel>
        <table cellspacing="0"><tr><td>
            <div id="divAction" runat="server">
                保存后的动作：<asp:RadioButtonList ID="rblAction"
                    runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal">
                    <asp:ListItem Value="None" Selected="True" Text="无"></asp:ListItem>
                    <asp:ListItem Value="New" Text="新建"></asp:ListItem>
                    <asp:ListItem Value="Back" Text="返回"></asp:ListItem>
                    <asp:ListItem Value="Browse" Text="浏览"></asp:ListItem>
                </asp:RadioButtonList>
            </div>   
        </td><td></td></tr></table>
        <table><tr><td valign="bottom">
            <asp:HyperLink ID="prev" ToolTip="编辑上一条记录" 
                Visible="false" runat="server" />
        </td><td align="center">
            <asp:UpdatePanel ID="upBtns" runat="server" RenderMode="Block" 
                UpdateMode="Conditional">
                <ContentTemplate>
            <asp:Button ID="save" runat="server" 
                        onclick="Save" OnClientClick="return doValidate();" AccessKey="S" 
                        ToolTip="保存当前正在编辑的记录&#13;快捷键：Alt+S" Text="" CssClass="btnsave" />
            <asp:Button ID="saveas" runat="server" 
                        onclick="Save" OnClientClick="return doValidate();" AccessKey="A" 
                        Text="另存" ToolTip="将当前编辑的记录另存为一条新的记录&#13;快捷键：Alt+A" 
                        CssClass="btn" />
            <asp:Button ID="toNew" runat="server" 
                        AccessKey="N" CausesValidation="false" onclick="New" 
                        OnClientClick="return toExit();" ToolTip="新建一条记录&#13;快捷键：Alt+N" Text="新建"
                        CssClass="btn" />
            <input accesskey="B" title="返回进入编辑页面之前的页面&#13;快捷键：Alt+B" type="button" onclick="MarkAndBack();" value="返回" class="btn" />
            </ContentTemplate>
            </asp:UpdatePanel>
        </td><td align="right" valign="bottom">
            <asp:HyperLink ID="next" ToolTip="编辑下一条记录" 
                Visible="false" runat="server" />
        </td></tr></table>
        <uc1:pop ID="ff" runat="server" OnOkClientClick="return resultSelected();" 
            OnClientUpdated="showDetail();" HideOnOkClientClick="false" Width="452" 
            onokclick="FillSimilar">
            <ContentTemplate>
            <b>数据来源</b>：<asp:DropDownList ID="ddlTemplets" runat="server" 
                autopostback="true" 
                onselectedindexchanged="ddlTempletsChanged" /><asp:DropDownList ID="srcFields" runat="server" 
                autopostback="true" onselectedindexchanged="GenerateValuesList" />
            <fieldset id="conditions" runat="server"><legend class="bold">筛选条件</legend>
                <asp:DropDownList ID="ddlFields1" runat="server" 
                    autopostback="true" onselectedindexchanged="ddlFieldsChanged" /><asp:Literal ID="l1" runat="server" /><asp:DropDownList ID="ddl1" runat="server" 
                    autopostback="true" onselectedindexchanged="GenerateValuesList" /><asp:RadioButtonList ID="rbl1" runat="server" 
                    autopostback="true" OnSelectedIndexChanged="GenerateValuesList"
                    RepeatLayout="Flow" RepeatDirection="Horizontal">
                    <asp:ListItem Value="true" Selected="True" Text="是"></asp:ListItem>
                    <asp:ListItem Value="false" Text="否"></asp:ListItem>
                </asp:RadioButtonList><asp:TextBox ID="tb1_1" runat="server" 
                    Width="108px" CssClass="tb" AutoPostBack="true" ontextchanged="GenerateValuesList" /><span id="span1" runat="server">～<asp:TextBox ID="tb2_1" 
                    runat="server" Width="108px" CssClass="tb" 
                    AutoPostBack="true" ontextchanged="GenerateValuesList" /></span><asp:ImageButton ID="ibAddCond1" runat="server" 
                    ImageUrl="images/add.gif" ToolTip="添加条件" CommandArgument="cond2" 
                    CausesValidation="false" ImageAlign="AbsMiddle" onclick="AddCond" />
                <div id="cond2" runat="server" visible="false">
                    <asp:DropDownList ID="ddlFields2" runat="server" 
                        autopostback="true" onselectedindexchanged="ddlFieldsChanged" /><asp:Literal ID="l2" runat="server" /><asp:DropDownList ID="ddl2" runat="server" 
                        autopostback="true" onselectedindexchanged="GenerateValuesList" /><asp:RadioButtonList ID="rbl2" runat="server" 
                        autopostback="true" OnSelectedIndexChanged="GenerateValuesList"
                        RepeatLayout="Flow" RepeatDirection="Horizontal">
                        <asp:ListItem Value="true" Selected="True" Text="是"></asp:ListItem>
                        <asp:ListItem Value="false" Text="否"></asp:ListItem>
                    </asp:RadioButtonList><asp:TextBox ID="tb1_2" runat="server" 
                        Width="108px" CssClass="tb" AutoPostBack="true" ontextchanged="GenerateValuesList" /><span id="span2" runat="server">～<asp:TextBox ID="tb2_2" 
                        runat="server" Width="108px" CssClass="tb" 
                        AutoPostBack="true" ontextchanged="GenerateValuesList" /></span><asp:ImageButton ID="ibAddCond2" runat="server" 
                        ImageUrl="images/add.gif" ToolTip="添加条件" CommandArgument="cond3" 
                        CausesValidation="false" ImageAlign="AbsMiddle" onclick="AddCond" />
                </div>
                <div id="cond3" runat="server" visible="false">
                    <asp:DropDownList ID="ddlFields3" runat="server" 
                        autopostback="true" onselectedindexchanged="ddlFieldsChanged" /><asp:Literal ID="l3" runat="server" /><asp:DropDownList ID="ddl3" runat="server" 
                        autopostback="true" onselectedindexchanged="GenerateValuesList" /><asp:RadioButtonList ID="rbl3" runat="server" 
                        autopostback="true" OnSelectedIndexChanged="GenerateValuesList"
                        RepeatLayout="Flow" RepeatDirection="Horizontal">
                        <asp:ListItem Value="true" Selected="True" Text="是"></asp:ListItem>
                        <asp:ListItem Value="false" Text="否"></asp:ListItem>
                    </asp:RadioButtonList><asp:TextBox ID="tb1_3" runat="server" 
                        Width="108px" CssClass="tb" AutoPostBack="true" ontextchanged="GenerateValuesList" /><span id="span3" runat="server">～<asp:TextBox ID="tb2_3" 
                        runat="server" Width="108px" CssClass="tb" 
                        AutoPostBack="true" ontextchanged="GenerateValuesList" /></span>
                </div>
            </fieldset>
            <asp:ListBox ID="values" runat="server" 
                Rows="10" Width="100%" />
            <fieldset id="info"><legend>详细</legend>
                <div></div>
            </fieldset>
        </ContentTemplate>
        </uc1:pop>
        <asp:Image ID="loading" 
            ImageUrl="images/loading.gif" runat="server" />
        <asp:AlwaysVisibleControlExtender ID="avce" 
            runat="server" TargetControlID="loading" 
            HorizontalSide="Center" VerticalSide="Middle" />
    </form>
</body>
</html>
