/*
 * Publishes a new post or edits an existing one. On first load, Page_Load checks publish rights,
 * fills the security-level and category lists and hides fields for visitors who are not signed in.
 * When the query has an id, FillForm loads that post and checks that its author is the signed-in
 * user. On submit, SaveInfo rate-limits non-admin users through the session list "LastPulished",
 * rebuilds an Info from the form and the posted attachment string, and saves it. It then moves the
 * attachment files from Temp into the post attachment folder and records the publish time.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Web.UI;
using velleno.Model;

namespace velleno
{
	public partial class infoEdit : MyPage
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
				RolePower power = ui.My.RolePower;
				if (!power.InfoPower.AllowPublish) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

				ui.BindSecLevelList(ddlSeclevel);
				// The extra "only me" option uses int.MaxValue as its value, and SaveInfo treats
				// that same value as private and marks such posts audited; it is preselected when
				// the query has privacy=1.
				ddlSeclevel.Items.Add(new System.Web.UI.WebControls.ListItem("仅本人可见", int.MaxValue.ToString()) { Selected = Request["privacy"] == "1" });

				cbTop.Visible = power.InfoPower.AllowAdmin;
				cbWx.Visible = Sys.Weixin.Enabled && power.WeixinPower.AllowSend;

				string s_cats = Sys.InfoCategory;
				if (!string.IsNullOrEmpty(s_cats))
				{
					// The category setting is split on both ASCII and full-width commas with empty
					// entries dropped, so "News,，Notice" gives two items.
					ddlTypes.DataSource = s_cats.Split(",，".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
					ddlTypes.DataBind();
				}
				// This empty-value first item stands for the info center itself, so a count of 1
				// afterwards means no categories are configured.
				ddlTypes.Items.Insert(0, new System.Web.UI.WebControls.ListItem(Sys.InfoCenterText, ""));
				if (ddlTypes.Items.Count == 1 && power.SysAdmin) ddlTypes.ToolTip = "请在系统设置中设置栏目！";

				Util.TrySetListValue(ddlTypes, Request["cat"]);

				if (!Request.IsAuthenticated)
				{
					cbComment.Checked = true;
					ui.SetVisible(false, ovTitle, cbComment, trCat, trAttach, trTag);
				}
				int docid;
				if (int.TryParse(Request["id"], out docid))
					FillForm(docid);
				else
					Page.Title = "发布" + Sys.InfoType;

				// Hands the allowed upload extensions to client script as window.extFile.
				ScriptManager.RegisterStartupScript(this, this.GetType(), "regExt", "window.extFile='" + Comm.getUploadAllowedExts(false, true) + "';", true);
			}

			// 附件上传体积较大时，通知UpdatePanel进行异步处理。
			sm.RegisterAsyncPostBackControl(btnSubmit);
		}

		private void FillForm(int infoid)
		{
			string me = Page.User.Identity.Name;
			var info = Infos.getInfo(infoid, me, ui.My.RolePower.InfoPower);
			// After the existence check, editing goes ahead only when the stored author is a
			// non-anonymous name equal to the signed-in user; otherwise the no-right message is
			// shown.
			if (info == null) ToShowMsg("指定的" + Sys.InfoType + "不存在！", PromptType.Alert); // 指定的文章不存在
			// 不允许编辑他人发的信息
			if (!(!Users.IsAnonymous(info.Author) && Request.IsAuthenticated && info.Author == me)) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

			Page.Title = "编辑" + Sys.InfoType + " > " + info.Title;

			tbTitle.Text = info.Title;
			ckContent.Text = info.Content;
			tbOverview.Text = info.Summary;
			tbTags.Text = info.Tags;

			Util.TrySetListValue(ddlSeclevel, info.SecLevel.ToString());
			if (!Util.TrySetListValue(ddlTypes, info.Category ?? ""))// 将栏目拉改为指定的栏目
				ClientScript.RegisterStartupScript(this.GetType(), "prompt", "alert('该文栏目设置失效，请重新指定栏目。');", true);
			cbComment.Checked = info.AllowComment;
			cbTop.Checked = info.AtTop;
			if (info.Attachments != null && info.Attachments.Count > 0)
			{
				// Attachments are joined as "original#stored|" per entry with the last bar
				// trimmed, the same format SaveInfo parses back; for example
				// {"a1.tmp":"report.doc"} gives "report.doc#a1.tmp".
				string attachments = "";
				foreach (var att in info.Attachments)
					attachments += att.Value + "#" + att.Key + "|";
				ui.InitUploader(uploader, attachments.TrimEnd('|'), false, false, false);
				uploader.Attributes["class"] = "filer";
			}
		}

		/// <summary>
		/// Reads the session list of publish times and blocks once the last 10 minutes hold 3
		/// entries (signed in) or 2 (anonymous). Otherwise it trims the list in place to the last 5
		/// hours and blocks at 5 or 3 entries. For example, a signed-in user with 4 recent entries,
		/// 1 of them within 10 minutes, is allowed, and a 5th is refused.
		/// </summary>
		private bool IsTooFrequent()
		{
			var lastTimes = Session["LastPulished"] as List<DateTime>;
			if (lastTimes != null)
			{
				DateTime dt = DateTime.Now.AddMinutes(-10); // 十分钟内
				if (lastTimes.FindAll(delegate(DateTime x) { return x > dt; }).Count >= (Request.IsAuthenticated ? 3 : 2))
					return true;

				dt = DateTime.Now.AddHours(-5);             // 5小时内
				lastTimes.RemoveAll(delegate(DateTime d) { return d < dt; });
				return lastTimes.Count >= (Request.IsAuthenticated ? 5 : 3);
			}
			return false;
		}

		protected void SaveInfo(object sender, EventArgs e)
		{
			var power = ui.My.RolePower.InfoPower;
			// Admins skip the rate limit, and SaveInfo records no times for them.
			if (!power.AllowAdmin && IsTooFrequent()) throw new Exception("您发布内容过于频繁，请稍后再试！");
			var info = new Info();
			int infoid;
			if (int.TryParse(Request["id"], out infoid)) info.ID = infoid;
			info.Author = Util.getUserName();
			// For an edit, the stored post fetched for the current user must have the same author
			// name; a missing post gives a null author through the ?. operator.
			if (info.ID > 0 && Infos.getInfo(infoid, info.Author, power)?.Author != info.Author) throw new Exception(ui.getNoRightMsg());
			if (!power.AllowPublish) throw new Exception(Users.IsAnonymous(info.Author) ? "会话超时，请重新登录操作！" : ui.getNoRightMsg());
			info.Title = tbTitle.Text.Trim();
			if (string.IsNullOrEmpty(info.Title)) throw new Exception("必须输入标题！");
			info.Category = ddlTypes.SelectedValue;
			info.Content = ckContent.Text;
			info.Summary = tbOverview.Text.Trim();
			if (info.Summary.Length > 300) throw new Exception("摘要内容不能超过300个字符！");
			info.Tags = tbTags.Text.Trim();
			int seclvl;
			// A value that does not parse falls back to int.MaxValue, the private level.
			if (!int.TryParse(ddlSeclevel.SelectedValue, out seclvl)) seclvl = int.MaxValue;
			info.SecLevel = seclvl;
			info.AllowComment = cbComment.Checked;
			info.AtTop = power.AllowAdmin && cbTop.Checked;
			// A post is audited at once when the user is admin, when article audit is off, or when
			// the post is private.
			info.Audited = (power.AllowAdmin ||
										Sys.InfoAudit.ArticleAudit == false)
										|| seclvl == int.MaxValue;

			// The attachment string comes from the form field named by postEventArgumentID as
			// "original#stored|..." entries. Entries that do not split into exactly two parts are
			// skipped, and a repeated stored name makes Dictionary.Add throw.
			var attlist = Request.Form[postEventArgumentID];
			if (!string.IsNullOrEmpty(attlist))
			{
				info.Attachments = new Dictionary<string, string>();
				string[] filearr = attlist.Split("|".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
				foreach (string file in filearr)
				{
					// 格式：原始名#加密名
					string[] nn = file.Split('#');
					if (nn.Length == 2) info.Attachments.Add(nn[1], nn[0]);
				}
				if (!Request.IsAuthenticated && info.Attachments.Count > 3)
					throw new Exception("匿名用户不允许上传超过3个附件！");
			}
			// The post is saved before files are moved, and the returned id feeds the success
			// links.
			infoid = Infos.saveInfo(info, cbWx.Checked);

			// 将附件从临时目录移动到文章附件目录
			if (info.Attachments != null)
			{
				foreach (var attch in info.Attachments)
				{
					// Only bare file names are moved, because a key with directory parts differs
					// from its Path.GetFileName; temp files that do not exist are skipped.
					if (string.IsNullOrEmpty(attch.Key) || attch.Key != Path.GetFileName(attch.Key)) continue;
					FileInfo file = new FileInfo(Sys.AppPath + "Temp\\" + attch.Key);
					if (file.Exists)
						file.MoveTo(Sys.AppPath + "InfoAttach\\" + Sys.DatabaseType + "\\" + attch.Key);
				}
			}
			if (!power.AllowAdmin)
			{
				// The time is recorded only after a save and only for non-admins, matching the
				// check at the top.
				if (Session["LastPulished"] == null) Session["LastPulished"] = new List<DateTime> { DateTime.Now };
				else ((List<DateTime>)Session["LastPulished"]).Add(DateTime.Now);
			}

			// 返回成功信息
			ToShowMsg("<a href='info.aspx?id=" + infoid + "'>查看本文</a><b class='sepor'>|</b><a href='infoedit.aspx?id=" + infoid + "'>重新编辑</a><b class='sepor'>|</b><a href='infoList.aspx'>进入" + Sys.InfoCenterText + "</a>",
				PromptType.Success);
		}
	}
}
