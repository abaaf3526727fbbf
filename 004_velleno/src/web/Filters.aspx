<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.Filters" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="Filters">
<head runat="server">
    <title>过滤器管理</title>
    <script src="js/comm.js" type="text/javascript"></script>
    <script src="js/Filters.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" OnAsyncPostBackError="AsyncError">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <div id="pageTitle" runat="server" class="pageTitle"></div>
    <div id="EmptyPrompt" runat="server" class="prompt"></div>
    <asp:UpdatePanel ID="up" runat="server" OnLoad="AddScript">
        <ContentTemplate>
        <asp:Repeater ID="rptFilters" runat="server" OnItemDataBound="rptFilters_ItemBound" OnItemCommand="rptFilters_Command">
            <HeaderTemplate>
                <table class="normal" cellspacing="1" id="tblFilters">
                <tr><th>序号</th><th>名称</th><th>条件</th><th>隐藏</th><th>操作</th></tr>
            </HeaderTemplate>
            <ItemTemplate>
                <tr id="ItemTr" runat="server">
                    <td></td><td></td><td></td><td></td>
                    <td>
                        <asp:LinkButton ID="ibEdit" runat="server" CommandName="edit" Text="修改" />
                        <asp:LinkButton ID="ibDel" runat="server" CommandName="del" Text="删除" OnClientClick="return confirm('确定要删除该过滤器吗？');" />
                        <asp:LinkButton ID="ibRefs" runat="server" CommandName="showRefed" Text="引用" />
                    </td>
                </tr>
            </ItemTemplate>
            <FooterTemplate>
                </table>
            </FooterTemplate>
        </asp:Repeater>
        </ContentTemplate>
    </asp:UpdatePanel>
    <div class="footBtnArea">
        <asp:Button ID="btnAdd" runat="server" CssClass="btn" Text="添加过滤器" OnClick="toAdd" />
        <asp:Button ID="btnSort" runat="server" CssClass="hide" OnClick="SaveOrder" />
    </div>
    <uc1:pop ID="refs" runat="server" ShowOkButton="false">
        <ContentTemplate>
            <div id="divRefs" runat="server"></div>
        </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
