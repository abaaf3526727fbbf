<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.search" EnableViewStateMac="true" EnableEventValidation="false" %>
<%@ Register Src="UserControls/pop.ascx" TagName="pop" TagPrefix="uc" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="search">
<head runat="server">
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/datepicker/WdatePicker.js" type="text/javascript"></script>
    <script src="js/echarts.min.js" type="text/javascript"></script>
    <script src="js/chart.js" type="text/javascript"></script>
    <script src="js/search.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="s1" runat="server" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <asp:UpdatePanel ID="box" runat="server" UpdateMode="Conditional" RenderMode="Block" OnPreRender="UpPreRender" ChildrenAsTriggers="false">
        <Triggers><asp:AsyncPostBackTrigger ControlID="ddlts" /><asp:AsyncPostBackTrigger ControlID="ddlFilter" /></Triggers>
        <ContentTemplate>
        <div class="bar">
            <asp:DropDownList ID="ddlts" runat="server" AutoPostBack="True" OnSelectedIndexChanged="TempletChanged"></asp:DropDownList>
            <asp:DropDownList ID="ddlViews" runat="server">
                <asp:ListItem Value="1">表格</asp:ListItem>
                <asp:ListItem Value="0">缩略</asp:ListItem>
                <asp:ListItem Value="2">概要</asp:ListItem>
                <asp:ListItem Value="3">详情</asp:ListItem>
                <asp:ListItem Value="4">图表</asp:ListItem>
                <asp:ListItem Value="5">报表</asp:ListItem>
            </asp:DropDownList>
            <asp:DropDownList ID="ddlCharts" runat="server"></asp:DropDownList>
            <asp:DropDownList ID="ddlReports" runat="server"></asp:DropDownList>
            <asp:DropDownList ID="ddlFilter" runat="server" AutoPostBack="True" OnSelectedIndexChanged="FilterChanged"></asp:DropDownList>
            <button type="button" id="btnDo" runat="server" class="btn small rd" onserverclick="Exec">搜索</button>
        </div>
        <div id="searcher" runat="server"></div>
        <div id="navbox" runat="server" class="navbox"><ul id="ulLevel" runat="server"></ul></div>
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:UpdatePanel ID="res" runat="server" UpdateMode="Conditional" RenderMode="Block">
        <ContentTemplate>
        <div id="result" runat="server"></div>
        <div class="footBtnArea">
            <input type="button" id="btnExport" runat="server" class="btn" value="导出" onclick="toExport();" />
            <input type="button" id="btnPrint" runat="server" class="btn" value="打印" onclick="toPrint();" />
            <input type="button" id="btnLink" runat="server" class="btn" value="链接" onclick="showLink();" />
        </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    <uc:pop ID="link" runat="server" Title="打开为" ShowOkButton="False" Width="360">
        <ContentTemplate>
            表格：<asp:DropDownList ID="laysTable" runat="server" onchange="openAs('table', this.value);"></asp:DropDownList><br />
            详情：<asp:DropDownList ID="laysDetail" runat="server" onchange="openAs('detail', this.value);"></asp:DropDownList>
        </ContentTemplate>
    </uc:pop>
    </form>
</body>
</html>
