<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.infoList" EnableEventValidation="false" %>
<%@ Register Src="~/UserControls/pop.ascx" TagName="pop" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="infoList">
<head runat="server">
    <title>信息中心</title>
    <script src="js/comm.js" type="text/ecmascript"></script>
    <script src="js/jquery.ztree.js" type="text/ecmascript"></script>
    <link href="js/zTreeStyle/zTreeStyle.css" type="text/css" rel="stylesheet" />
    <script src="js/infoList.js" type="text/ecmascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="sm" runat="server">
        <Scripts>
            <asp:ScriptReference Name="MicrosoftAjax.js" ScriptMode="Auto" Path="~/js/MsAjax.js" />
        </Scripts>
    </asp:ScriptManager>
    <asp:UpdatePanel ID="listArea" ChildrenAsTriggers="False" UpdateMode="Conditional" RenderMode="Block" OnPreRender="ListPreRender" runat="server">
    <ContentTemplate>
        <div id="pageTitle" runat="server" class="pageTitle"></div>
        <div id="children" runat="server" class="children" visible="false"></div>
        <div id="EmptyPrompt" visible="False" runat="server" class="msgarea"></div>
        <asp:Repeater ID="r" OnItemDataBound="ItemBound" runat="server">
        <ItemTemplate>
            <div class="item">
                <a id="aTitle" runat="server"></a><i id="iconNew" runat="server" class="new" title="新"></i>
                <div class="summary"><%# Eval("Summary") %></div>
                <div class="footer">
                    <span id="ment" class="comment" runat="server">评论(<%# Eval("CommentCount") %>)</span><span class="view">浏览(<%# Eval("ClickTimes") %>)次</span><span id="tag" class="tag" runat="server"></span><span id="author" class="author" runat="server"></span>
                    <asp:LinkButton ID="ibTop" ToolTip="置顶" CssClass="f-zhiding toolicon" OnClick="SetTop" runat="server" /><asp:LinkButton ID="ibDel" OnClientClick="return PreDel();" CssClass="f-bin toolicon" ToolTip="删除" OnClick="Del" runat="server" />
                </div>
            </div>
        </ItemTemplate>
        </asp:Repeater>
        <div id="pager" runat="server" class="pager"></div>
        <asp:HiddenField ID="curPageIndex" Value="0" runat="server" /><asp:HiddenField ID="filter" Value="" runat="server" />
        <input id="btnFilter" type="button" class="hide" onserverclick="BindList" runat="server" />
    </ContentTemplate>
    </asp:UpdatePanel>
    <div id="navArea" runat="server">
    <div class="con" id="operBtns">
        <input type="button" id="btnPublish" runat="server" class="btn big" value="发布" onclick="location='infoEdit.aspx';" />
        <input type="button" id="btnAdvSearch" runat="server" class="btn" value="搜索" onclick="toSearch();" />
        <input type="text" id="tbKey" runat="server" class="fastSearch" title="快速搜索" />
    </div>
    <div id="cats" runat="server">
        <div class="titleBlock"><span class="sym">☉</span>栏目</div>
        <ul id="ulInfoTree" runat="server" class="ztree"></ul>
    </div>
    <div class="titleBlock"><span class="sym">☉</span>浏览设置</div>
    <div class="con">
        <ul>
            <li>排序方式：<asp:DropDownList ID="ddlSort" AutoPostBack="True" OnSelectedIndexChanged="BindList" runat="server"><asp:ListItem Value="PublishTime" Selected="True">发布时间</asp:ListItem><asp:ListItem Value="ClickTimes">浏览次数</asp:ListItem><asp:ListItem Value="LastCommentTime">评论时间</asp:ListItem><asp:ListItem Value="CommentCount">评论数量</asp:ListItem></asp:DropDownList></li>
            <li>每页数量：<asp:DropDownList ID="ddlPagesize" AutoPostBack="True" OnSelectedIndexChanged="BindList" runat="server"><asp:ListItem Value="5">5</asp:ListItem><asp:ListItem Value="10">10</asp:ListItem><asp:ListItem Value="15">15</asp:ListItem><asp:ListItem Value="20" Selected="True">20</asp:ListItem><asp:ListItem Value="30">30</asp:ListItem><asp:ListItem Value="50">50</asp:ListItem><asp:ListItem Value="100">100</asp:ListItem></asp:DropDownList></li>
        </ul>
    </div>
    <div class="titleBlock"><span class="sym">☉</span>相关链接</div>
    <div class="con">
        <ul>
            <li id="my" runat="server"><a href="#" onclick="return doFilter('Own');">我发布的</a></li>
            <li id="privacy" runat="server"><a href="#" onclick="return doFilter('Private');">我的私人记录</a></li>
            <li id="commentBy" runat="server"><a href="#" onclick="return doFilter('Comment');">我评论的</a></li>
            <li id="today" runat="server"><a href="#" onclick="return doFilter('Today');">今天发布的</a></li>
            <li id="yesterday" runat="server"><a href="#" onclick="return doFilter('Yesterday');">昨天发布的</a></li>
            <li id="unaudit" runat="server"><a href="#" onclick="return doFilter('UnAudit');">待审核的</a></li>
        </ul>
    </div>
    <div id="tagTitle" runat="server" class="titleBlock"><span class="sym">☉</span>标签</div>
    <div id="divTags" class="con" runat="server"></div>
    </div>

    <uc1:pop ID="s" Title="搜索" Width="360" HideOnOkClientClick="False" OnOkClientClick="return doFilter('Search');" OkButtonText="搜索" runat="server">
    <ContentTemplate>
        　关键字：<asp:TextBox ID="tbKeyword" runat="server" /><br />
        　　　　　<asp:RadioButtonList ID="rblField" RepeatLayout="Flow" RepeatDirection="Horizontal" runat="server"><asp:ListItem Value="Title" Selected="True">标题</asp:ListItem><asp:ListItem Value="All">全文</asp:ListItem></asp:RadioButtonList><br />
        <div id="divType" runat="server">栏　　目：<asp:RadioButtonList ID="rblType" RepeatLayout="Flow" RepeatDirection="Horizontal" runat="server"><asp:ListItem Value="nolimit" Selected="True">不限</asp:ListItem><asp:ListItem Value="limit">指定</asp:ListItem></asp:RadioButtonList><asp:DropDownList ID="ddlCats" runat="server" /></div>
        <div id="divAuthor" runat="server">发布人：<asp:TextBox ID="tbAuthor" runat="server" /></div>
        <div id="divRange" runat="server">搜索范围：<asp:RadioButtonList ID="rblRange" RepeatLayout="Flow" RepeatDirection="Horizontal" runat="server"><asp:ListItem Value="Public" Selected="True">公开发布的</asp:ListItem><asp:ListItem Value="Private">我的私人记录</asp:ListItem></asp:RadioButtonList></div>
        发布时间：<asp:RadioButton ID="rbNoLimit" GroupName="Time" Text="不限" Checked="True" runat="server" /><br />
        　　　　　<asp:RadioButton ID="rbLimit" GroupName="Time" Text="" runat="server" /><asp:TextBox ID="tbTime1" Width="90px" runat="server" />～<asp:TextBox ID="tbTime2" Width="90px" runat="server" /><br /><br />
    </ContentTemplate>
    </uc1:pop>
    </form>
</body>
</html>
