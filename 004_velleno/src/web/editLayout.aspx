<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.editLayout" ValidateRequest="false" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="editLayout">
<head runat="server">
    <title>表单版式</title>
    <script type="text/javascript" src="js/comm.js"></script>
    <script type="text/javascript" src="js/jquery-ui.js"></script>
    <script type="text/javascript" src="js/editLayout.js"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" OnAsyncPostBackError="AsyncError">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <asp:HiddenField ID="hfName" runat="server" />
    <div class="pageTitle" id="layoutTitle" runat="server"></div>
    <asp:UpdatePanel ID="upBtns" runat="server" UpdateMode="Conditional">
        <ContentTemplate>
        <div class="toolbar">
            <span id="spanddl" runat="server">版式：<asp:DropDownList ID="ddlLayouts" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlLayoutsChanged" /></span>
            <asp:Button ID="btnSave" runat="server" CssClass="btn" Text="保存" OnClientClick="return beforeSave();" OnClick="Save" />
            <asp:Button ID="btnAdd" runat="server" CssClass="btn" Text="另存为" OnClientClick="return saveAs();" OnClick="AddNew" />
            <asp:LinkButton ID="lbManage" runat="server" OnClick="toManage">版式管理</asp:LinkButton>
            <asp:Button ID="btnOpera" runat="server" CssClass="hide" OnClick="OperaLayout" />
        </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    <table class="layoutArea"><tr>
        <td class="layoutContent">
            <asp:UpdatePanel ID="content" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
        </td>
        <td class="layoutTools">
            <asp:UpdatePanel ID="divFields" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
            <asp:UpdatePanel ID="tabTemplets" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
        </td>
    </tr></table>

    <uc1:pop ID="manage" runat="server" Title="版式管理" ShowOkButton="false">
        <ContentTemplate>
            <asp:UpdatePanel ID="layoutList" runat="server" UpdateMode="Conditional">
                <ContentTemplate>
                    <table class="layouts"><asp:PlaceHolder ID="phLayouts" runat="server" /></table>
                    <div>默认版式规则：<ol id="olRules" runat="server"></ol>
                        <asp:LinkButton ID="lbAddRule" runat="server" OnClick="ToAddRule">添加规则</asp:LinkButton></div>
                    <asp:CheckBox ID="cbDisChange" runat="server" Text="禁止用户切换版式" onclick="opera('SwitchChange');" />
                    <div>扫码录入：<asp:DropDownList ID="ddlScan" runat="server" /> <asp:CheckBox ID="cbScan" runat="server" Text="扫码后自动保存" />
                        <asp:Button ID="btnScanset" runat="server" CssClass="btn" Text="保存" OnClick="SaveScanset" /></div>
                </ContentTemplate>
            </asp:UpdatePanel>
        </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="rule" runat="server" Title="默认版式规则" OnOkClick="SaveRule">
        <ContentTemplate>
            <div><asp:CheckBox ID="cbRoles" runat="server" Text="角色：" /><asp:TextBox ID="tbRoles" runat="server" Width="240px" /></div>
            <div><asp:RadioButtonList ID="rblOpera" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                <asp:ListItem Value="Or" Text="或者" Selected="True" /><asp:ListItem Value="And" Text="并且" />
            </asp:RadioButtonList></div>
            <div><asp:CheckBox ID="cbDevice" runat="server" Text="设备：" /><asp:DropDownList ID="ddlDevice" runat="server">
                <asp:ListItem Value="PC" Text="电脑" /><asp:ListItem Value="Mobile" Text="手机" />
            </asp:DropDownList></div>
            <div>使用版式：<asp:DropDownList ID="ddlAll" runat="server" /></div>
        </ContentTemplate>
    </uc1:pop>

    <uc1:pop ID="act" runat="server" Title="保存后的动作" OnOkClick="SaveActionSetting">
        <ContentTemplate>
            <div>添加后：<asp:DropDownList ID="actsAdd" runat="server">
                <asp:ListItem Value="0" Text="由用户选择" /><asp:ListItem Value="1" Text="无" /><asp:ListItem Value="2" Text="继续添加" />
                <asp:ListItem Value="3" Text="返回" /><asp:ListItem Value="4" Text="浏览记录" /><asp:ListItem Value="5" Text="转到指定页面" />
            </asp:DropDownList> <asp:TextBox ID="tbUrlAdd" runat="server" Width="240px" /></div>
            <div>修改后：<asp:DropDownList ID="actsEdit" runat="server">
                <asp:ListItem Value="0" Text="由用户选择" /><asp:ListItem Value="1" Text="无" /><asp:ListItem Value="2" Text="继续添加" />
                <asp:ListItem Value="3" Text="返回" /><asp:ListItem Value="4" Text="浏览记录" /><asp:ListItem Value="5" Text="转到指定页面" />
            </asp:DropDownList> <asp:TextBox ID="tbUrlEdit" runat="server" Width="240px" /></div>
        </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
