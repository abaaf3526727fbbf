/*
 * Handles the reminder, relation and generator sections of the templet editing page. Each postback
 * handler reads a posted argument from Request.Form[postEventArgumentID] (JSON or "Action|key"
 * text) and validates it against the page controls. It then changes the current templet,
 * identified by curTempletId, saves it through Templets or Reminds, and redraws the affected block
 * with one of the Bind methods. The Bind methods also drop relations or generators that no longer
 * resolve, and they save the templet when they do. Session carries filter conditions between the
 * filter dialog and these handlers, and ViewState["GenerEditing"] tells AddGenerator whether it is
 * replacing a rule or adding one.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;
using System.Text;
using System.Text.RegularExpressions;

namespace velleno.web
{
	public partial class templets : MyPage, System.Web.SessionState.IRequiresSessionState
	{
		/// <summary>
		/// 添加新的提醒
		/// </summary>
		protected void AddRemind(object sender, EventArgs e)
		{
			// The argument is the receiver (Executor) as JSON, built on the client before the
			// postback.
			string jsonExer = Request.Form[postEventArgumentID];
			velleno.Model.Executor exer = Util.JsonDeserialize<velleno.Model.Executor>(jsonExer);
			if (exer.ExecutorMode == ExecutorMode.Manually)
			{
				// The check fails only when users, roles and units are all null or empty; any
				// single non-empty list is enough to pass.
				bool useExercuter = exer.Users == null || exer.Users.Count == 0;
				useExercuter &= exer.Roles == null || exer.Roles.Count == 0;
				useExercuter &= exer.Units == null || exer.Units.Count == 0;
				if (useExercuter) throw new Exception("未指定提醒对象！");
			}
			else if (exer.ExecutorMode == ExecutorMode.Conditionally)
			{
				if (exer.Fields == null || exer.Fields.Count == 0) throw new Exception("未设置有效的提醒对象！");
			}
			// 
			string name = tbRemindName.Text.Trim();
			if (string.IsNullOrEmpty(name)) throw new Exception("请输入提醒名称！");
			DateTime start;
			if (!DateTime.TryParse(tbStart.Text, out start)) throw new Exception("请输入有效的开始检查时间！");
			int fqcy;
			if (!int.TryParse(tbFqcy.Text, out fqcy)) throw new Exception("请输入有效的检查频率周期数字！");
			TimeSpanUnit unit = (TimeSpanUnit)Enum.Parse(typeof(TimeSpanUnit), ddlTimeUnit.SelectedValue);
			if ((unit == TimeSpanUnit.Millisecond && fqcy < 300) || (unit == TimeSpanUnit.Second && fqcy < 3))
				throw new Exception("检查频率周期不能低于3分钟！");
			// The condition was put in session by the filter dialog; if the session has timed out
			// it is gone and nothing can be saved.
			if (Session["RemindCond"] == null) throw new Exception("未设置提醒条件，或会话超时！");
			velleno.Model.Filter cond = (velleno.Model.Filter)Session["RemindCond"];
			// Conditions whose first value is a per-user placeholder such as $UserName$ or
			// $UserIP$ are rejected, whatever their case.
			foreach (velleno.Model.FilterCondition fc in cond.Filters)
				if (Regex.IsMatch(fc.Value1, @"^\$(UserName|UserRealName|UserUnit|UserIP)\$$", RegexOptions.IgnoreCase))
					throw new Exception("提醒条件中，不能包含用户相关的变量！");
			//
			velleno.Model.LoopCycle loop = null;
			velleno.Model.CheckMoment moment;
			// For a looping reminder, the frequency and unit build a LoopCycle and the moment is
			// Continuous. Otherwise the moment comes from the byte value in ddlTime and loop stays
			// null, so the frequency fields are validated above but not stored.
			if (rbLoop.Checked)
			{
				loop = new LoopCycle();
				loop.Quantity = fqcy;
				loop.TimeUnit = unit;
				// 315360000 seconds is 3650 days of 86400 seconds each, so the cycle limit is ten
				// 365-day years.
				if (loop.TotalSeconds > 315360000)
					throw new Exception("检查频率周期不能大于10年！");
				moment = CheckMoment.Continuous;
			}
			else moment = (velleno.Model.CheckMoment)byte.Parse(ddlTime.SelectedValue);
			//
			velleno.Model.NotifyWay way = NotifyWay.None;
			bool msg = cbMsg.Checked;
			bool sms = cbSms.Checked;
			bool mail = cbMail.Checked;
			bool wx = cbWx.Checked;
			if (msg)
			{
				if (!Sys.EnableMessage)
					throw new Exception("当前系统未启用消息功能，不能使用该提醒方式！");
				way = way | NotifyWay.Message;
			}
			if (sms)
			{
				if (!Sys.SmsSetting.Enabled)
					throw new Exception("当前系统未启用短信功能，不能使用该提醒方式！");
				if (string.IsNullOrEmpty(Sys.SmsSetting.UserID))
					throw new Exception("当前尚未设置短信账号，不能使用短信提醒方式！");
				if (!ui.UserContext.RolePower.SmsPower.AllowBatchSend || !ui.UserContext.RolePower.SmsPower.AllowSend)
					throw new Exception("您没有短信群发权限，不能使用短信提醒！");
				way = way | NotifyWay.Sms;
			}
			if (mail)
			{
				if (!Sys.SmtpInfo.IsValid)
					throw new Exception("当前系统未设置有效的邮件服务器信息，不能使用邮件提醒方式！");
				way = way | NotifyWay.Email;
			}
			if (wx)
			{
				if (!Sys.Weixin.Enabled)
					throw new Exception("当前系统未启用微信功能，不能使用该提醒方式！");
				if (Sys.Weixin.getDefaultQyApp() == null)
					throw new Exception("尚未设置微信企业号应用，不能使用微信提醒方式！");
				if (!ui.UserContext.RolePower.WeixinPower.AllowSend || !ui.UserContext.RolePower.WeixinPower.AllowBatchSend)
					throw new Exception("您没有微信群发权限，不能使用微信提醒！");
				way = way | NotifyWay.Weixin;
			}
			// This throws if no channel box was ticked, because every passing channel adds its
			// flag.
			if (way == NotifyWay.None) throw new Exception("必须指定至少一种提醒方式！");
			// 
			velleno.Model.Reminder reminder = new Reminder();
			// The reminder is attached to the templet currently being edited.
			int tid = Convert.ToInt32(curTempletId.Value);
			reminder.TempletID = tid;
			reminder.Condition = cond;
			reminder.Enabled = true;
			reminder.Receiver = exer;
			reminder.Name = name;
			reminder.CheckMoment = moment;
			reminder.LoopCycle = loop;
			reminder.StartTime = start;
			reminder.RemindWay = way;
			//
			Reminds.AddRemind(reminder);
			// The session condition is cleared after saving, so the next reminder needs a
			// condition of its own. The form controls are then reset to their defaults: looping,
			// every 1 minute, starting today at 10:00, message only.
			Session["RemindCond"] = null;
			ddlTimeUnit.SelectedValue = TimeSpanUnit.Minute.ToString();
			tbStart.Text = DateTime.Now.ToString(Time.Date) + " 10:00";
			tbRemindName.Text = "";
			rbLoop.Checked = true;
			rbUpdate.Checked = false;
			tbFqcy.Text = "1";
			cbMail.Checked = false;
			cbSms.Checked = false;
			cbMsg.Checked = true;
			cbWx.Checked = false;
			//
			BindReminds(tid);
			remind.Update();
			//
			rem.Update();
			rem.Hide();
		}

		/// <summary>
		/// Builds the list of parent templets for t. A parent is any templet with a relation that
		/// targets t's table, where the parent key field and t's foreign-key field both exist and
		/// still qualify under MayasKey and MayasForeignKey. The names are joined with 、 and the
		/// label is hidden when no parent is found.
		/// </summary>
		private void BindParentTemplets(Templet t, List<Templet> templets)
		{
			string parents = "";
			foreach (var item in templets)
			{
				if (item.Relations != null && item.Relations.Count > 0)
					foreach (var rel in item.Relations)
						if (rel.TempletTable == t.TableName)
						{
							var keyField = Fields.getField(item.ID, rel.KeyField);
							var fkeyField = Fields.getField(t.ID, rel.ForeignKeyField);
							if (keyField != null && fkeyField != null && Fields.MayasKey(keyField) && Fields.MayasForeignKey(fkeyField))
								parents += item.Name + "、";
						}
			}
			parent.Visible = parents.Length > 0;
			if (parent.Visible)
				parent.InnerText = "父模板： " + parents.TrimEnd('、');
		}

		/// <summary>
		/// 绘制子模板
		/// </summary>
		private void BindSubTemplets(Templet t)
		{
			// The area is rebuilt from scratch on every call, so earlier fieldsets never pile up.
			subArea.Controls.Clear();
			if (t.Relations != null && t.Relations.Count > 0)
			{
				var toDel = new List<string>();
				foreach (var item in t.Relations)
				{
					var tab = Templets.getTemplet(item.TempletTable);
					var k = Fields.getField(t.ID, item.KeyField);
					var keyField = tab == null ? null : Fields.getField(tab.ID, item.ForeignKeyField);
					// A relation is invalid when its child templet or either field is missing, or
					// when the fields no longer qualify as key and foreign key. It is collected
					// for deletion instead of being drawn.
					if (tab == null || k == null || keyField == null || !Fields.MayasKey(k) || !Fields.MayasForeignKey(keyField))
					{
						toDel.Add(item.TempletTable);
						continue;
					}
					// 能到达这里，表明关系仍然有效
					HtmlGenericControl fs = new HtmlGenericControl("fieldset");
					fs.Attributes["class"] = "relBlock";
					fs.Attributes["rel"] = item.TempletTable;
					var lg = new HtmlGenericControl("legend");
					lg.InnerHtml = tab.Name + "：<img src='images/del.gif' title='删除该关系' onclick='delRelation(\"" + item.TempletTable + "\");' />";
					// The sync icon appears only when add or delete sync is on, and its tooltip
					// lists just the sync actions that are enabled.
					if (item.SynAdd || item.SynDelete)
					{
						var hintMsg = "同步到子模板。将参照当前模板" + (!item.SynAdd ? "" : "，在子模板中添加其不存在的记录") + (!item.SynDelete ? "" : "，从子模板中删除没有对应记录的数据") + "。";
						lg.InnerHtml += " <img src='images/port.gif' title='" + hintMsg + "' onclick='sync(\"" + item.TempletTable + "\");' /> ";
					}
					fs.Controls.Add(lg);
					var desc = "<div class='padbox'>" +
						"关联：“" + keyField.Name + "”关联到当前“" + k.Name + "”<br />" +
						"选项：<input type='checkbox'" + (item.SynUpdate ? " checked='checked'" : "") + " disabled='disabled' />同步更新关联字段&nbsp;" +
						"<input type='checkbox'" + (item.SynDelete ? " checked='checked'" : "") + " disabled='disabled' />同步删除关联记录&nbsp;" +
						"<input type='checkbox'" + (item.SynAdd ? " checked='checked'" : "") + " disabled='disabled' />同步添加关联记录</div>";
					fs.Controls.Add(new LiteralControl(desc));
					subArea.Controls.Add(fs);
				}
				// Invalid relations are removed after the loop, not while enumerating t.Relations,
				// which would throw. Drawing therefore also saves the cleaned templet.
				if (toDel.Count > 0)
				{
					t.Relations.RemoveAll(r => toDel.Contains(r.TempletTable));
					Templets.Update(t);
				}
			}
			subArea.Visible = subArea.Controls.Count > 0;
		}

		/// <summary>
		/// The posted argument is the child table name. Every relation to that table is removed and
		/// saved, and the block is redrawn. When Relations is null, the block is only redrawn.
		/// </summary>
		protected void DelRelation(object sender, EventArgs e)
		{
			int id = Convert.ToInt32(curTempletId.Value);
			Templet t = Templets.getTempletById(id);
			// 读取预处理数据
			string rel = Request.Form[postEventArgumentID];
			// 修改父模板关系
			if (t.Relations != null)
			{
				t.Relations.RemoveAll(m => m.TempletTable == rel);
				Templets.Update(t);
			}
			BindSubTemplets(t);
		}

		#region 操作提醒

		/// <summary>
		/// 操作提醒条件
		/// </summary>
		protected void OperaRemind(object sender, EventArgs e)
		{
			// 读取预处理数据
			int tid = Convert.ToInt32(curTempletId.Value);
			string jsonAction = Request.Form[postEventArgumentID];
			// The expected argument is "Del|id" or "Toggle|id". A missing id or one that is not a
			// number ends in the catch below, and an unknown action changes nothing before the
			// redraw.
			string[] keys = jsonAction.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
			try
			{
				int rid = int.Parse(keys[1]);
				if (keys[0] == "Del")
					Reminds.delRemind(rid);
				else if (keys[0] == "Toggle")
					Reminds.switchRemind(rid);
			}
			catch
			{
				throw new Exception("意外错误：参数格式不正确！");
			}
			// 重新绘制提醒
			BindReminds(tid);
		}

		/// <summary>
		/// Draws one fieldset for each reminder of templet tid. A disabled reminder gets the gray
		/// class, an unticked checkbox and a note at the end. When there are no reminders the
		/// container is only hidden, not cleared.
		/// </summary>
		private void BindReminds(int tid)
		{
			// 绘制已有提醒
			var rems = Reminds.getReminds(tid);
			divReminds.Visible = rems.Count > 0;
			if (divReminds.Visible)
			{
				divReminds.Controls.Clear();
				foreach (var rem in rems)
				{
					// 构建提醒的图形块
					HtmlGenericControl fs = new HtmlGenericControl("fieldset");
					fs.Attributes["class"] = "relBlock" + (!rem.Enabled ? " gray" : "");
					//
					var lg = new HtmlGenericControl("legend");
					var chk = new HtmlInputCheckBox();
					// The checkbox id remind_<id> links it to its label, and onchange passes the
					// id to the client toggle.
					chk.Attributes["onchange"] = "toggleEnabled(" + rem.ID + ")";
					chk.Attributes["id"] = "remind_" + rem.ID;
					chk.Attributes["title"] = !rem.Enabled ? "勾选以启用该提醒" : "取消勾选以停用该提醒";
					chk.Checked = rem.Enabled;
					var lb = new HtmlGenericControl("label");
					lb.Attributes["for"] = "remind_" + rem.ID;
					lb.InnerText = rem.Name + "：";
					lg.Controls.Add(chk); lg.Controls.Add(lb);
					lg.Controls.Add(new LiteralControl("<img src='images/del.gif' title='删除该提醒' onclick='delRemind(" + rem.ID + ");' />"));
					fs.Controls.Add(lg);
					//
					var div = new HtmlGenericControl("div");
					div.Attributes["class"] = "padbox";
					fs.Controls.Add(div);
					//
					StringBuilder sb = new StringBuilder("提醒方式： ");
					// Each channel is a bit test on RemindWay. For example, Message|Sms gives the
					// text 消息、短信.
					if ((int)NotifyWay.Message == ((int)rem.RemindWay & (int)NotifyWay.Message))
						sb.Append("消息、");
					if ((int)NotifyWay.Email == ((int)rem.RemindWay & (int)NotifyWay.Email))
						sb.Append("邮件、");
					if ((int)NotifyWay.Sms == ((int)rem.RemindWay & (int)NotifyWay.Sms))
						sb.Append("短信、");
					if ((int)NotifyWay.Weixin == ((int)rem.RemindWay & (int)NotifyWay.Weixin))
						sb.Append("微信");
					div.Controls.Add(new LiteralControl(Util.TrimEnd(sb.ToString(), "、") + "， "));
					//
					var a = new HtmlAnchor();
					a.HRef = "#";
					a.Attributes["class"] = "u";
					a.InnerText = "提醒条件";
					// Each reminder's condition is stored in session under Remind_<id>, so the
					// client ShowFilter call can show it by that key.
					string condKey = "Remind_" + rem.ID;
					a.Attributes["onclick"] = "return ShowFilter(null,'" + condKey + "', true);";
					Session[condKey] = rem.Condition;
					div.Controls.Add(a);
					//
					div.Controls.Add(new LiteralControl("，"));
					a = new HtmlAnchor();
					a.HRef = "#";
					a.Attributes["class"] = "u";
					a.InnerText = "提醒对象";
					a.Attributes["onclick"] = "return showExer();";
					// The receiver is serialized into an exer attribute for the client showExer
					// dialog to read.
					a.Attributes["exer"] = Util.JsonSerialiaze(rem.Receiver);
					div.Controls.Add(a);
					//
					sb = new StringBuilder("<br />");
					// Loop wording needs both the Continuous moment and a non-null LoopCycle. Any
					// moment that matches none of the listed cases is described as update-only.
					if (rem.CheckMoment == CheckMoment.Continuous && rem.LoopCycle != null)
						sb.Append("检查时机： 从 " + rem.StartTime.ToString(Time.NormalShort) + " 起，每" + rem.LoopCycle.Quantity.ToString() + ui.getTimeUnitName(rem.LoopCycle.TimeUnit) + "检查一次");
					else if (rem.CheckMoment == CheckMoment.Add)
						sb.Append("检查时机： 添加或更新数据时");
					else if (rem.CheckMoment == CheckMoment.AddOnly)
						sb.Append("检查时机： 添加数据时");
					else
						sb.Append("检查时机： 更新数据时");
					if (!rem.Enabled) sb.Append("（该提醒已禁用）");
					div.Controls.Add(new LiteralControl(sb.ToString()));
					//
					divReminds.Controls.Add(fs);
				}
				// 如果超过5条，则不允许添加
				divAddRem.Style["display"] = rems.Count >= 5 ? "none" : "";
			}
		}

		#endregion

		#region 操作生成项

		/// <summary>
		/// 从新界面添加规则
		/// </summary>
		protected void toAddGener(object sender, EventArgs e)
		{
			// Clearing the editing mark makes the next AddGenerator call add a rule, not replace
			// one.
			ViewState["GenerEditing"] = null;	// 清除编辑标记
			maps.Controls.Clear();
			gen.RegisterScript("setMapMsg();");
			gen.Show();
		}

		/// <summary>
		/// 添加生成项
		/// </summary>
		protected void AddGenerator(object sender, EventArgs e)
		{
			// 读取预处理数据
			string jsMaps = Request.Form[postEventArgumentID];
			// The posted JSON is an array of "source,target" field-name strings. Pairs with an
			// empty side are skipped, and Maps is keyed by the target field.
			object[] mps = Util.JsonDeserialize<object[]>(jsMaps);
			int sid = int.Parse(ddlSource.SelectedValue);
			int tid = Convert.ToInt32(curTempletId.Value);
			Templet tSource = Templets.getTempletById(sid);
			// 
			Generator gt = new Generator();
			gt.SourceTemplet = tSource.TableName;
			foreach (object m in mps)	// 映射——迭代得到各个映射
			{
				string[] fd = ((string)m).Split(new char[] { ',' });
				if (!string.IsNullOrEmpty(fd[0]) && !string.IsNullOrEmpty(fd[1]))
					gt.Maps.Add(fd[1], fd[0]); // fd[1]：目标字段，fd[0]:源字段
			}
			// A rule from another templet needs at least one mapping. A rule whose source is the
			// templet itself may have none; BindGenerators shows it as a copy of the source data.
			if (sid != tid && gt.Maps.Count == 0)
			{
				throw new Exception("至少需要一对字段映射！");
			}
			// 
			Templet tTarget = Templets.getTempletById(tid);
			if (tTarget.Generators == null) tTarget.Generators = new List<Generator>();
			// GenerEditing holds the source table of the rule opened with Edit, and is empty for a
			// new rule. Each templet allows at most one rule per source table.
			string toEditing = ViewState["GenerEditing"] as string;
			if (string.IsNullOrEmpty(toEditing))
			{
				if (tTarget.Generators.Exists(g => g.SourceTemplet == tSource.TableName))
				{
					throw new Exception("已添加了《" + tSource.Name + "》的生成规则！");
				}
				tTarget.Generators.Add(gt);
			}
			else
			{
				int index = tTarget.Generators.FindIndex(g => g.SourceTemplet == toEditing);
				if (index > -1)
				{
					// While editing, switching the source to a table that already has a rule is
					// refused. For example, editing the rule from A and choosing B, which has its
					// own rule, throws.
					if (tSource.TableName != toEditing &&
						tTarget.Generators.Exists(g => g.SourceTemplet == tSource.TableName))
					{
						throw new Exception("已添加了《" + tSource.Name + "》的生成规则！");
					}
					tTarget.Generators[index] = gt;
				}
				else
				{
					if (tTarget.Generators.Exists(g => g.SourceTemplet == tSource.TableName))
					{
						throw new Exception("已添加了《" + tSource.Name + "》的生成规则！");
					}
					tTarget.Generators.Add(gt);
				}
			}
			//
			try
			{
				Templets.Update(tTarget);
			}
			catch (Exception ex)
			{
				// If the save fails, the cached templet is dropped and reloaded, so the unsaved
				// rule is no longer in memory. A message containing the truncation text becomes a
				// "cannot add more" error.
				Templets.RemoveFromCache(tTarget.ID);
				tTarget = Templets.getTempletById(tTarget.ID);
				if (ex.Message.Contains("将截断"))
					throw new Exception("操作失败：不能再添加更多的生成设置！");
			}
			BindGenerators(tTarget);
			gen.Hide();
		}

		/// <summary>
		/// 对某个生成项操作
		/// </summary>
		protected void OperaBuilder(object sender, EventArgs e)
		{
			int tid = Convert.ToInt32(curTempletId.Value);
			Templet t = Templets.getTempletById(tid);
			if (t.Generators == null)
				throw new Exception("错误：当前没有任何生成规则可供操作！");
			string jsonAction = Request.Form[postEventArgumentID];
			// The expected argument is "Del|table" or "Edit|table", and any other part count
			// throws. An unknown action does nothing.
			string[] keys = jsonAction.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
			if (keys.Length != 2)
				throw new Exception("意外错误：参数格式不正确！");
			string src = keys[1];
			switch (keys[0])
			{
				case "Del":
					t.Generators.RemoveAll(g => g.SourceTemplet == src);
					Templets.Update(t);
					BindGenerators(t);
					break;
				case "Edit":
					Generator gt = t.Generators.Find(g => g.SourceTemplet == src);
					if (gt == null) throw new Exception("错误：找不到要编辑的生成规则！");
					Templet tp = Templets.getTemplet(gt.SourceTemplet);
					if (tp == null) throw new Exception("错误：找不到源模板，可能已被删除！");
					// The source list is set to the rule's source templet before
					// GenerSourceChanged is called with null arguments.
					Util.TrySetListValue(ddlSource, tp.ID.ToString());
					GenerSourceChanged(null, null);
					//
					StringBuilder sb = new StringBuilder();
					// Each drawable mapping becomes an li with mapsrc and maptar attributes, which
					// the client InitMaps script reads back. Mappings whose fields are gone, or
					// whose target no longer passes MayGeneratorTo, are left out.
					foreach (var item in gt.Maps)	// item.Key:目标字段，item.Value:源字段
					{
						Field fSource = Fields.getField(tp.ID, item.Value);
						Field fTarget = Fields.getField(tid, item.Key);
						if (fSource != null && fTarget != null && Fields.MayGeneratorTo(fTarget))
							sb.AppendLine("<li mapsrc='" + item.Value + "' maptar='" + item.Key + "'>" + fSource.Name + "<span class='arr_r'>➜</span>" + fTarget.Name + "</li>");
					}
					maps.InnerHtml = sb.ToString();
					// Recording the source table here sends the next AddGenerator call down its
					// replace branch.
					ViewState["GenerEditing"] = gt.SourceTemplet;
					gen.RegisterScript("InitMaps();");
					gen.Show();
					break;
			}
		}

		/// <summary>
		/// 绘制生成设置
		/// </summary>
		/// <param name="t"></param>
		private void BindGenerators(Templet t)
		{
			// Draws one block per generator rule. Rules whose source templet has disappeared are
			// collected for deletion, and so are rules from another templet that have no drawable
			// mapping left.
			var gps = t.Generators;
			divGeners.Visible = gps != null && gps.Count > 0;
			if (divGeners.Visible)
			{
				divGeners.Controls.Clear();
				var toDel = new List<string>();
				foreach (var item in gps)
				{
					Templet src = Templets.getTemplet(item.SourceTemplet);
					if (src == null)
					{
						toDel.Add(item.SourceTemplet);
						continue;
					}
					if (src.ID != t.ID)	// 从其他模板生成
					{
						StringBuilder sb = new StringBuilder("<ul>");
						// len is the length after "<ul>", which is 4. A longer builder means at
						// least one mapping line was added.
						int len = sb.Length;
						foreach (var fd in item.Maps)	// fd.Key:目标字段，fd.Value:源字段
						{
							Field fS = Fields.getField(src.ID, fd.Value);
							Field fT = Fields.getField(t.ID, fd.Key);
							if (fS != null && fT != null && Fields.MayGeneratorTo(fT))
								sb.AppendLine("<li>" + fS.Name + "<span class='arr_r'>➜</span>" + fT.Name + "</li>");
						}
						if (sb.Length > len)
						{
							HtmlGenericControl fs = new HtmlGenericControl("fieldset");
							fs.Attributes["class"] = "relBlock";
							var lg = new HtmlGenericControl("legend");
							lg.InnerHtml = "<a href='#' onclick=\"editGener('" + item.SourceTemplet + "');\">从《" + src.Name + "》生成：</a>";
							lg.Controls.Add(new LiteralControl("<img src='images/del.gif' title='删除' onclick=\"delGener('" + item.SourceTemplet + "');\" />"));
							fs.Controls.Add(lg);
							sb.AppendLine("</ul>");
							fs.Controls.Add(new LiteralControl(sb.ToString()));
							divGeners.Controls.Add(fs);
						}
						else
							toDel.Add(item.SourceTemplet);
					}
					else // 从自身构建数据
					{
						HtmlGenericControl fs = new HtmlGenericControl("fieldset");
						fs.Attributes["class"] = "relBlock";
						var lg = new HtmlGenericControl("legend");
						lg.InnerHtml = "<a href='#' onclick=\"editGener('" + item.SourceTemplet + "');\">从《" + src.Name + "》生成：</a>";
						lg.Controls.Add(new LiteralControl("<img src='images/del.gif' title='删除' onclick=\"delGener('" + item.SourceTemplet + "');\" />"));
						fs.Controls.Add(lg);
						fs.Controls.Add(new LiteralControl("<div class='padcenter gray'>复制源数据</div>"));
						divGeners.Controls.Add(fs);
					}
				}
				// The pruned rules are removed after the loop and the templet is saved, so drawing
				// also persists the cleanup.
				if (toDel.Count > 0)
				{
					// 删除无效项
					t.Generators.RemoveAll(g => toDel.Contains(g.SourceTemplet));
					Templets.Update(t);
				}
				// 如果超过5条，则不允许添加
				divAddGener.Style["display"] = divGeners.Controls.Count >= 5 ? "none" : "";
			}
			// build is updated even when the generator block is hidden, so an emptied list is also
			// refreshed on the page.
			build.Update();
		}

		#endregion
	}
}
