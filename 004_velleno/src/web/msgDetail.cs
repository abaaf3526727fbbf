/*
 * Shows one message. On first load BindMsg fills sender or recipients, body, attachments and the
 * reply and forward buttons, and marks inbox messages read. The session's MsgReader supplies
 * previous and next messages, whose ids are kept in ViewState. Delete then moves to the next id,
 * else the previous, else a success prompt. The recipient list is built on an async postback and
 * shown in a pop box. Throughout, from=Sendbox selects the sent-folder view.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

using ui;
using velleno.Model;
using velleno.DAL;

namespace velleno.web
{
	public class msgDetail : MyPage, IRequiresSessionState
	{
		protected ScriptManager s1;
		protected HtmlGenericControl subject;
		protected HtmlTableCell fromTo;
		protected HtmlTableCell tdTime;
		protected HtmlGenericControl contentArea;
		protected HtmlGenericControl attachs;
		protected HtmlGenericControl prev;
		protected HtmlGenericControl next;
		protected HtmlGenericControl nearby;
		protected HtmlInputButton btnReply;
		protected HtmlInputButton btnForward;
		protected HtmlInputButton btnDel;
		protected HtmlGenericControl total;
		protected HtmlGenericControl findDiv;
		protected HtmlGenericControl allUsers;
		protected pop sendee;
		protected Button btnShow;
		protected HtmlForm form1;

		protected void Page_Load(object sender, EventArgs e)
		{
			if (!IsPostBack)
			{
				int id;
				if (!int.TryParse(Request["id"], out id))
					ToShowMsg("缺少必需的参数！", PromptType.Error);

				BindMsg(id);

				// 查询前一条和后一条
				MsgReader msgReader = (MsgReader)Session["MsgReader"];
				// Without a MsgReader in session, no neighbour links are built.
				if (msgReader != null)
				{
					var d = Messages.getNearMsgs(UserContext.UserInfo, msgReader, id);
					var pMsg = d.Key; var nMsg = d.Value;
					// The from=Sendbox suffix goes into the neighbour links only when both the
					// request and the reader are in the sent folder, so browsing stays in that
					// folder.
					string from = string.Equals(Request["from"], MsgType.Sendbox.ToString(), StringComparison.OrdinalIgnoreCase)	// 发件箱
						&& msgReader.Type == MsgType.Sendbox ? "&from=Sendbox" : "";
					if (pMsg != null)
					{
						prev.Visible = true;
						// Subjects are cut to 32 characters and HTML-encoded before being placed
						// in the link.
						prev.InnerHtml = "&laquo;上一条：【" + Users.getDisplayName(pMsg.Sender) + "】<a class='u' id='aPrev' href='msgDetail.aspx?id=" + pMsg.ID + from + "'>" + Util.ToHtml(Util.TrimStr(pMsg.Subject, 32))
							+ "</a><span class='time'>(" + pMsg.SendTime.ToString(Time.CN_Short) + ")</span>";
						ViewState["PrevID"] = pMsg.ID;
					}
					if (nMsg != null)
					{
						next.Visible = true;
						next.InnerHtml = "&raquo;下一条：【" + Users.getDisplayName(nMsg.Sender) + "】<a class='u' id='aNext' href='msgDetail.aspx?id=" + nMsg.ID + from + "'>" + Util.ToHtml(Util.TrimStr(nMsg.Subject, 32))
							+ "</a><span class='time'>(" + nMsg.SendTime.ToString(Time.CN_Short) + ")</span>";
						ViewState["NextID"] = nMsg.ID;
					}
				}
				nearby.Visible = prev.Visible || next.Visible;
			}

			// Registered on every request, postbacks included, so both buttons post back
			// asynchronously through the ScriptManager.
			s1.RegisterAsyncPostBackControl(btnDel);
			s1.RegisterAsyncPostBackControl(btnShow);
		}

		private void BindMsg(int msgid)
		{
			string from = Request["from"];

			UserInfo user = UserContext.UserInfo;
			Message info = Messages.getMsg(user, msgid);
			if (info == null)
				ToShowMsg("该消息已被删除！", PromptType.Info);

			// There are three sender views. Your own message in the sent folder shows a recipient
			// link and no reply. A message whose sender is Sys.Identity's user name shows its real
			// name, also without reply. Any other message links its sender and, when there are
			// several recipients, the recipient list.
			if (
				string.Equals(from, MsgType.Sendbox.ToString(), StringComparison.OrdinalIgnoreCase)	// 发件箱
				&& info.Sender == user.UserName														// 发件人是自己
			)
			{
				// 显示收件人
				fromTo.InnerHtml = "收件人：<a href='#' class='u' onclick='return toShowSendee();'>点击查看</a>";
				btnReply.Visible = false;
			}
			else if (info.Sender == Sys.Identity.UserName)	// 不是发件箱，是收件箱：自己发的消息，直接 Forward 吧
			{
				btnReply.Visible = false;
				fromTo.InnerHtml = "发件人：" + Sys.Identity.RealName;
			}
			else
			{
				string link = "发件人：<a href='#' class='u' onclick=\"return user('" + info.Sender + "');\">" + Users.getDisplayName(info.Sender) + "</a>";
				if (info.SendeeCount > 1)
				{
					link += "， <a href='#' class='u' onclick='return toShowSendee();'>查看收件人</a>";
				}
				fromTo.InnerHtml = link;

				// 回复
				btnReply.Visible = UserContext.RolePower.MsgPower.AllowSend;
				// The subject is JavaScript-string-encoded because it sits inside a single-quoted
				// literal in the onclick handler.
				btnReply.Attributes["onclick"] = "return toSend('msg', '" + info.Sender + "','Re: " + System.Web.HttpUtility.JavaScriptStringEncode(info.Subject) + "');";
			}
			// 转发
			btnForward.Visible = UserContext.RolePower.MsgPower.AllowSend;
			btnForward.Attributes["onclick"] = "return toSend('', null, 'Fw: " + System.Web.HttpUtility.JavaScriptStringEncode(info.Subject) + "', " + msgid + ");";

			subject.InnerText = info.Subject;
			contentArea.InnerHtml = info.Content;
			tdTime.InnerText = info.SendTime.ToString("yyyy年M月d日 H:mm");

			// 附件
			if (info.Files != null && info.Files.Count > 0)
			{
				var fs = new StringBuilder();
				foreach (var f in info.Files)
				{
					// The icon is named after the extension without its dot, so a.docx uses
					// docx.gif, and unknown.gif is used if the image fails to load. f.Key is the
					// stored name under InfoAttach and f.Value the name shown.
					fs.Append("<div class='fileBlock'><img src='images/fileico/" + Path.GetExtension(f.Key).Trim('.') + ".gif' align='absBottom' onerror=\"this.src='images/fileico/unknown.gif'\" class='fileico' />");
					var fi = new FileInfo(Sys.AppPath + @"InfoAttach\" + Sys.DatabaseType + @"\" + f.Key);
					// Only attachments still on disk get a filebox link with their size. Missing
					// ones are shown greyed, with just the name.
					if (fi.Exists)
					{
						fs.Append(
							"<a href='###' onclick='return filebox(\"" + f.Key + "\",\"" + System.Web.HttpUtility.JavaScriptStringEncode(f.Value) + "\",\"InfoAttach\",\"" + Sys.DatabaseType + "\",\"" + Util.FormatSize(fi.Length) + "\");'>" + System.Web.HttpUtility.HtmlEncode(f.Value) + "</a>"
						);
					}
					else
					{
						fs.Append("<span title='该文件已不存在' class='gray'>" + System.Web.HttpUtility.HtmlEncode(f.Value) + "</span>");
					}
					fs.Append("</div>　");
				}
				attachs.InnerHtml = "<span class='attKey'>附件：</span> " + fs.ToString();
				nearby.Attributes["class"] = "topLine";
			}
			else
			{
				attachs.Visible = false;
			}

			// Mark read
			if (
				string.IsNullOrEmpty(from)
				|| string.Equals(from, MsgType.Inbox.ToString(), StringComparison.OrdinalIgnoreCase)
			)
			{
				// Opening from the inbox, or with no from, marks the message read on the server
				// and runs msgRead() in the browser.
				Messages.ReadMsg(user, msgid);
				ClientScript.RegisterStartupScript(GetType(), "mark", "msgRead();", true);
			}
		}

		protected void btnDel_ServerClick(object sender, EventArgs e)
		{
			string from = Request["from"];
			// s tells DelMsg to delete the sent copy rather than the received one.
			bool s = string.Equals(from, MsgType.Sendbox.ToString(), StringComparison.OrdinalIgnoreCase);
			if (Messages.DelMsg(UserContext.UserInfo, int.Parse(Request["id"]), s))
			{
				// Next is preferred over previous, and from is passed on so the same folder stays
				// in view.
				if (ViewState["NextID"] is int)
					Response.Redirect("msgDetail.aspx?id=" + (int)ViewState["NextID"] + "&from=" + from);
				else if (ViewState["PrevID"] is int)
					Response.Redirect("msgDetail.aspx?id=" + (int)ViewState["PrevID"] + "&from=" + from);
				else
					ToShowMsg("删除成功！", PromptType.Success);
			}
			else
				throw new Exception("操作失败！");
		}

		protected void ShowSendee(object sender, EventArgs e)
		{
			int id = int.Parse(Request["id"]);
			Dictionary<string, bool> users = Messages.getSendee(UserContext.UserInfo, id);
			if (users == null)
				throw new Exception("该消息不存在，可能已被删除！");
			var sb = new StringBuilder(); var rb = new StringBuilder();
			// Read recipients are collected in bold and unread ones in italics. Read ones are
			// listed first, and total counts both.
			foreach (var u in users)
			{
				if (u.Value)
				{
					rb.Append("<b>" + u.Key + "</b>");	// 已读
				}
				else
				{
					sb.Append("<i>" + u.Key + "</i>");	// 未读
				}
			}
			total.InnerText = users.Count.ToString();
			allUsers.InnerHtml = rb.ToString() + sb.ToString();

			sendee.RegisterScript("showSendee();");
			sendee.Show();
		}
	}
}
