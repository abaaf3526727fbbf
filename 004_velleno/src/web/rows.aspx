<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.rows" EnableViewStateMac="true" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register Src="UserControls/pop.ascx" TagName="pop" TagPrefix="uc" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="rows">
<head runat="server">
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/rows.js" type="text/javascript"></script>
</head>
<body id="body" runat="server" onbeforeunload="return beforeLeave();">
    <div id="loadLink" runat="server" visible="false" class="lightarea"></div>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="sm" runat="server" EnablePageMethods="true">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <asp:HiddenField ID="keyValue" runat="server" />
        <asp:HiddenField ID="condvals" runat="server" />
        <div class="pageTitle"><span id="tname" runat="server"></span>
            <span id="tools" runat="server" class="tools">
                <a id="aInsert" runat="server" href="#" onclick="return insertRow();">插入行</a>
                <a id="aCut" runat="server" href="#" onclick="return cutRows();">剪切</a>
                <a id="aDel" runat="server" href="#" onclick="return delRows();">删除行</a>
            </span>
            <span id="genMenu" runat="server" class="menu"><asp:PlaceHolder ID="phGen" runat="server"></asp:PlaceHolder></span>
            <span id="layouts" runat="server" class="menu"></span>
        </div>
        <table id="helper" runat="server" class="helper" cellspacing="0">
            <tr>
                <td id="tdNew" runat="server"><a href="#" onclick="return addRows();">新行</a></td>
                <td id="tdGet" runat="server"><a href="#" onclick="return getRecords();">选取</a></td>
                <td id="tdFill" runat="server"><a href="#" onclick="return fillDown();">填充</a></td>
                <td id="tdScan" runat="server"><span id="btnScan" runat="server" visible="false" class="scan" onclick="startScan();">扫码</span></td>
                <td><span id="sepInit" runat="server">|</span><span id="pInit" runat="server">初始行数：<select id="initcount" runat="server" onserverchange="SetInitRowCount">
                    <option>1</option><option>3</option><option>5</option><option>10</option><option>20</option></select></span></td>
                <td><input type="file" id="xlsToUpload" runat="server" accept=".xls,.xlsx" class="hide" /></td>
            </tr>
        </table>
        <asp:UpdatePanel ID="upLoad" runat="server" UpdateMode="Conditional" RenderMode="Block">
            <ContentTemplate>
            <table class="rows" cellspacing="0"><tbody id="tbody" runat="server"></tbody></table>
            <table class="hide" cellspacing="0"><tbody id="tbody1" runat="server"></tbody></table>
            </ContentTemplate>
        </asp:UpdatePanel>
        <div id="divMore" runat="server" visible="false"></div>
        <asp:UpdatePanel ID="upBtns" runat="server" UpdateMode="Conditional" RenderMode="Block">
            <ContentTemplate>
            <div class="footBtnArea">
                <asp:Button ID="btnSave" runat="server" Text="保存" CssClass="btn" OnClientClick="return toSave(this);" OnClick="Save" />
                <asp:Button ID="btnSave_Back" runat="server" Text="保存并返回" CssClass="btn" OnClientClick="return toSave(this);" OnClick="Save" />
                <asp:Button ID="btnSave_New" runat="server" Text="保存并新建" CssClass="btn" OnClientClick="return toSave(this);" OnClick="Save" />
                <input type="button" id="btnLayout" runat="server" class="btn" value="版式" onclick="return showLayouts();" />
                <input type="button" class="btn" value="返回" onclick="history.go(-1);" />
            </div>
            </ContentTemplate>
        </asp:UpdatePanel>
        <asp:Button ID="btnLoad" runat="server" CssClass="hide" OnClick="LoadOrImport" />
        <asp:Button ID="btnAdvac" runat="server" CssClass="hide" OnClick="ShowAdvAc" />
        <uc:pop ID="scan" runat="server" Title="扫码录入" OnOkClick="SaveScanset" Width="360">
            <ContentTemplate>
                扫码字段：<asp:DropDownList ID="ddlScan" runat="server"></asp:DropDownList><br />
                数量字段：<asp:DropDownList ID="ddlCount" runat="server"></asp:DropDownList><br />
                单价字段：<asp:DropDownList ID="ddlPrice" runat="server"></asp:DropDownList><br />
                系数字段：<asp:DropDownList ID="ddlCoeff" runat="server"></asp:DropDownList><br />
                <asp:CheckBox ID="cbDefault" runat="server" Text="默认开启扫码" />
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="p" runat="server" Visible="false" Title="选择要显示的列" OnOkClick="SaveCols" Width="400">
            <ContentTemplate>
                <asp:CheckBoxList ID="fs" runat="server" RepeatColumns="4" RepeatDirection="Horizontal"></asp:CheckBoxList>
            </ContentTemplate>
        </uc:pop>
        <uc:pop ID="ff" runat="server" Title="选取数据" OnOkClientClick="return selectValues();" Width="500">
            <ContentTemplate>
            <div class="src">来源：<asp:DropDownList ID="ddlTemplets" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ddlTempletsChanged"></asp:DropDownList>
                <asp:DropDownList ID="srcFields" runat="server" AutoPostBack="True" OnSelectedIndexChanged="GenerateValuesList"></asp:DropDownList></div>
            <div id="conditions" runat="server" class="hide">
                <div id="cond1">
                    <asp:DropDownList ID="ddlFields1" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ddlFieldsChanged"></asp:DropDownList>
                    <asp:Label ID="l1" runat="server"></asp:Label><asp:DropDownList ID="ddl1" runat="server" AutoPostBack="True" OnSelectedIndexChanged="GenerateValuesList"></asp:DropDownList>
                    <asp:RadioButtonList ID="rbl1" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal" AutoPostBack="True" OnSelectedIndexChanged="GenerateValuesList"></asp:RadioButtonList>
                    <asp:TextBox ID="tb1_1" runat="server" AutoPostBack="True" OnTextChanged="GenerateValuesList"></asp:TextBox><span id="span1" runat="server">～<asp:TextBox ID="tb2_1" runat="server" AutoPostBack="True" OnTextChanged="GenerateValuesList"></asp:TextBox></span>
                    <asp:LinkButton ID="ibAddCond1" runat="server" CommandArgument="cond2" OnClick="AddCond">+</asp:LinkButton>
                </div>
                <div id="cond2" runat="server" visible="false">
                    <asp:DropDownList ID="ddlFields2" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ddlFieldsChanged"></asp:DropDownList>
                    <asp:Label ID="l2" runat="server"></asp:Label><asp:DropDownList ID="ddl2" runat="server" AutoPostBack="True" OnSelectedIndexChanged="GenerateValuesList"></asp:DropDownList>
                    <asp:RadioButtonList ID="rbl2" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal" AutoPostBack="True" OnSelectedIndexChanged="GenerateValuesList"></asp:RadioButtonList>
                    <asp:TextBox ID="tb1_2" runat="server" AutoPostBack="True" OnTextChanged="GenerateValuesList"></asp:TextBox><span id="span2" runat="server">～<asp:TextBox ID="tb2_2" runat="server" AutoPostBack="True" OnTextChanged="GenerateValuesList"></asp:TextBox></span>
                    <asp:LinkButton ID="ibAddCond2" runat="server" CommandArgument="cond3" OnClick="AddCond">+</asp:LinkButton>
                </div>
                <div id="cond3" runat="server" visible="false">
                    <asp:DropDownList ID="ddlFields3" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ddlFieldsChanged"></asp:DropDownList>
                    <asp:Label ID="l3" runat="server"></asp:Label><asp:DropDownList ID="ddl3" runat="server" AutoPostBack="True" OnSelectedIndexChanged="GenerateValuesList"></asp:DropDownList>
                    <asp:RadioButtonList ID="rbl3" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal" AutoPostBack="True" OnSelectedIndexChanged="GenerateValuesList"></asp:RadioButtonList>
                    <asp:TextBox ID="tb1_3" runat="server" AutoPostBack="True" OnTextChanged="GenerateValuesList"></asp:TextBox><span id="span3" runat="server">～<asp:TextBox ID="tb2_3" runat="server" AutoPostBack="True" OnTextChanged="GenerateValuesList"></asp:TextBox></span>
                </div>
            </div>
            <div id="divMsg" runat="server"></div>
            <table id="values" runat="server" class="values" cellspacing="0"><tr><td><div id="valList" runat="server"></div></td></tr></table>
            </ContentTemplate>
        </uc:pop>
    </form>
</body>
</html>
