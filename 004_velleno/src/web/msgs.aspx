<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.MyPage" EnableEventValidation="false" %>
<%@ Import Namespace="velleno" %>
<%@ Import Namespace="velleno.Model" %>
<%@ Import Namespace="velleno.Utility" %>
<%-- msgs.aspx: the user's messages (missing from the first commit; the pages' menus, ui.cs and the help link to it as
     我的消息), in its plainest working form: the inbox (type=Received, Unread, Read) or the sent messages (type=Sendbox),
     a page at a time, newest first, each opening msgDetail.aspx; the list's kind is kept in Session["MsgReader"], which
     msgDetail reads for its previous and next links. --%>
<script runat="server">
    protected void Page_Load(object sender, EventArgs e)
    {
        MsgType type;
        if (!Enum.TryParse(Request["type"], true, out type)) type = MsgType.Received;
        int page;
        int.TryParse(Request["page"], out page);
        var sort = new MsgsSort(MsgsSortField.SendTime, SortDirection.Descending);
        int pageCount, total;
        var list = Messages.getMsgs(ui.My.UserInfo, null, type, 15, Math.Max(page, 0), sort, out pageCount, out total);
        Session["MsgReader"] = new MsgReader { Type = type, Sort = sort };

        string from = type == MsgType.Sendbox ? "&from=Sendbox" : "";
        var sb = new System.Text.StringBuilder();
        foreach (Message m in list)
            sb.Append("<tr" + (m.IsNew ? " class='new'" : "") + "><td>" + Util.ToHtml(Users.getDisplayName(m.Sender)) + "</td><td><a href='msgDetail.aspx?id=" + m.ID + from + "'>"
                + (m.IsNew ? "<b>" + Util.ToHtml(m.Subject) + "</b>" : Util.ToHtml(m.Subject)) + "</a></td><td>" + Time.getShortTimeText(m.SendTime, false) + "</td></tr>");
        rows.Text = sb.Length > 0 ? sb.ToString() : "<tr><td colspan='3'>没有消息。</td></tr>";
        pager.Text = "共 " + total + " 条" + (page > 0 ? " <a href='msgs.aspx?type=" + type + "&page=" + (page - 1) + "'>上一页</a>" : "")
            + (page < pageCount - 1 ? " <a href='msgs.aspx?type=" + type + "&page=" + (page + 1) + "'>下一页</a>" : "");
        Title = type == MsgType.Sendbox ? "已发送的消息" : "收件箱";
    }
</script>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="msgs">
<head runat="server">
    <title>消息</title>
    <script src="js/comm.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <div class="tabs"><a id="tabIn" href="msgs.aspx">收件箱</a> <a id="tabUnread" href="msgs.aspx?type=Unread">未读</a> <a id="tabSent" href="msgs.aspx?type=Sendbox">已发送</a> <a id="tabSend" href="send.aspx">发消息</a></div>
    <table class="list" id="msgList" cellspacing="0">
        <tr class="header"><td>发件人</td><td>主题</td><td>时间</td></tr>
        <asp:Literal ID="rows" runat="server" />
    </table>
    <div class="pager"><asp:Literal ID="pager" runat="server" /></div>
    </form>
</body>
</html>
