<%@ Page Language="C#" AutoEventWireup="true" CodeFile="guide.aspx.cs" Inherits="velleno.web.guide" EnableViewStateMac="true" EnableEventValidation="false" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="guide">
<head runat="server"><title>向导</title>
</head>
<body style="margin:1.5em 2.5em 2em">
    <form id="form1" runat="server">
        <asp:ScriptManager ID="s1" runat="server">
            <Scripts>
                <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
            </Scripts>
        </asp:ScriptManager>
        <table cellspacing="0" id="nav">
            <tr>
                <td style="width:10px">&nbsp;</td>
                <td id="tdWwelcome" runat="server" rel="welcome" style="width:40px"><div>欢迎</div></td>
                <td id="tdTemplet" runat="server" rel="templet" style="width:84px"><div><span>·</span>建立模板</div></td>
                <td id="tdUserPower" runat="server" rel="userpower" style="width:96px"><div><span>·</span>用户及权限</div></td>
                <td id="tdAdvanced" runat="server" rel="advanced" style="width:54px"><div><span>·</span>高级</div></td>
                <asp:HyperLink ID="HyperLink5" runat="server" NavigateUrl="templets.aspx">设计中心</asp:HyperLink>
                <li id="importTemplets" runat="server">您也可以导入系统预置的应用模板组进行观摩或应用：
                    <asp:UpdatePanel ID="up" runat="server" RenderMode="Inline">
                        <ContentTemplate>
                            <asp:DropDownList ID="ddlTemplets" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ApplySolution">
                            </asp:DropDownList>
                        </ContentTemplate>
                    </asp:UpdatePanel>；
                    </li>
                <%= velleno.web.comm.Vars.DataCenterText %>
                <%= velleno.web.comm.Vars.DataCenterText %>
                <%= velleno.web.comm.Vars.DataCenterText %>
                <%= velleno.web.comm.Vars.DataCenterText %>”，在模板上点右键，选“过滤器”，来设置一组筛选条件并保存为过滤器。以后在“<%= velleno.web.comm.Vars.DataCenterText %>
                <%= velleno.web.comm.Vars.DataCenterText %>
        <asp:Image ID="loading" runat="server" ImageUrl="images/loading.gif" />
        <ajaxToolkit:AlwaysVisibleControlExtender ID="avce" runat="server" TargetControlID="loading" HorizontalSide="Center" VerticalSide="Middle" />
    </form>
</body>
</html>
