/*
 * Shows one message to the current user. BindMsg loads the message and fills the subject, sender
 * or recipient line, body, attachments and reply and forward buttons, and it marks received
 * messages as read. When the session holds a MsgReader, Page_Load then looks up the neighbouring
 * messages, links them and keeps their ids in ViewState. btnDel_ServerClick deletes the message
 * and redirects to the next or previous neighbour kept there, and ShowSendee lists the recipients
 * in a popup.
 */
using System;
using System.Text;
using System.Web;
using System.Web.UI;
using velleno.Model;
using System.IO;

namespace velleno
{
	public partial class msgDetail : MyPage
	{
		new protected ProfileCommon Profile
		{
			get { return (ProfileCommon)Context.Profile; }
		}

		new protected ASP.global_asax ApplicationInstance
		{
			get { return (ASP.global_asax)Context.ApplicationInstance; }
		}

		protected void Page_Load(object sender, EventArgs e)
		{
			if (!IsPostBack)
			{
				int msgid;
				if (!int.TryParse(Request["id"], out msgid)) ToShowMsg("缺少必需的参数！", PromptType.Error);

				BindMsg(msgid);

				// 读取分类缓存，如果存在此会话才继续
				MsgReader indexer = (MsgReader)Session["MsgReader"];
				// Neighbour links need the list context cached in session as "MsgReader"; without
				// it neither link is shown.
				if (indexer != null)
				{
					var pair = Messages.getNearMsgs(ui.My.UserInfo, indexer, msgid);
					MsgIndex prev = pair.Key, next = pair.Value;
					// The sent-box context is carried into the neighbour links only when both the
					// query and the cached reader refer to the sent box.
					string c = (string.Equals(Request["from"], MsgType.Sendbox.ToString(), StringComparison.OrdinalIgnoreCase) &&
						indexer.Type == MsgType.Sendbox) ? "&from=Sendbox" : "";
					// 上一条
					if (prev != null)
					{
						this.prev.Visible = true;
						// The sender prefix is left out for system messages, and the subject is
						// cut by TrimStr to 31 before Util.ToHtml.
						string username=(prev.Sender==Sys.Identity.UserName?"": Users.getDisplayName(prev.Sender) + " | ");
						this.prev.InnerHtml = "<i class='f-rbold r2 green'></i>上一条：" + username + "<a id='aPrev' href='msgDetail.aspx?id=" + prev.ID
							+ c + "'>" + Util.ToHtml(Util.TrimStr(prev.Subject, 31))
							+ "</a><span class='date'>" + prev.SendTime.ToString(Time.CN_Short) + "</span>";
						// btnDel_ServerClick reads these ids back after postback.
						ViewState["PrevID"] = prev.ID;
					}
					// 下一条
					if (next != null)
					{
						this.next.Visible = true;
						string username=(next.Sender==Sys.Identity.UserName?"": Users.getDisplayName(next.Sender) + " | ");
						this.next.InnerHtml = "<i class='f-rbold green'></i>下一条：" + username + "<a id='aNext' href='msgDetail.aspx?id=" + next.ID
							+ c + "'>" + Util.ToHtml(Util.TrimStr(next.Subject, 31))
							+ "</a><span class='date'>" + next.SendTime.ToString(Time.CN_Short) + "</span>";
						ViewState["NextID"] = next.ID;
					}
				}
				this.nearby.Visible = this.prev.Visible || this.next.Visible;
			}
			// Delete and recipient-list buttons post back asynchronously.
			this.s1.RegisterAsyncPostBackControl(this.btnDel);
			this.s1.RegisterAsyncPostBackControl(btnShow);
		}

		private void BindMsg(int msgid)
		{
			var catatory = Request["from"];
			var current = ui.My.UserInfo;
			Message msg = Messages.getMsg(current, msgid);
			if (msg == null) ToShowMsg("该消息已被删除！", PromptType.Info);

			Title = "消息 > " + msg.Subject;

			string fromTo;
			// There are three sender-line cases: the sent-box view of one's own message shows a
			// recipients link and no reply, and system messages show the system real name and no
			// reply. Any other message shows the sender, linked unless anonymous, plus a
			// recipients link when the current user sent it to more than one person.
			if (string.Equals(catatory, MsgType.Sendbox.ToString(), StringComparison.OrdinalIgnoreCase)
				&& msg.Sender == current.UserName)
			{
				fromTo = "收件人：<a href='#' onclick='return toShowSendee();'>点击查看</a>";
				btnReply.Visible = false;
			}
			else if (msg.Sender == Sys.Identity.UserName)
			{
				btnReply.Visible = false;
				fromTo = "发件人：" + Sys.Identity.RealName;
			}
			else
			{
				fromTo = Users.IsAnonymous(msg.Sender) ? "发件人：" + Users.getDisplayName(msg.Sender) :
					"发件人：<a href='#' onclick=\"return user('" + msg.Sender + "');\">" + Users.getDisplayName(msg.Sender) + "</a>";
				if (msg.SendeeCount > 1 && msg.Sender == current.UserName)
					fromTo += "， <a href='#' onclick='return toShowSendee();'>查看收件人</a>";

				btnReply.Visible = ui.My.RolePower.MsgPower.AllowSend;
				// The subject is escaped for a single-quoted JS string by doubling backslashes
				// first and then escaping quotes, so a'b becomes a\'b; doing the quotes first
				// would double their new backslash.
				btnReply.Attributes["onclick"] = "return toSend('msg', '" + msg.Sender + "','Re: " + msg.Subject.Replace("\\", "\\\\").Replace("'", "\\'")
					+ "');";
			}

			btnForward.Visible = ui.My.RolePower.MsgPower.AllowSend;
			// Forward passes the message id as the fourth argument so the original can be
			// referenced.
			btnForward.Attributes["onclick"] = "return toSend('', null, 'Fw: " + msg.Subject.Replace("\\", "\\\\").Replace("'", "\\'")
				+ "', " + msgid.ToString()
				+ ");";

			this.subject.InnerText = msg.Subject;
			this.contentArea.InnerHtml = msg.Content;
			this.fromTo.InnerHtml = fromTo;
			this.tdTime.InnerText = Time.getTimeText(msg.SendTime, DateTimeType.DateTime);

			// 附件容器
			if (msg.Files != null && msg.Files.Count > 0)
			{
				StringBuilder sb = new StringBuilder();
				foreach (var field in msg.Files)
				{
					// The icon is picked by file extension, and onerror falls back to unknown.gif
					// when no icon exists.
					sb.Append("<div class='fileBlock'><img src='images/fileico/" + Path.GetExtension(field.Key).Trim('.')
						+ ".gif' onerror=\"this.src='images/fileico/unknown.gif'\" class='fileico' />");
					FileInfo file = new FileInfo(Sys.AppPath + "InfoAttach\\" + Sys.DatabaseType + "\\" + field.Key);
					string htmlName = HttpUtility.HtmlEncode(field.Value).Replace("'", "&#39;");
					// The JS name escapes backslashes and double quotes for the double-quoted JS
					// argument, then is HTML-encoded because it sits in an attribute, with ' as
					// &#39; since the attribute is single-quoted.
					string jsName = HttpUtility.HtmlEncode(field.Value.Replace("\\", "\\\\").Replace("\"", "\\\"")).Replace("'", "&#39;");
					if (file.Exists)
						sb.Append("<a href='###' onclick='return filebox(\"" + field.Key + "\",\"" + jsName + "\",\"InfoAttach\",\"" + Sys.DatabaseType + "\",\"" + Util.FormatSize(file.Length) + "\",\"" + Sys.InternetUrl + "\");'>" + htmlName + "</a>");
					else
						sb.Append("<span title='该文件已不存在' class='gray'>" + htmlName + "</span>");
					sb.Append("</div>　");//&emsp;
				}
				this.attachs.InnerHtml = "<span class='attKey'>附件：</span> " + sb.ToString();
			}
			else
				attachs.Visible = false;

			// 更改消息为阅读状态
			if (string.IsNullOrEmpty(catatory) ||
				string.Equals(catatory, MsgType.Received.ToString(), StringComparison.OrdinalIgnoreCase))
			{
				Messages.ReadMsg(current, msgid);
				ClientScript.RegisterStartupScript(this.GetType(), "mark", "msgRead();", true);
			}
		}

		protected void btnDel_ServerClick(object sender, EventArgs e)
		{
			var catatory = Request["from"];
			bool isSendbox = string.Equals(catatory, MsgType.Sendbox.ToString(), StringComparison.OrdinalIgnoreCase);
			// int.Parse throws when id is missing or not a number.
			if (Messages.DelMsg(ui.My.UserInfo, int.Parse(Request["id"]), isSendbox))
			{
				// The "is int" test is false when no entry was stored, and the next message is
				// preferred over the previous one.
				if (ViewState["NextID"] is int)
				{
					Response.Redirect("msgDetail.aspx?id=" + ((int)ViewState["NextID"]).ToString() + "&from=" + catatory); return;
				}
				if (ViewState["PrevID"] is int)
				{
					Response.Redirect("msgDetail.aspx?id=" + ((int)ViewState["PrevID"]).ToString() + "&from=" + catatory); return;
				}
				// With no neighbour, the client script handles the page after deletion.
				ScriptManager.RegisterStartupScript(this, this.GetType(), "success", "delSuccessed();", true);
			}
			else throw new Exception("操作失败！");
		}

		// 显示指定消息所有用户详细
		protected void ShowSendee(object sender, EventArgs e)
		{
			int msgid = int.Parse(Request["id"]);
			var dic = Messages.getSendee(msgid);
			if (dic == null) throw new Exception("该消息不存在，可能已被删除！");
			StringBuilder sb1 = new StringBuilder(), sb2 = new StringBuilder();
			// Recipients whose value is true are listed first in bold and the others after in
			// italics.
			foreach (var rt in dic)
				if (rt.Value) sb2.Append("<b>" + rt.Key + "</b>");
				else sb1.Append("<i>" + rt.Key + "</i>");

			this.total.Text = dic.Count.ToString();
			this.allUsers.InnerHtml = sb2.ToString() + sb1.ToString();
			this.sendee.RegisterScript("showSendee();");
			this.sendee.Show();
		}
	}
}
