<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.info" EnableViewStateMac="false" EnableEventValidation="false" ValidateRequest="false" %>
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
    <div id="attrs" runat="server" class="attrs"></div>
    <div id="content" runat="server" class="content"></div>
    <div id="footer" runat="server" class="footer">
        <div id="tdTags" runat="server" class="tags"></div>
        <div class="toolbtns">
            <asp:LinkButton ID="lbReader" runat="server" Text="查看已读用户" OnClick="ShowReader"></asp:LinkButton>
            <button id="aAudit" runat="server" class="btn rd small f0 audit" title="审核通过" onserverclick="AuditPass">审核</button>
            <asp:UpdatePanel ID="upTop" runat="server" UpdateMode="Conditional" RenderMode="Inline"><ContentTemplate><button id="aTop" runat="server" class="btn rd small f0 top" title="置顶" onserverclick="SetTop">置顶</button></ContentTemplate></asp:UpdatePanel>
            <button id="aFav" runat="server" type="button" class="btn rd small f0 fav" title="收藏">收藏</button>
            <button id="aEdit" runat="server" type="button" class="btn rd small f0 edit" title="编辑">编辑</button>
            <button id="lbDel" runat="server" class="btn rd small f0 del" title="删除" onclick="if(!confirm('确定删除吗？'))return false;" onserverclick="Del">删除</button>
        </div>
    </div>
    <div id="nearby" runat="server" class="nearby"></div>
    <div id="rela" runat="server">
        <div class="blockTitle">相关阅读：</div>
        <ul id="relaLinks" runat="server"></ul>
    </div>
    <asp:UpdatePanel ID="ments" runat="server" UpdateMode="Conditional" RenderMode="Block">
        <ContentTemplate>
            <div id="comments" runat="server">
                <a name="ments"></a>
                <div class="blockTitle">评论列表<asp:Label ID="mCount" runat="server" />：
                    <span id="write" runat="server"><a href="#write" onclick="return toWrite();">撰写评论</a></span>
                    <span id="delAll" runat="server"><a href="#" onclick="return del(null);">全部删除</a></span>
                </div>
                <div id="divMent" runat="server"></div>
                <div id="pager" runat="server" class="pager"></div>
            </div>
            <asp:HiddenField ID="editId" runat="server" Value="" />
            <asp:HiddenField ID="curPageIndex" runat="server" Value="0" OnValueChanged="toCommentPage" />
            <asp:Button ID="btnDel" runat="server" CssClass="hide" OnClick="DelComment" />
        </ContentTemplate>
    </asp:UpdatePanel>
    <div id="writeMent" runat="server">
        <div class="blockTitle">发表评论：</div>
        <div id="mentArea">
            <asp:TextBox ID="ckMent" runat="server" TextMode="MultiLine" CssClass="ckeditor"></asp:TextBox><br />
            <input type="button" value="取消修改" style="width:66px" id="btnCanel" class="hide btn" onclick="canelEdit();" />
            <asp:Button ID="btnMent" runat="server" CssClass="btn" OnClientClick="return PreSubmit();" Text="发表评论" Width="66px" OnClick="SubmitComment" />
        </div>
    </div>

    <uc1:pop ID="reader" runat="server" Title="已读用户" ShowOkButton="false" CanelButtonText="关闭" Width="420" Visible="false"><ContentTemplate><div id="readers" runat="server"></div></ContentTemplate></uc1:pop>
    <uc1:pop ID="aud" runat="server" Title="审核" Width="420" OnOkClick="DoAudit">
    <ContentTemplate>
        <asp:RadioButtonList ID="rblAudit" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
            <asp:ListItem Value="true" Text="通过" Selected="True" />
            <asp:ListItem Value="false" Text="不通过" />
        </asp:RadioButtonList><br />
        不通过的原因（将以消息通知作者）：<br />
        <asp:TextBox ID="tbOpn" runat="server" TextMode="MultiLine" Rows="4" Width="96%" />
    </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
