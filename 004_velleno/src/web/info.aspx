<%@ Page Language="C#" AutoEventWireup="true" CodeFile="info.aspx.cs" Inherits="velleno.web.info" EnableViewStateMac="false" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="info">
<head runat="server"><title></title><meta http-equiv="X-UA-Compatible" content="IE=7" />
    <script src="js/comm.js" type="text/ecmascript"></script>
    <script type="text/javascript" src="ckeditor/ckeditor.js"></script>
    <script src="js/info.js" type="text/ecmascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server" EnablePageMethods="true">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <div id="pageTitle" runat="server" class="pageTitle"></div>
    <div id="attrs" runat="server"></div>
    <div id="content" runat="server"></div>
    <table id="footer" runat="server" cellspacing="4">
        <tr>
            <td id="tdTags" runat="server"></td>
            <td id="admin" runat="server" align="right">
            <asp:LinkButton ID="lbReader" runat="server" Text="查看已读用户" OnClick="ShowReader"></asp:LinkButton>
            <asp:UpdatePanel ID="upTop" runat="server" UpdateMode="Conditional" RenderMode="Inline"><ContentTemplate><a id="aTop" runat="server" class="top" onserverclick="SetTop">置顶</a></ContentTemplate></asp:UpdatePanel>
            <a id="aFav" runat="server" href="#">收藏</a><a id="aEdit" runat="server">编辑</a><asp:LinkButton ID="lbDel" runat="server" Text="删除" OnClientClick="return confirm('确定删除吗？');" OnClick="Del"></asp:LinkButton>
            </td>
        </tr>
    </table>
    <div id="nearby" runat="server"></div>
    <div id="rela" runat="server">
        <div class="blockTitle">相关阅读：</div>
        <div id="relaLinks" runat="server"></div>
    </div>
    <asp:UpdatePanel ID="upMent" runat="server" UpdateMode="Conditional" RenderMode="Inline">
        <ContentTemplate>
            <div id="comments" runat="server">
                <div class="blockTitle">评论列表：</div>
                <div id="divMent" runat="server"></div>
            </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:HiddenField ID="editId" runat="server" Value="" />
    <div id="writeMent" runat="server">
        <div class="blockTitle">发表评论：</div>
        <div id="mentArea">
            <asp:TextBox ID="ckMent" runat="server" TextMode="MultiLine"></asp:TextBox><br />
            <input type="button" value="取消修改" style="width:66px" id="btnCanel" class="hide btn" onclick="canelEdit();" />
            <asp:Button ID="btnMent" runat="server" CssClass="btn" OnClientClick="return PreSubmit();" Text="发表评论" Width="66px" OnClick="SubmitComment" />
        </div>
    </div>
    
    <uc1:pop ID="reader" runat="server" Title="已读用户" ShowOkButton="false" CanelButtonText="关闭" Width="420"><ContentTemplate><div id="readers" runat="server"></div></ContentTemplate></uc1:pop>
    </form>
</body>
</html>
