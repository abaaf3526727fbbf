<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.chart" EnableViewStateMac="true" EnableEventValidation="false" %>
<%@ Register Src="UserControls/pop.ascx" TagName="pop" TagPrefix="uc" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="chart">
<head runat="server">
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/jquery-ui.js" type="text/javascript"></script>
    <script src="js/echarts.min.js" type="text/javascript"></script>
    <script src="js/chart.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <asp:HiddenField ID="sorted" runat="server" />
    <asp:UpdatePanel ID="upSetting" runat="server" UpdateMode="Conditional" RenderMode="Block" OnPreRender="AddInitScript">
        <ContentTemplate>
        <div id="setzone" runat="server">
            图表：<asp:DropDownList ID="ddlType" runat="server">
                <asp:ListItem Value="0">柱状图</asp:ListItem>
                <asp:ListItem Value="1">折线图</asp:ListItem>
                <asp:ListItem Value="2">饼图</asp:ListItem>
                <asp:ListItem Value="3">面积图</asp:ListItem>
            </asp:DropDownList>
            X轴：<asp:DropDownList ID="ddlXs" runat="server"></asp:DropDownList>
            分组：<asp:DropDownList ID="ddlGroupby" runat="server">
                <asp:ListItem Value="0">按原值</asp:ListItem>
                <asp:ListItem Value="1">自动</asp:ListItem>
                <asp:ListItem Value="2">按数值区间</asp:ListItem>
            </asp:DropDownList>
            <asp:DropDownList ID="ddlTimeSpan" runat="server"></asp:DropDownList>
            <asp:TextBox ID="SepValues" runat="server" ToolTip="数值区间的分隔值，以逗号分隔"></asp:TextBox><br />
            统计：<asp:DropDownList ID="ddlStatMode" runat="server">
                <asp:ListItem Value="0">合计</asp:ListItem>
                <asp:ListItem Value="1">平均值</asp:ListItem>
                <asp:ListItem Value="2">最大值</asp:ListItem>
                <asp:ListItem Value="3">最小值</asp:ListItem>
                <asp:ListItem Value="4">计数</asp:ListItem>
            </asp:DropDownList>
            <asp:CheckBoxList ID="cblYs" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal"></asp:CheckBoxList>
            排序：<asp:DropDownList ID="ddlSortMode" runat="server">
                <asp:ListItem Value="">不排序</asp:ListItem>
                <asp:ListItem Value="ASC">统计值升序</asp:ListItem>
                <asp:ListItem Value="DESC">统计值降序</asp:ListItem>
                <asp:ListItem Value="_ASC">X轴升序</asp:ListItem>
                <asp:ListItem Value="_DESC">X轴降序</asp:ListItem>
            </asp:DropDownList>
        </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:UpdatePanel ID="upBtnArea" runat="server" UpdateMode="Conditional" RenderMode="Block">
        <ContentTemplate>
        <div class="footBtnArea">
            <asp:Button ID="btnBuild" runat="server" Text="生成图表" CssClass="btn" OnClick="Build" />
            <input type="button" id="btnManage" runat="server" class="btn" value="图表管理" onclick="showManage();" />
            <input type="button" id="btnExport" runat="server" class="btn" value="导出" onclick="exportChart();" />
            <input type="button" id="btnPrint" runat="server" class="btn" value="打印" onclick="printChart();" />
        </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    <div id="main" class="chartdiv"></div>
    <asp:UpdatePanel ID="chartList" runat="server" UpdateMode="Conditional" RenderMode="Block"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
    <uc:pop ID="m" runat="server" Title="图表管理" ShowOkButton="False" CanelButtonText="关闭" Width="450">
        <ContentTemplate>
            <div id="allCharts" runat="server"><table class="layouts"><asp:PlaceHolder ID="phCharts" runat="server"></asp:PlaceHolder></table></div>
            <fieldset><legend>默认图表规则 <a id="aAddRule" runat="server" href="#" onserverclick="ToAddRule">添加</a></legend><ol id="olRules" runat="server"></ol></fieldset>
            <asp:CheckBox ID="cbDisChange" runat="server" Text="禁止用户切换图表" onclick="opera('SwitchChange');" />
            <asp:Button ID="btnManageDo" runat="server" CssClass="hide" OnClick="ManageCharts" />
        </ContentTemplate>
    </uc:pop>
    <uc:pop ID="rule" runat="server" Title="默认图表规则" OnOkClick="SaveRule" Width="400">
        <ContentTemplate>
            角色：<asp:TextBox ID="tbRoles" runat="server"></asp:TextBox><br />
            使用图表：<asp:DropDownList ID="ddlAll" runat="server"></asp:DropDownList>
        </ContentTemplate>
    </uc:pop>
    </form>
</body>
</html>
