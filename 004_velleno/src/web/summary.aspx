<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.summary" EnableViewStateMac="true" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register Src="UserControls/pop.ascx" TagName="pop" TagPrefix="uc" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="summary">
<head runat="server">
    <title></title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="ckeditor/ckeditor.js" type="text/javascript"></script>
    <script src="js/summary.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <asp:HiddenField ID="curTempletId" runat="server" />
    <asp:UpdatePanel ID="up" runat="server" UpdateMode="Conditional" RenderMode="Block" OnPreRender="ListPreRender"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="upPager" runat="server" UpdateMode="Conditional" RenderMode="Inline" ChildrenAsTriggers="false">
        <ContentTemplate>
        <table cellspacing="0" class="PagerBar" id="PagerBar">
            <tr>
                <td>
                    <asp:LinkButton ID="btnFirst" runat="server" ToolTip="第一页" OnClick="ToPage" AccessKey="F" CssClass="f-first"></asp:LinkButton>
                    <asp:LinkButton ID="btnPrevious" runat="server" ToolTip="上一页" OnClick="ToPage" AccessKey="P" CssClass="f-prev"></asp:LinkButton>
                    <asp:Label ID="lblCount" runat="server" CssClass="count"></asp:Label>
                    <asp:LinkButton ID="btnNext" runat="server" ToolTip="下一页" OnClick="ToPage" AccessKey="N" CssClass="f-next"></asp:LinkButton>
                    <asp:LinkButton ID="btnLast" runat="server" ToolTip="最后一页" OnClick="ToPage" AccessKey="L" CssClass="f-last"></asp:LinkButton>
                </td>
                <td align="right">
                    <asp:DropDownList ID="ddlPagesize" runat="server" AutoPostBack="True" OnSelectedIndexChanged="PageSizeChanged">
                        <asp:ListItem Value="5">5项/页</asp:ListItem>
                        <asp:ListItem Value="10" Selected="True">10项/页</asp:ListItem>
                        <asp:ListItem Value="20">20项/页</asp:ListItem>
                        <asp:ListItem Value="30">30项/页</asp:ListItem>
                        <asp:ListItem Value="50">50项/页</asp:ListItem>
                        <asp:ListItem Value="100">100项/页</asp:ListItem>
                    </asp:DropDownList>
                    <asp:DropDownList ID="ddlPager" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ToPage"></asp:DropDownList>
                    <input type="button" id="updatePagerBar" runat="server" class="hide" onserverclick="UpdatePagerBar" />
                </td>
            </tr>
        </table>
        <ul class="hide" id="AttributeInfo"><li>共<asp:Literal ID="recordCount" runat="server" />项</li></ul>
        </ContentTemplate>
    </asp:UpdatePanel>
    <div class="footBtnArea">
        <input type="button" id="btnPrint" class="btn" value="打印" onclick="self.print();" />
        <input type="button" id="btnChgFormat" runat="server" class="btn" value="版式" onserverclick="ShowEditFormat" />
        <input type="button" id="btnOpera" runat="server" class="hide" onserverclick="DoOpera" />
        <input type="button" class="btn" value="返回" onclick="history.go(-1);" />
    </div>
    <uc:pop ID="fmt" runat="server" Title="版式" OnOkClick="SaveFormat" HideOnOkClientClick="False" Width="600">
        <ContentTemplate>
        <asp:UpdatePanel ID="upEditor" runat="server" UpdateMode="Conditional" RenderMode="Block" OnPreRender="MakeEditor">
            <ContentTemplate>
            <asp:RadioButtonList ID="rblMode" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                <asp:ListItem Value="0" Selected="True">图文</asp:ListItem>
                <asp:ListItem Value="1">链接</asp:ListItem>
                <asp:ListItem Value="2">HTML</asp:ListItem>
                <asp:ListItem Value="3">自定义</asp:ListItem>
            </asp:RadioButtonList>
            <asp:DropDownList ID="ddlLayouts" runat="server"></asp:DropDownList>
            <div id="divHtml" runat="server">
                <asp:DropDownList ID="ddlInit" runat="server" AutoPostBack="True" OnSelectedIndexChanged="InitEditor"></asp:DropDownList>
                <asp:UpdatePanel ID="upCodes" runat="server" UpdateMode="Conditional" RenderMode="Inline">
                    <ContentTemplate>
                    <asp:DropDownList ID="ddlTemplets" runat="server" AutoPostBack="True" OnSelectedIndexChanged="TempletChanged"></asp:DropDownList>
                    <asp:DropDownList ID="ddlfs" runat="server" onchange="insertCode(this);"></asp:DropDownList>
                    <asp:DropDownList ID="ddlVars" runat="server" onchange="insertCode(this);"></asp:DropDownList>
                    <asp:DropDownList ID="ddlQuerys" runat="server" onchange="insertCode(this);"></asp:DropDownList>
                    </ContentTemplate>
                </asp:UpdatePanel>
                <asp:TextBox ID="ckHtml" runat="server" TextMode="MultiLine" CssClass="ck"></asp:TextBox>
            </div>
            </ContentTemplate>
        </asp:UpdatePanel>
        </ContentTemplate>
    </uc:pop>
    </form>
</body>
</html>
