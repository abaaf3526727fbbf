/*
 * Role administration page: it lists every membership role and lets a system administrator manage
 * them. Script-callable static methods add, clone, rename and delete roles, returning an empty
 * string on success or an error text. In a popup, ShowAttributes loads the RolePower of the role
 * named in curRoleName into the checkboxes, and saveAttributes rebuilds a new RolePower from those
 * boxes and stores it. ShowTempltPowers builds a read-only table of the role's per-template
 * powers, including templates that borrow another template's powers through PowerAs. Batch-send
 * boxes only matter when the matching send box is checked.
 */
namespace velleno
{
	using System;
	using System.Web.Security;
	using System.Text;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Collections.Generic;
	using velleno.Model;
	using System.Web.Services;
	using System.Linq;

	public partial class roles : MyPage
	{
		/// <summary>
		/// Holds the role picked on the client; every postback handler below reads the role name
		/// from it.
		/// </summary>
		protected global::System.Web.UI.WebControls.HiddenField curRoleName;
		protected global::System.Web.UI.ScriptManager s1;
		protected global::System.Web.UI.HtmlControls.HtmlAnchor showAttributes;
		protected CheckBox cbSysAdmin;
		protected CheckBox cbUserAdmin;
		protected CheckBox cbTempletAdmin;
		protected CheckBox cbOrderAdmin;
		protected CheckBox cbPublish;
		protected CheckBox cbRead;
		protected DropDownList ddlInfoLevel;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl infoReadLevel;
		protected CheckBox cbComment;
		protected CheckBox cbAdmin;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl infoPower;
		protected CheckBox cbMailSend;
		protected CheckBox cbMailBatchSend;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl spanMailBatch;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl mailPower;
		protected CheckBox cbSend;
		protected CheckBox cbBatchSend;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl spanBatch;
		protected CheckBox cbReceive;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl smsPower;
		protected CheckBox cbMsgSend;
		protected CheckBox cbMsgBatchSend;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl spanMsgBatch;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl msgPower;
		protected CheckBox cbWxSend;
		protected CheckBox cbWxBatchSend;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl spanWxBatch;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl wxPower;
		protected CheckBox cbFsSend;
		protected CheckBox cbFsBatchSend;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl spanFsBatch;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl fsPower;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl commPower;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl tPowers;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl info;
		/// <summary>
		/// Popup for editing a role's general powers; ShowAttributes opens it and saveAttributes
		/// closes it.
		/// </summary>
		protected pop attr;
		protected PlaceHolder phPowers;
		/// <summary>
		/// Popup that shows the template power table built by ShowTempltPowers.
		/// </summary>
		protected pop tps;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl anonyRole;
		protected PlaceHolder phRoles;
		protected global::System.Web.UI.UpdatePanel objsDiv;
		protected global::System.Web.UI.WebControls.LinkButton lbShow;
		protected global::System.Web.UI.HtmlControls.HtmlForm form1;

		/// <summary>
		/// Typed view of the current profile, got by casting Context.Profile.
		/// </summary>
		protected new ProfileCommon Profile
		{
			get
			{
				return ((ProfileCommon)(this.Context.Profile));
			}
		}
		
		/// <summary>
		/// Typed view of the running application object, got by casting
		/// Context.ApplicationInstance.
		/// </summary>
		protected new global::ASP.global_asax ApplicationInstance
		{
			get
			{
				return ((global::ASP.global_asax)(this.Context.ApplicationInstance));
			}
		}
		protected void Page_Load(object sender, EventArgs e)
		{
			// Control setup runs only on the first request; view state carries these settings
			// across postbacks.
			if (!IsPostBack)
			{
				// Only calls ToShowMsg for a non-administrator; nothing in this method stops the
				// rest of the setup from running.
				if (!ui.My.RolePower.SysAdmin)
					ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                cbOrderAdmin.Visible = Sys.EnableEShop;
                anonyRole.Visible = !Sys.DenyAnonymous;
				BindRoles();
				ui.BindSecLevelList(ddlInfoLevel);
				// Extra "maximum" entry whose value is int.MaxValue, so saveAttributes can store
				// an unlimited read level through int.Parse.
				ddlInfoLevel.Items.Add(new ListItem("最大", int.MaxValue.ToString()));
				// Client handlers toggle the read-level selector and the batch-send spans without
				// a round trip.
				cbRead.Attributes["onclick"] = "setReadLevel();";
				cbSend.Attributes["onclick"] = "setBatchSend(this);";
				cbMailSend.Attributes["onclick"] = "setBatchSend(this);";
				cbMsgSend.Attributes["onclick"] = "setBatchSend(this);";
				cbWxSend.Attributes["onclick"] = "setBatchSend(this);";
				cbFsSend.Attributes["onclick"] = "setBatchSend(this);";

                // Each channel's power section is shown only when that channel is enabled in Sys.
                smsPower.Visible = Sys.SmsSetting.Enabled;
                msgPower.Visible = Sys.EnableMessage;
                wxPower.Visible = Sys.Weixin.Enabled;
                fsPower.Visible = Sys.Feishu.Enabled;
			}
			// Registered on every request, including postbacks, so both controls trigger
			// asynchronous postbacks.
			s1.RegisterAsyncPostBackControl(showAttributes);
			s1.RegisterAsyncPostBackControl(lbShow);
		}

		/// <summary>
		/// Writes one div per role into phRoles as a single literal. A role counts as administrator
		/// when Users.IsAdministrator accepts it alone; such roles get the Admin class.
		/// </summary>
		void BindRoles()
		{
			string[] roles = Roles.GetAllRoles();
			StringBuilder sb = new StringBuilder();
			foreach (string r in roles)
			{
				sb.Append("<div class='obj rolebg'><div></div><span" + (Users.IsAdministrator(new string[] { r }) ? " class='Admin'>" : ">"));
				// The role name goes through Util.ToHtml before it is put into the markup.
				sb.Append(Util.ToHtml(r));
				sb.Append("</span></div>");
			}
			this.phRoles.Controls.Add(new LiteralControl(sb.ToString()));
			// On a postback the update panel has to be refreshed, or the rebuilt list would not
			// reach the browser.
			if (IsPostBack)
				objsDiv.Update();
		}

		/// <summary>
		/// Called from script. It checks the caller's SysAdmin power first. Any exception comes
		/// back as its message, and then no log entry is written.
		/// </summary>
		[WebMethod]
		public static string delRole(string roleName)
		{
			if (!ui.My.RolePower.SysAdmin)
				return "没有权限！";
			try
			{
				Users.DelRole(roleName);
				Users.OperaLog("删除角色“" + roleName + "”");
				return "";
			}
			catch (Exception ex)
			{
				return ex.Message;
			}
		}

		/// <summary>
		/// Creates the role, then copies powers from cloneSrc if one is given. An empty or null
		/// cloneSrc leaves the new role with no copied powers.
		/// </summary>
		[WebMethod]
		public static string addRole(string roleName, string cloneSrc)
		{
			if (!ui.My.RolePower.SysAdmin)
				return "没有权限！";
			try
			{
				Users.AddRole(roleName);
				if (!string.IsNullOrEmpty(cloneSrc))
					Users.ClonePower(roleName, cloneSrc);
				Users.OperaLog("添加角色“" + roleName + "”");
				return "";
			}
			catch (Exception ex)
			{
				return ex.Message;
			}
		}

		/// <summary>
		/// Also called from ShowAttributes with null arguments to apply the loaded state. Checking
		/// system administrator forces template and user admin on and locks all three sub-boxes;
		/// order admin is disabled but not checked. It also hides the detailed power sections.
		/// </summary>
		protected void cbSysAdmin_changed(object sender, EventArgs e)
		{
			if (cbSysAdmin.Checked)
			{
				cbTempletAdmin.Checked = true;
				cbUserAdmin.Checked = true;
			}
			cbUserAdmin.Enabled = !cbSysAdmin.Checked;
			cbTempletAdmin.Enabled = !cbSysAdmin.Checked;
            cbOrderAdmin.Enabled = !cbSysAdmin.Checked;
            ui.SetVisible(!cbSysAdmin.Checked, tPowers, commPower, info);
			// Syncs each batch span with its send box: the batch option is visible only while
			// sending is allowed.
			spanBatch.Style["display"] = cbSend.Checked ? "" : "none";
			spanMailBatch.Style["display"] = cbMailSend.Checked ? "" : "none";
			spanMsgBatch.Style["display"] = cbMsgSend.Checked ? "" : "none";
			spanWxBatch.Style["display"] = cbWxSend.Checked ? "" : "none";
			spanFsBatch.Style["display"] = cbFsSend.Checked ? "" : "none";
		}

		/// <summary>
		/// Copies every flag of the stored RolePower into its checkbox, then runs
		/// cbSysAdmin_changed so the enabled and hidden states match the loaded values.
		/// </summary>
		protected void ShowAttributes(object sender, EventArgs e)
		{
			RolePower rp = Power.getRolePower(curRoleName.Value);
			cbSysAdmin.Checked = rp.SysAdmin;
			cbTempletAdmin.Checked = rp.EnCreatTemplet;
			cbUserAdmin.Checked = rp.UserAdmin;
            cbOrderAdmin.Checked = rp.OrderAdmin;
            cbPublish.Checked = rp.InfoPower.AllowPublish;
			cbRead.Checked = rp.InfoPower.AllowRead;
			Util.TrySetListValue(ddlInfoLevel, rp.InfoPower.ReadLevel.ToString());
			cbComment.Checked = rp.InfoPower.AllowComment;
			cbAdmin.Checked = rp.InfoPower.AllowAdmin;

			cbSend.Checked = rp.SmsPower.AllowSend;
			cbBatchSend.Checked = rp.SmsPower.AllowBatchSend;
			cbReceive.Checked = rp.SmsPower.AllowReceive;
			spanBatch.Style["display"] = cbSend.Checked ? "" : "none";

			cbWxSend.Checked = rp.WeixinPower.AllowSend;
			cbWxBatchSend.Checked = rp.WeixinPower.AllowBatchSend;
			spanWxBatch.Style["display"] = cbWxSend.Checked ? "" : "none";

            cbFsSend.Checked = rp.FeishuPower.AllowSend;
            cbFsBatchSend.Checked = rp.FeishuPower.AllowBatchSend;
            spanFsBatch.Style["display"] = cbFsSend.Checked ? "" : "none";

            cbMailSend.Checked = rp.MailPower.AllowSend;
			cbMailBatchSend.Checked = rp.MailPower.AllowBatchSend;
			spanMailBatch.Style["display"] = cbMailSend.Checked ? "" : "none";

			cbMsgSend.Checked = rp.MsgPower.AllowSend;
			cbMsgBatchSend.Checked = rp.MsgPower.AllowBatchSend;
			spanMsgBatch.Style["display"] = cbMsgSend.Checked ? "" : "none";

			attr.Title = curRoleName.Value;
			cbSysAdmin_changed(null, null);
			// Clears the curTempletId entry in view state each time the popup opens.
			this.ViewState["curTempletId"] = null;
			attr.Show();
		}

		/// <summary>
		/// Errors are thrown rather than returned, so a system administrator role or a role without
		/// template powers ends the request with that message.
		/// </summary>
		protected void ShowTempltPowers(object sender, EventArgs e)
		{
			string role = this.curRoleName.Value;
			RolePower rp = Power.getRolePower(role);
			if (rp.SysAdmin)
				throw new Exception("该角色是系统管理员，具有完全控制权限！");
            Dictionary<int, TempletPower> tpws = Power.getTempletPowers(role);
			if (tpws.Count == 0)
				throw new Exception("该角色没有任何模板权限！");

			tps.Title = role;
			HtmlTable table = new HtmlTable();
			table.CellSpacing = 1;
			table.Attributes["class"] = "hr";
			HtmlTableRow trCaption = new HtmlTableRow();
			table.Rows.Add(trCaption);
			HtmlTableCell th = new HtmlTableCell("th");
			th.InnerText = "模板";
			trCaption.Cells.Add(th);
			th = new HtmlTableCell("th");
			th.Style["width"] = "4.5em";
			th.InnerText = "浏览权限";
			trCaption.Cells.Add(th);
			th = new HtmlTableCell("th");
			th.Width = "72px";
			th.InnerText = "编辑权限";
			trCaption.Cells.Add(th);
			th = new HtmlTableCell("th");
			th.Width = "64px";
			th.InnerText = "评论权限";
			trCaption.Cells.Add(th);
			th = new HtmlTableCell("th");
			th.InnerText = "隐藏";
			th.Attributes["class"] = "hide2";
			th.Width = "28px";
			trCaption.Cells.Add(th);
			th = new HtmlTableCell("th");
			th.InnerText = "备注";
			th.Attributes["class"] = "hide2";
			trCaption.Cells.Add(th);
			phPowers.Controls.Add(table);
			// Keyed by template name so rows come out sorted by name; a second template with the
			// same name replaces the earlier row.
			SortedDictionary<string, HtmlTableRow> rows = new SortedDictionary<string, HtmlTableRow>();
			// First pass: templates that hold their own powers. Templates with PowerAs are skipped
			// here and handled in the next loop.
			foreach (KeyValuePair<int, TempletPower> kv in tpws)
			{
				Templet t = Templets.getTempletById(kv.Key);
				if (t != null && !t.PowerAs.HasValue)
				{
					TempletPower tp = kv.Value;
					trCaption = makePowerRow(t, t.ID, tp, role);
					rows[t.Name] = trCaption;
				}
			}
			// Second pass: a template with PowerAs uses the powers of its source template.
			// Example: template 7 with PowerAs 3, when tpws has key 3, gets a row built from
			// tpws[3] with srctid 3.
			List<Templet> ts = Templets.getTemplets();
			foreach (Templet t in ts)
			{
				if (!t.PowerAs.HasValue)
					continue;
				Templet tr = Templets.getTempletById(t.PowerAs.Value);
				if (tr != null && tpws.TryGetValue(tr.ID, out TempletPower tp))
				{
					trCaption = makePowerRow(t, tr.ID, tp, role);
					rows[t.Name] = trCaption;
				}
			}
			foreach (var kv in rows)
				table.Rows.Add(kv.Value);
			tps.Show();
		}

		/// <summary>
		/// Builds one table row: a name link, then read, edit and comment cells, a hidden flag and
		/// protection notes. srctid is the template the powers belong to; when it differs from
		/// t.ID, condition links are shown grayed and cannot be clicked.
		/// </summary>
		private HtmlTableRow makePowerRow(Templet t, int srctid, TempletPower tp, string strRole)
		{
			HtmlTableRow tr = new HtmlTableRow();
			var td = new HtmlTableCell();
			HtmlAnchor a = new HtmlAnchor();
			a.HRef = "templets.aspx?folder=" + t.FolderID + "&power=" + t.ID;
			a.Attributes["onclick"] = "return toPopup(this.href);";
			a.InnerText = t.Name;
			td.Controls.Add(a);
			// Full control (OperatePower.All) shows the maximum icons whatever the detailed flags
			// say.
			if (tp.MainPower == OperatePower.All)
			{
				td.Attributes["class"] = "Admin";
				td.Attributes["title"] = "完全控制权限";
			}
			tr.Cells.Add(td);
			if (tp.MainPower == OperatePower.All)
			{
				//浏览权限
				td = new HtmlTableCell();
				td.Attributes["class"] = "center";
				td.InnerHtml = "<i class=\"seclev secmax\" title=\"最大浏览权限\"></i>";
				tr.Cells.Add(td);
				//编辑权限
				td = new HtmlTableCell();
				td.Attributes["class"] = "iconchr";
				td.InnerHtml = "<i class=\"f-add1 fb1 green\" title=\"添加记录\"></i><i class=\"f-write fb1 green\" title=\"编辑\"></i>";
				tr.Cells.Add(td);
				//评论权限
				td = new HtmlTableCell();
				td.Attributes["class"] = "iconchr";
				if (t.CommentSetting.Enabled)
					td.InnerHtml = "<span title=\"查看评论\">看</span><span title=\"发表评论\">写</span><span title=\"管理评论\">删</span>";
				else
					td.InnerHtml = "&nbsp;";
				tr.Cells.Add(td);
			}
			else
			{
				//浏览权限
				td = new HtmlTableCell();
				td.Attributes["class"] = "middle";
				string str;
				// Negative read power means no read access and leaves the cell blank. 0–10 picks a
				// level icon, so 3 gives class "sec3". Anything above 10, such as int.MaxValue,
				// shows the maximum icon.
				if (tp.ReadPower < 0)
					str = "&nbsp;";
				else if (tp.ReadPower <= 10)
					str = "<i class=\"seclev sec" + tp.ReadPower + "\" title=\"" + tp.ReadPower + "级浏览权限\"></i>";
				else
					str = "<i class=\"seclev secmax\" title=\"最大浏览权限\"></i>";
				// Only the first read condition is shown. It is stored in session under a random
				// "C_" key, and ShowFilter gets that key together with the source template id.
				if (tp.ReadPower >= 0 && tp.ReadConditions != null && tp.ReadConditions.Count > 0)
				{
					if (t.ID == srctid)
					{
						var sessName = "C_" + Util.RanCode(5);
						Session[sessName] = tp.ReadConditions[0];
						str += "<a onclick=\"return ShowFilter(" + srctid + ",'" + sessName + "');\" href=\"#\">条件</a>";
					}
					else
					{
						str += "<a class=\"gray\">条件</a>";
					}
				}
				td.InnerHtml = str;
				tr.Cells.Add(td);
				//编辑权限
				td = new HtmlTableCell();
				td.Attributes["class"] = "iconchr";
				str = "";
				// Edit icons appear only when the main power ranks above Read in the OperatePower
				// order.
				if (tp.MainPower > OperatePower.Read)
				{
					if (tp.AllowAdd)
						str += "<i class=\"f-add1 fb1 green\" title=\"添加记录\"></i> ";
					if (tp.AdminMadeByOther)
						str += "<i class=\"f-write fb1 green\" title=\"编辑\"></i>";
					else
						str += "<i class=\"f-write fb1 gray\" title=\"禁止编辑他人添加的记录\"></i>";
					if (tp.EditConditions != null && tp.EditConditions.Count > 0)
					{
						if (t.ID == srctid)
						{
							var sessName = "C_" + Util.RanCode(5);
							Session[sessName] = tp.EditConditions[0];
							str += "<a onclick=\"return ShowFilter(" + srctid + ",'" + sessName + "');\" href=\"#\">条件</a>";
						}
						else
						{
							str += "<a class=\"gray\">条件</a>";
						}
					}
				}
				// An empty cell gets a non-breaking space so the cell still renders.
				if (str == "")
					str = "&nbsp;";
				td.InnerHtml = str;
				tr.Cells.Add(td);
				//评论权限
				td = new HtmlTableCell();
				td.Attributes["class"] = "iconchr";
				str = "";
				if (t.CommentSetting.Enabled)
				{
					if (tp.Comment.Read)
						str += "<span title=\"查看评论\">看</span>";
					if (tp.Comment.Write)
						str += "<span title=\"发表评论\">写</span>";
					if (tp.Comment.Admin)
						str += "<span title=\"管理评论\">删</span>";
				}
				if (str == "")
					str = "&nbsp;";
				td.InnerHtml = str;
				tr.Cells.Add(td);
			}
			//隐藏权限
			td = new HtmlTableCell();
			td.Attributes["class"] = "center hide2";
			td.InnerHtml = tp.Visible ? "&nbsp;" : "<i class=\"f-yes gray\"></i>";
			tr.Cells.Add(td);
			//其他
			td = new HtmlTableCell();
			td.Attributes["class"] = "hide2";
			string restrictions = "";
			SecOptions so = t.SecOptions;
			// Data protection applies unless the role is listed in ExceptiveRoles. Read, edit and
			// delete bans are joined first; if DisRead and DisDel are set, the text reads "ban
			// read, delete".
			if (so != null && (so.ExceptiveRoles == null || !so.ExceptiveRoles.Contains(strRole)))
			{
				if (so.DisRead)
					restrictions += "禁止浏览";
				if (so.DisEdit)
					restrictions += restrictions == "" ? "禁止编辑" : "、编辑";
				if (so.DisDel)
					restrictions += restrictions == "" ? "禁止删除" : "、删除";
				// Only the read/edit/delete text becomes a condition link; add, export and print
				// bans are appended after it, outside the link.
				if (restrictions.Length > 0 && so.Condition != null)
				{
					var sessName = "C_" + Util.RanCode(5);
					Session[sessName] = so.Condition;
					restrictions = "<a title='查看禁止操作的条件' onclick=\"return ShowFilter(" + t.ID + ",'" + sessName + "');\" href=\"#\" class=\"u\">" + restrictions + "</a>";
				}
				if (so.DisAdd)
					restrictions += (restrictions == "" ? "禁止" : "、") + "添加/导入";
				if (so.DisExport)
					restrictions += (restrictions == "" ? "禁止" : "、") + "导出/备份";
                if (so.DisPrint)
                    restrictions += (restrictions == "" ? "禁止" : "、") + "打印";
                if (restrictions.Length > 0)
					restrictions = "数据保护：" + restrictions;
			}
			// Workflow limits go on a new line when protection text comes before them.
			if (t.WorkFlow != null && t.WorkFlow.DataOpera != DataOpera.Enable)
				restrictions += (restrictions == "" ? "" : "<br />") + "流程外操作：" + (t.WorkFlow.DataOpera == DataOpera.Disable ? "不允许" : "只读");
			if (restrictions == "")
				restrictions = "&nbsp;";
			td.InnerHtml = restrictions;
			tr.Cells.Add(td);
			return tr;
		}

		protected void saveAttributes(object sender, EventArgs e)
		{
			// Starts from a new RolePower, so every power not set below keeps its default. A
			// system administrator keeps only the four top flags.
			RolePower rp = new RolePower();
			rp.SysAdmin = this.cbSysAdmin.Checked;
			rp.EnCreatTemplet = this.cbTempletAdmin.Checked;
			rp.UserAdmin = this.cbUserAdmin.Checked;
            rp.OrderAdmin = this.cbOrderAdmin.Checked;
            string role = curRoleName.Value;
			if (!rp.SysAdmin)
			{
				rp.InfoPower.AllowAdmin = this.cbAdmin.Checked;
				rp.InfoPower.AllowComment = this.cbComment.Checked;
				rp.InfoPower.AllowPublish = this.cbPublish.Checked;
				rp.InfoPower.AllowRead = this.cbRead.Checked;
				// Parses the selected level, which is int.MaxValue when the maximum entry is
				// chosen.
				rp.InfoPower.ReadLevel = int.Parse(ddlInfoLevel.SelectedValue);
				rp.SmsPower.AllowSend = this.cbSend.Checked;
				// Batch send is stored only when send is also checked. Send unchecked with batch
				// checked saves false.
				rp.SmsPower.AllowBatchSend = rp.SmsPower.AllowSend && cbBatchSend.Checked;
				rp.SmsPower.AllowReceive = this.cbReceive.Checked;
				rp.WeixinPower.AllowSend = this.cbWxSend.Checked;
				rp.WeixinPower.AllowBatchSend = cbWxSend.Checked && cbWxBatchSend.Checked;
                rp.FeishuPower.AllowSend = this.cbFsSend.Checked;
                rp.FeishuPower.AllowBatchSend = cbFsSend.Checked && cbFsBatchSend.Checked;
                rp.MailPower.AllowSend = this.cbMailSend.Checked;
				rp.MailPower.AllowBatchSend = cbMailSend.Checked && cbMailBatchSend.Checked;
				rp.MsgPower.AllowSend = this.cbMsgSend.Checked;
				rp.MsgPower.AllowBatchSend = cbMsgSend.Checked && cbMsgBatchSend.Checked;
			}
			// The editor's own RolePower is passed along with the new powers.
			Power.setRolePower(role, rp, ui.My.RolePower);
			// Clears only the current user's power cache.
			ui.ClearPowerCache(ui.My.UserInfo.UserName);
			// Rebuilt because saving can change which roles get the Admin marker.
			BindRoles();
			Users.OperaLog("修改角色“" + role + "”的权限");
			attr.Hide();
		}

		/// <summary>
		/// Registered on each render of the panel so the mouse handlers are attached again after an
		/// asynchronous update replaces its content.
		/// </summary>
		protected void RolesPreRender(object sender, EventArgs e)
		{
			ScriptManager.RegisterStartupScript(objsDiv, GetType(), "InitRoles", "attMouseEvent('objsDiv');", true);
		}

		/// <summary>
		/// Renames the role and logs it, then replaces the old name in the sidebar and home layout
		/// rules and in the default role. Each store is saved only when something in it changed.
		/// </summary>
		[WebMethod]
		public static string RenameRole(string oldName, string newName)
		{
			if (!ui.My.RolePower.SysAdmin)
				return "没有权限！";
			try
			{
				Users.RenameRole(oldName, newName);
				Users.OperaLog("角色“" + oldName + "”重命名为“" + newName + "”");
				try
				{
					bool changed = false;
					if (ui.Sidebars.DefaultLayoutRules != null)
					{
						foreach (DefaultLayoutRule rule in ui.Sidebars.DefaultLayoutRules)
						{
							if (rule.Roles != null)
							{
								var l = new List<string>(rule.Roles);
								// IndexOf replaces only the first occurrence in each rule's role
								// list.
								int idx = l.IndexOf(oldName);
								if (idx > -1)
								{
									l[idx] = newName;
									rule.Roles = l.ToArray();
									changed = true;
								}
							}
						}
					}
					if (changed)
						Comm.setSidebars(ui.Sidebars);
					changed = false;
					if (ui.Homes.DefaultLayoutRules != null)
					{
						foreach (DefaultLayoutRule rule in ui.Homes.DefaultLayoutRules)
						{
							if (rule.Roles != null)
							{
								var l = new List<string>(rule.Roles);
								int idx = l.IndexOf(oldName);
								if (idx > -1)
								{
									l[idx] = newName;
									rule.Roles = l.ToArray();
									changed = true;
								}
							}
						}
					}
					if (changed)
						Comm.setHomes(ui.Homes);
					if (Sys.DefaultRole == oldName)
					{
						Sys.DefaultRole = newName;
						Sys.Save();
					}
				}
				catch { }
				return "";
			}
			catch (Exception ex)
			{
				return ex.Message;
			}
		}
	}
}
