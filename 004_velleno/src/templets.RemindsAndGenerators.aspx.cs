/*
 * Server-side handlers for a template settings page cover four kinds of settings: reminders,
 * generators that copy records from a source template, carryovers, and parent/child relations. The
 * page posts each action with an argument string, usually "Action|key" or JSON, which the handler
 * validates before it saves the result through the Templets or Reminds stores. The Bind* methods
 * then rebuild the HTML lists from the saved data and refresh their panels. Shared state joins the
 * steps: the curTempletId hidden value, the ViewState keys RemindEditing, GenerEditing and
 * RelEditing, and the Session entries RemindCond and GenCond. The "Edit" actions must fill these
 * before the matching save handler reads them.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Text;
using System.Text.RegularExpressions;
using velleno.Model;

namespace velleno
{
public partial class templets : MyPage
{
    #region 提醒设置

    /// <summary>
    /// Checks the reminder dialog field by field and throws an Exception carrying a user message at
    /// the first bad input. It then builds a Reminder, saves it through Reminds.AddRemind, rebinds
    /// the list and closes the dialog. If OperaRemind "Edit" left an id in
    /// ViewState["RemindEditing"], the reminder carries that id; otherwise the ID keeps its
    /// default.
    /// </summary>
    protected void AddRemind(object sender, EventArgs e)
    {
        // The event argument carries the receiver (Executor) as JSON, built on the client from the
        // aExer attributes that OperaRemind fills.
        String args = Request.Form[postEventArgumentID];
        Executor recver = Util.ParseJson<Executor>(args);
        // Only the Assigned and AssignByFields modes are checked here; any other mode passes
        // without a receiver check.
        if (recver.ExecutorMode == ExecutorMode.Assigned)
        {
            bool empty_u = recver.Users == null || recver.Users.Count == 0;
            bool empty_r = recver.Roles == null || recver.Roles.Count == 0;
            bool empty_s = recver.Units == null || recver.Units.Count == 0;
            // Assigned mode needs at least one user, role or unit; a null list counts the same as
            // an empty one.
            if (empty_u && empty_r && empty_s)
                throw new Exception("未指定提醒对象！");
        }
        else if (recver.ExecutorMode == ExecutorMode.AssignByFields)
        {
            if (recver.Fields == null || recver.Fields.Count == 0)
                throw new Exception("未设置有效的提醒对象！");
        }

        String name = tbRemindName.Text.Trim();
        if (string.IsNullOrEmpty(name)) throw new Exception("请输入提醒名称！");
        DateTime start;
        if (!DateTime.TryParse(tbStart.Text, out start))
            throw new Exception("请输入有效的开始检查时间！");
        LoopCycle loop = new LoopCycle();
        int qy;
        // The frequency must be an integer of at least 1, so "0", "-2" and "abc" are all rejected.
        if (!int.TryParse(tbFqcy.Text, out qy) || qy < 1) throw new Exception("请输入有效的检查频率周期数字！");
        loop.Quantity = qy;
        TimeSpanUnit timeUnit;
        CheckMoment moment;
        if (rbLoop.Checked)
        {
            timeUnit = (TimeSpanUnit)Enum.Parse(typeof(TimeSpanUnit), ddlTimeUnit.SelectedValue);
            // The floor is three minutes in either unit: 120 seconds or 2 minutes are rejected,
            // while 180 seconds or 3 minutes pass. Hour, day and larger units accept any quantity
            // of 1 or more.
            if ((timeUnit == TimeSpanUnit.Second && qy < 180) ||
                (timeUnit == TimeSpanUnit.Minute && qy < 3))
                throw new Exception("检查频率周期不能低于3分钟！");
            loop.TimeUnit = timeUnit;
            // 315360000 is 3650 × 86400 seconds, ten 365-day years; TimeUnit is assigned just
            // above, so the check covers quantity and unit together.
            if (loop.TotalSeconds > 315360000)
                throw new Exception("检查频率周期不能大于10年！");
            moment = CheckMoment.Loop;
            loop.IgnoreUnchanged = cbIgnore.Checked;
        }
        else
        {
            // Outside loop mode the unit is still read from the dropdown but not range-checked.
            // The check moment comes from ddlTime's value parsed as a byte, and IgnoreUnchanged is
            // forced off.
            loop.TimeUnit = (TimeSpanUnit)Enum.Parse(typeof(TimeSpanUnit), ddlTimeUnit.SelectedValue);
            moment = (CheckMoment)Byte.Parse(ddlTime.SelectedValue);
            loop.IgnoreUnchanged = false;
        }
        // Sending the changed data is kept only in update-triggered mode with cbCon ticked; in
        // loop mode it is always false.
        loop.WithData = rbUpdate.Checked && cbCon.Checked;
        int tid = Convert.ToInt32(curTempletId.Value);
        // The condition editor stores the filter in Session. OperaRemind clears it for "Add" and
        // loads the saved one for "Edit", and a null value means the reminder has no condition.
        Filter cond = Session["RemindCond"] as Filter;
        if (cond != null)
        {
            foreach (var flt in cond.Filters)
            {
                // A filter whose Value1 is exactly one of the four user variables
                // (case-insensitive, e.g. "$username$") aborts the save.
                if (Regex.IsMatch(flt.Value1, @"^\$(UserName|UserRealName|UserUnit|UserIP)\$$", RegexOptions.IgnoreCase))
                    throw new Exception("提醒条件中，不能包含用户相关的变量！");
            }
            // The "skip unchanged records" option is refused when any filter uses a variable or
            // code pattern (Regs.VarOrCode) in either value, or a Value1 starting with "{".
            if(loop.IgnoreUnchanged && moment == CheckMoment.Loop)
            {
                foreach (var flt in cond.Filters)
                {
                    bool c1 = !String.IsNullOrEmpty(flt.Value1) && Regs.VarOrCode.IsMatch(flt.Value1);
                    bool c2 = !String.IsNullOrEmpty(flt.Value2) && Regs.VarOrCode.IsMatch(flt.Value2);
                    if (c1 || c2 || flt.Value1.StartsWith("{"))
                        throw new Exception("条件使用了代码或时间相关变量，则不能勾选\"已提醒的记录未修改就不再提醒\"！");
                }
            }
        }

        // Delivery channels are OR-ed together as flags; each ticked channel is first checked
        // against the system settings.
        NotifyWay way = NotifyWay.None;
        bool use_msg = cbMsg.Checked, use_sms = cbSms.Checked, use_mail = cbMail.Checked, use_wx = cbWx.Checked, use_fs = cbFs.Checked;
        if (use_msg)
        {
            if (!Sys.EnableMessage)
                throw new Exception("当前系统未启用消息功能，不能使用该提醒方式！");
            way |= NotifyWay.Message;
        }
        if (use_sms)
        {
            if (!Sys.SmsSetting.Enabled)
                throw new Exception("当前系统未启用短信功能，不能使用该提醒方式！");
            if (String.IsNullOrEmpty(Sys.SmsSetting.UserID))
                throw new Exception("当前尚未设置短信账号，不能使用短信提醒方式！");
            // SMS needs both the send and the batch-send right on the user's role; WeChat and
            // Feishu below check the same pair.
            if (!ui.My.RolePower.SmsPower.AllowBatchSend || !ui.My.RolePower.SmsPower.AllowSend)
                throw new Exception("您没有短信群发权限，不能使用短信提醒！");
            way |= NotifyWay.Sms;
        }
        if (use_mail)
        {
            if (!Sys.SmtpInfo.IsValid)
                throw new Exception("当前系统未设置有效的邮件服务器信息，不能使用邮件提醒方式！");
            way |= NotifyWay.Email;
        }
        if (use_wx)
        {
            if (!Sys.Weixin.Enabled) throw new Exception("当前系统未启用微信功能，不能使用该提醒方式！");
            if (Sys.Weixin.getDefaultQyApp() == null) throw new Exception("尚未设置微信应用，不能使用微信提醒方式！");
            if (!ui.My.RolePower.WeixinPower.AllowSend || !ui.My.RolePower.WeixinPower.AllowBatchSend) throw new Exception("您没有微信群发权限，不能使用微信提醒！");
            way |= NotifyWay.Weixin;
        }
        if (use_fs)
        {
            if (!Sys.Feishu.Enabled) throw new Exception("当前系统未启用飞书功能，不能使用该提醒方式！");
            if (Sys.Feishu.getDefaultApp() == null) throw new Exception("尚未设置飞书应用，不能使用飞书提醒方式！");
            if (!ui.My.RolePower.FeishuPower.AllowSend || !ui.My.RolePower.FeishuPower.AllowBatchSend) throw new Exception("您没有飞书群发权限，不能使用飞书提醒！");
            way |= NotifyWay.Feishu;
        }
        // A form with every channel unticked is rejected, so a saved reminder always has at least
        // one channel.
        if (way == NotifyWay.None) throw new Exception("必须指定至少一种提醒方式！");

        Reminder r = new Reminder();
        // A null key means a new reminder; OperaRemind "Add" clears the key and "Edit" sets it.
        if (this.ViewState["RemindEditing"] != null)
            r.ID = (int)this.ViewState["RemindEditing"];
        r.TempletID = tid;
        r.Condition = cond;
        r.Enabled = true;
        r.Receiver = recver;
        r.Name = name;
        r.CheckMoment = moment;
        r.LoopCycle = loop;
        r.StartTime = start;
        r.RemindWay = way;

        // Options are assigned only when the attach checkbox is ticked; otherwise they keep
        // whatever the new Reminder holds by default.
        if (cbSend.Checked)
        {
            Incident sto;
            if (!Enum.TryParse(ddlSend.SelectedValue, out sto))
                throw new Exception("意外的附带发送类型！");
            String lay = ddlLays.SelectedValue;
            // An Incident of None is allowed with an empty layout; any other type needs a layout
            // value.
            if (sto != Incident.None && string.IsNullOrWhiteSpace(lay))
                throw new Exception("必须选择有效的报表/图表名称！");
            
            r.Options = new RemindOption { Incident = sto, Incidented = lay };
        }
        
        // The list is rebound after saving, and both update panels are refreshed before the dialog
        // is hidden.
        Reminds.AddRemind(r);
        BindReminds(tid);
        remind.Update();
        rem.Update();
        rem.Hide();
    }

    #endregion
}

public partial class templets : MyPage
{
    #region 继承父模板

    /// <summary>
    /// Finds templates that name t as their child. Every relation in any template whose
    /// TempletTable equals t's table is checked, and its parent name is listed if the key field on
    /// the parent and the foreign key on t still qualify. A parent with two qualifying relations
    /// appears twice, and the panel is hidden when nothing matches.
    /// </summary>
    private void BindParentTemplets(Templet t, List<Templet> templets)
    {
        StringBuilder parents = new StringBuilder();
        foreach (var pt in templets)
        {
            if (pt.Relations != null && pt.Relations.Count > 0)
            {
                foreach (var r in pt.Relations)
                {
                    if (r.TempletTable == t.TableName)
                    {
                        Field key = Fields.getField(pt.ID, r.KeyField);
                        Field fkey = Fields.getField(t.ID, r.ForeignKeyField);
                        if (key != null && fkey != null && Fields.MayasKey(key) && Fields.MayasForeignKey(fkey))
                            parents.Append("<li>" + Util.ToHtml(pt.Name) + "</li>");
                    }
                }
            }
        }
        ulParent.InnerHtml = parents.ToString();
        parent.Visible = parents.Length > 0;
    }

    #endregion
}

public partial class templets : MyPage
{
    #region 从父关系
    /// <summary>
    /// Renders t's own relations as child links with sync and delete icons. A relation is dropped
    /// and the template saved when its child template no longer resolves or its fields no longer
    /// qualify as key and foreign key.
    /// </summary>
    private void BindSubTemplets(Templet t)
    {
        StringBuilder subs = new StringBuilder();
        if (t.Relations != null && t.Relations.Count > 0)
        {
            var toDel = new List<String>();
            foreach (var r in t.Relations)
            {
                Templet st = Templets.getTemplet(r.TempletTable);
                Field key = Fields.getField(t.ID, r.KeyField);
                // The foreign key is looked up only when the child template exists; otherwise it
                // stays null and the relation is marked for removal.
                Field fkey = st != null ? Fields.getField(st.ID, r.ForeignKeyField) : null;
                if (st == null || !Fields.MayasKey(key) || !Fields.MayasForeignKey(fkey))
                {
                    toDel.Add(r.TempletTable);
                    continue;
                }
                subs.Append("<li rel='" + r.TempletTable + "'><a href='#' title='点击查看或修改' onclick='return editRel(\"" + r.TempletTable + "\");'>" + Util.ToHtml(st.Name) + "</a>");
                // The sync icon appears only when adding or deleting is synchronised; its tooltip
                // lists just the enabled directions.
                if (r.SynAdd || r.SynDelete)
                {
                    String syntip = "同步到子模板。将参照当前模板" + (r.SynAdd ? "，在子模板中添加其不存在的记录" : "") +
                        (r.SynDelete ? "，从子模板中删除没有对应记录的数据" : "") + "。";
                    subs.Append(" <i class='f-swap fb2 blue' title='" + syntip + "' onclick='sync(this,\"" + r.TempletTable + "\");'></i>");
                }
                subs.Append("<i class='del' title='删除该关系' onclick='delRelation(\"" + r.TempletTable + "\");'></i>");
                subs.Append("</li>");
            }
            // ulSub is set only when t has relations; with none it keeps its old content, but
            // subArea is hidden below.
            ulSub.InnerHtml = subs.ToString();
            if (toDel.Count > 0)
            {
                // Removal happens after the loop because changing a List inside its own foreach
                // would throw.
                t.Relations.RemoveAll(delegate(Relation r)
                {
                    return toDel.Contains(r.TempletTable);
                });
                Templets.Update(t);
            }
        }
        // The area shows only if at least one valid relation was rendered.
        subArea.Visible = subs.Length > 0;
    }

    #endregion
}

public partial class templets : MyPage
{
    #region 操作提醒

    /// <summary>
    /// Dispatches a reminder action posted as "Action|id" (Add, Edit, Del or Toggle), then rebinds
    /// the reminder list.
    /// </summary>
    protected void OperaRemind(object sender, System.EventArgs e)
    {
        int tid = Convert.ToInt32(curTempletId.Value);
        String arg = Request.Form[postEventArgumentID];
        String[] args = arg.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
        // Every exception inside the try block, including the specific "unknown action" and
        // "reminder deleted" messages, is replaced by the generic bad-format message.
        try
        {
            // The id is parsed for every action, so even "Add" must be posted with a numeric
            // second part, e.g. "Add|0"; a bare "Add" fails with the generic error.
            int rid = Int32.Parse(args[1]);
            switch (args[0])
            {
                case "Add":
                    // Clearing the editing key makes the next AddRemind create a new reminder
                    // instead of overwriting one.
                    this.ViewState["RemindEditing"] = null;
                    Templet t = Templets.getTempletById(tid);
                    ddlTimeUnit.SelectedValue = TimeSpanUnit.Day.ToString();
                    ddlTime.SelectedIndex = 0;
                    // The default start is today at 10:00, formatted with the Time.Date pattern.
                    tbStart.Text = DateTime.Now.ToString(Time.Date) + " 10:00";
                    tbRemindName.Text = "";
                    //按变量提醒选项
                    rbLoop.Checked = true;
                    cbIgnore.Checked = true;
                    cbCon.Checked = false;
                    rbUpdate.Checked = false;
                    //提醒内容
                    cbSend.Checked = false;
                    FillSend(null, null);
                    //循环提醒选项
                    tbFqcy.Text = "1";
                    //提醒方式
                    cbMail.Checked = false;
                    cbSms.Checked = false;
                    cbMsg.Checked = true;
                    cbWx.Checked = false;
                    cbFs.Checked = false;
                    // This drops any condition left from an earlier dialog so the new reminder
                    // starts without one.
                    Session["RemindCond"] = null;
                    //执行者和单位
                    aExer.Attributes["exer"] = Util.ToJson(new Executor());
                    aExer.Attributes.Remove("units");
                    rem.Title = t.Name + " 添加提醒";
                    rem.Show();
                    break;
                case "Edit":
                    // AddRemind reads this key to keep the reminder's id when saving.
                    this.ViewState["RemindEditing"] = rid;
                    Reminder r = Reminds.getRemind(rid);
                    if (r == null) throw new Exception("错误：该提醒可能已被删除！");
                    //循环控制
                    LoopCycle cle = r.LoopCycle;
                    // Reminders without a loop setting show the same defaults as a new one: every
                    // 1 day, skip unchanged records.
                    if (cle == null)
                    {
                        ddlTimeUnit.SelectedValue = TimeSpanUnit.Day.ToString();
                        tbFqcy.Text = "1";
                        cbIgnore.Checked = true;
                        cbCon.Checked = false;
                    }
                    else
                    {
                        ddlTimeUnit.SelectedValue = cle.TimeUnit.ToString();
                        tbFqcy.Text = cle.Quantity.ToString();
                        cbIgnore.Checked = cle.IgnoreUnchanged;
                        cbCon.Checked = cle.WithData;
                    }
                    //提醒内容
                    RemindOption opt = r.Options;
                    // The attach checkbox follows Incident; FillSend then loads the layout list
                    // for that type before ddlLays is set, so a saved layout that is gone triggers
                    // the alert.
                    cbSend.Checked = opt.Incident != Incident.None;
                    if (opt.Incident != Incident.None)
                    {
                        Util.TrySetListValue(ddlSend, opt.Incident.ToString());
                        FillSend(null, null);
                        if(!Util.TrySetListValue(ddlLays, opt.Incidented))
                            rem.RegisterScript("alert('原设置的图表/报表已失效，请重新设置！');");
                    }
                    else FillSend(null, null);
                    //提醒方式
                    NotifyWay way = r.RemindWay;
                    tbStart.Text = r.StartTime.ToString(Time.Normal);
                    tbRemindName.Text = r.Name;
                    // Any check moment other than Loop selects the update-triggered radio; ddlTime
                    // gets the moment's byte value.
                    if (r.CheckMoment == CheckMoment.Loop)
                    {
                        rbLoop.Checked = true;
                        rbUpdate.Checked = false;
                    }
                    else
                    {
                        rbLoop.Checked = false;
                        rbUpdate.Checked = true;
                    }
                    Util.TrySetListValue(ddlTime, ((Byte)r.CheckMoment).ToString());
                    // Each channel checkbox is ticked when its flag bit is set in the saved value.
                    cbMail.Checked = (way & NotifyWay.Email) > 0;
                    cbSms.Checked = (way & NotifyWay.Sms) > 0;
                    cbMsg.Checked = (way & NotifyWay.Message) > 0;
                    cbWx.Checked = (way & NotifyWay.Weixin) > 0;
                    cbFs.Checked = (way & NotifyWay.Feishu) > 0;
                    Session["RemindCond"] = r.Condition;
                    //执行者                    
                    aExer.Attributes["exer"] = Util.ToJson(r.Receiver);
                    if (Util.Have(r.Receiver.Units))
                    {
                        // Units are shown as "name(id)"; a unit whose name cannot be found becomes
                        // an empty string in the list.
                        List<String> ns = r.Receiver.Units.ConvertAll(delegate(int unitid)
                        {
                            String unit = Users.getUnitName(unitid);
                            if (!string.IsNullOrEmpty(unit)) return unit + "(" + unitid + ")";
                            return "";
                        });
                        aExer.Attributes["units"] = Util.ListToString(ns, ",");
                    }
                    else aExer.Attributes["units"] = null;
                    rem.Title = r.Name;
                    rem.Show();
                    break;
                case "Del":
                    Reminds.delRemind(rid);
                    break;
                case "Toggle":
                    Reminds.switchRemind(rid);
                    break;
                default:
                    throw new Exception("参数错误！");
            }
        }
        catch
        {
            throw new Exception("意外错误：参数格式不正确！");
        }
        // Reached only when the action succeeds, including Del and Toggle, which have no dialog.
        BindReminds(tid);
    }

    #endregion
}

public partial class templets : MyPage
{
    #region 生成设置

    /// <summary>
    /// Saves a generator for the current template from the dialog. The event argument is a JSON
    /// array of "sourceField,targetField" strings; each pair is validated and added to Maps, and
    /// the generator is then added or replaces the one being edited.
    /// </summary>
    protected void AddGenerator(object sender, System.EventArgs e)
    {
        String arg = Request.Form[postEventArgumentID];
        String[] mapJ = Util.ParseJson<string[]>(arg);
        int sid = Int32.Parse(ddlSource.SelectedValue);
        int tid = Convert.ToInt32(curTempletId.Value);
        Templet tSource = Templets.getTempletById(sid);
        Generator g = new Generator();
        g.SourceTemplet = tSource.TableName;
        if (cbCond.Checked)
        {
            // The condition must come from Session and belong to the chosen source template; a
            // missing one (for example after a session timeout) is reported as "not set or timed
            // out".
            g.Condition = Session["GenCond"] as Filter;
            if (g.Condition == null || g.Condition.TempletID != sid)
                throw new Exception("未设置条件，或操作超时！");
        }

        foreach (String map in mapJ)
        {
            String[] pair = map.Split(new char[] { ',' });
            // Pairs with an empty side are skipped instead of rejected.
            if (!String.IsNullOrEmpty(pair[0]) && !String.IsNullOrEmpty(pair[1]))
            {
                Field from = Fields.getField(sid, pair[0]);
                Field to = Fields.getField(tid, pair[1]);
                if (from == null || to == null)
                    throw new Exception("映射的字段之一已不存在，请重新进入该页面操作！");
                DbType srctype = Fields.getDbtype(from);
                DbType totype = Fields.getDbtype(to);
                // Types must match unless the target is a string. For example, an Int32 source
                // into a String target passes, but a String source into an Int32 target is
                // rejected.
                if (totype != DbType.String && totype != srctype)
                    throw new Exception("字段\"" + from.Name + "\"与目标字段\"" + to.Name + "\"数据类型不兼容！");
                // The save-directory field DirID can only map to itself, in either direction.
                if("DirID" == pair[1] || "DirID" == pair[0])
                    if(pair[1] != pair[0])
                        throw new Exception("[保存目录]不能映射其它字段！");
                // Maps are keyed by target field with the source field as value; OperaBuilder
                // "Edit" reads them back in that same key/value sense.
                g.Maps.Add(pair[1], pair[0]);//key maps source
            }
        }
        // A template generating from itself may have no mappings; any other source needs at least
        // one pair.
        if (sid != tid && g.Maps.Count == 0)
            throw new Exception("至少需要一对字段映射！");
        foreach (ListItem li in apply.Items) if (li.Selected) g.Target.Add(li.Value);

        g.DelSource = cbDelsrc.Checked;
        g.ToEdit = cbToedit.Checked;

        Templet tSelf = Templets.getTempletById(tid);
        if (tSelf.Generators == null) tSelf.Generators = new List<Generator>();
        // Holds the source table name of the generator being edited, set by OperaBuilder "Edit";
        // empty means a new generator.
        String toEditing = this.ViewState["GenerEditing"] as String;
        if (String.IsNullOrEmpty(toEditing))
        {
            // Each source table may have only one generator per template.
            if (tSelf.Generators.Exists(delegate(Generator gener) { return gener.SourceTemplet == tSource.TableName; }))
                throw new Exception("已存在生成来源《" + tSource.Name + "》！");
            tSelf.Generators.Add(g);
        }
        else
        {
            // An edit replaces the entry at its old index, keeping its place in the order.
            // Switching to a source already used by another entry is refused, and if the edited
            // entry has disappeared the save proceeds as an add.
            int editIdx = tSelf.Generators.FindIndex(delegate(Generator gener) { return gener.SourceTemplet == toEditing; });
            if (editIdx > -1)
            {
                if (tSource.TableName != toEditing && tSelf.Generators.Exists(delegate(Generator gener) { return gener.SourceTemplet == tSource.TableName; }))
                    throw new Exception("已存在生成来源《" + tSource.Name + "》！");
                tSelf.Generators[editIdx] = g;
            }
            else
            {
                if (tSelf.Generators.Exists(delegate(Generator gener) { return gener.SourceTemplet == tSource.TableName; }))
                    throw new Exception("已存在生成来源《" + tSource.Name + "》！");
                tSelf.Generators.Add(g);
            }
        }
        try
        {
            Templets.Update(tSelf);
        }
        catch (Exception ex)
        {
            // The in-memory list was already changed, so the cached template is dropped and
            // reloaded. A message containing "将截断" is turned into a "too many generators" error;
            // other errors are rethrown.
            Templets.RemoveFromCache(tSelf.ID);
            tSelf = Templets.getTempletById(tSelf.ID);
            if (ex.Message.Contains("将截断")) throw new Exception("操作失败：不能再添加更多的生成设置！");
            throw;
        }

        BindGenerators(tSelf);
        gen.Hide();
    }

    /// <summary>
    /// Dispatches generator actions posted as "Action|value"; the value is a source table name, or
    /// for Sort a comma-separated list of them.
    /// </summary>
    protected void OperaBuilder(object sender, System.EventArgs e)
    {
        int tid = Convert.ToInt32(curTempletId.Value);
        Templet t = Templets.getTempletById(tid);
        String arg = Request.Form[postEventArgumentID];
        // A template with no generator list accepts only "Add".
        if (t.Generators == null && !arg.StartsWith("Add|"))
            throw new Exception("错误：当前没有任何生成规则可供操作！");
        String[] args = arg.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
        // Exactly two non-empty parts are required, e.g. "Del|orders"; "Add|" alone has one part
        // and is rejected.
        if (args.Length != 2) throw new Exception("意外错误：参数格式不正确！");
        String src = args[1];
        switch (args[0])
        {
            case "Add":
                this.ViewState["GenerEditing"] = null;
                // Old mapping controls are cleared, every target is pre-selected, and opening in
                // edit mode is the default for a new generator.
                maps.Controls.Clear();
                foreach (ListItem li in apply.Items)
                    li.Selected = true;
                cbDelsrc.Checked = false;
                cbToedit.Checked = true;
                gen.RegisterScript("setMapMsg();");
                gen.Title = t.Name + " 生成";
                gen.Show();
                break;
            case "Del":
                t.Generators.RemoveAll(delegate(Generator gener) { return gener.SourceTemplet == src; });
                Templets.Update(t);
                BindGenerators(t);
                break;
            case "Edit":
                Generator editGener = t.Generators.Find(delegate(Generator g) { return g.SourceTemplet == src; });
                if (editGener == null) throw new Exception("错误：找不到要编辑的生成规则！");
                Templet tSrc = Templets.getTemplet(editGener.SourceTemplet);
                if (tSrc == null) throw new Exception("错误：找不到源模板，可能已被删除！");
                Util.TrySetListValue(ddlSource, tSrc.ID.ToString());
                // After the source dropdown is set, its change handler runs with null arguments
                // before the saved mappings are rendered.
                GenerSourceChanged(null, null);
                StringBuilder maps_elm = new StringBuilder();
                // Saved mappings are rebuilt as list items. DirID is always shown, while other
                // pairs appear only if both fields still exist and the target passes
                // MayGeneratorTo, so stale pairs are silently dropped from the dialog.
                foreach (KeyValuePair<String, String> kv in editGener.Maps)
                {
                    if (kv.Key == "DirID") maps_elm.AppendLine("<li mapsrc='DirID' maptar='DirID'>[保存目录]<span class='arr_r'>➜</span>[保存目录]</li>");
                    else {
                        Field fsrc = Fields.getField(tSrc.ID, kv.Value);
                        Field ftar = Fields.getField(tid, kv.Key);
                        if (fsrc != null && ftar != null && Fields.MayGeneratorTo(ftar, false))
                            maps_elm.AppendLine("<li mapsrc='" + kv.Value + "' maptar='" + kv.Key + "'>" + Util.ToHtml(fsrc.Name) +
                                "<span class='arr_r'>➜</span>" + Util.ToHtml(ftar.Name) + "</li>");
                    }
                }
                maps.InnerHtml = maps_elm.ToString();
                foreach (ListItem li in apply.Items)
                    li.Selected = editGener.Target.Contains(li.Value);
                cbDelsrc.Checked = editGener.DelSource;
                cbToedit.Checked = editGener.ToEdit;
                // A saved condition is restored into Session only when it still belongs to the
                // source template; otherwise the condition box is unticked.
                if (editGener.Condition != null && editGener.Condition.TempletID == tSrc.ID)
                {
                    cbCond.Checked = true;
                    Session["GenCond"] = editGener.Condition;
                }
                else
                    cbCond.Checked = false;
                // AddGenerator reads this key to replace this generator instead of adding a new
                // one.
                this.ViewState["GenerEditing"] = editGener.SourceTemplet;
                gen.RegisterScript("InitMaps('#gen_maps');");
                gen.Title = t.Name + " 生成";
                gen.Show();
                break;
            case "Sort":
                if (t.Generators != null)
                {
                    // The order list is wrapped in commas so each name matches whole. With "b,a",
                    // arg is ",b,a,", so b is at 0 and a at 2, and b sorts first. Names not in the
                    // list get -1 and sort before every listed one.
                    arg = "," + src + ",";
                    t.Generators.Sort(delegate(Generator a, Generator b)
                    {
                        return arg.IndexOf("," + a.SourceTemplet + ",") - arg.IndexOf("," + b.SourceTemplet + ",");
                    });
                    Templets.Update(t);
                }
                break;
            default:
                break;
        }
    }

    #endregion
}

public partial class templets : MyPage
{
    #region 结转设置
    
    /// <summary>
    /// Dispatches carryover actions posted as "Action|id": Add and Edit open the dialog through
    /// ShowCarryover, while Del, Sort and CoSwitch change the list and save the template.
    /// </summary>
    protected void OperaCo(object sender, System.EventArgs e)
    {
        int tid = Convert.ToInt32(curTempletId.Value);
        Templet t = Templets.getTempletById(tid);
        String arg = Request.Form[postEventArgumentID];
        // A template with no carryover list accepts only "Add".
        if (t.Carryovers == null && !arg.StartsWith("Add|")) throw new Exception("错误：找不到该结转设置，可能已被删除！");
        String[] args = arg.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
        if (args.Length != 2) throw new Exception("意外错误：参数格式不正确！");
        String src = args[1];
        switch (args[0])
        {
            case "Add":
                ShowCarryover(null);
                break;
            case "Del":
                t.Carryovers.RemoveAll(delegate(Carryover g) { return g.ID == src; });
                Templets.Update(t);
                BindCarryovers(t);
                break;
            case "Edit":
                ShowCarryover(src);
                break;
            case "Sort":
                // A list of one or none is left as is and not saved; with more, the order works
                // like generator sorting, using carryover IDs.
                if (t.Carryovers.Count <= 1) break;
                arg = "," + src + ",";
                t.Carryovers.Sort(delegate(Carryover a, Carryover b)
                {
                    return arg.IndexOf("," + a.ID + ",") - arg.IndexOf("," + b.ID + ",");
                });
                Templets.Update(t);
                break;
            // CoSwitch flips Enabled on the matching carryover and saves; an unknown ID is
            // ignored.
            case "CoSwitch":
                Carryover cog = t.Carryovers.Find(g => g.ID == src);
                if (cog != null)
                {
                    cog.Enabled = !cog.Enabled;
                    Templets.Update(t);
                    BindCarryovers(t);
                }
                break;
            default:
                break;
        }
    }

    #endregion
}

public partial class templets : MyPage
{
    #region 绑定界面
    /// <summary>
    /// Lists each generator whose source template still resolves. Generators with a missing source
    /// are left out of the HTML but kept in the data, and the build panel is refreshed.
    /// </summary>
    private void BindGenerators(Templet t)
    {
        StringBuilder gens = new StringBuilder();
        if (Util.Have(t.Generators))
        {
            foreach (Generator g in t.Generators)
            {
                Templet tSrc = Templets.getTemplet(g.SourceTemplet);
                if (tSrc != null)
                    gens.AppendLine("<li gener='" + g.SourceTemplet + "'><a href='#' title='点击查看或修改' onclick=\"return editGener('" + g.SourceTemplet + "');\">"
                        + "从'" + Util.ToHtml(tSrc.Name) + "'生成" + "</a> <i class='del' title='删除' onclick=\"delGener('" + g.SourceTemplet + "');\"></i></li>");
            }
        }
        ulGeners.InnerHtml = gens.ToString();
        build.Update();
    }

    /// <summary>
    /// Renders carryovers and the list of templates that carry over into this one. A carryover's
    /// label joins the names of its enabled targets with "、", and one with no resolvable enabled
    /// target is removed and the template saved.
    /// </summary>
    private void BindCarryovers(Templet t)
    {
        StringBuilder cos = new StringBuilder();
        if (Util.Have(t.Carryovers))
        {
            var toDel = new List<Carryover>();
            foreach (Carryover g in t.Carryovers)
            {
                String dst = "";
                if (g.StatMap.Enabled)
                {
                    var tmap = g.StatMap;
                    Templet tDst = Templets.getTemplet(tmap.Target);
                    if (tDst != null) dst += tDst.Name;
                }
                if (g.DetailMap.Enabled)
                {
                    Templet tDst = Templets.getTemplet(g.DetailMap.Target);
                    if (tDst != null)
                    {
                        if (dst.Length > 0) dst += "、";
                        dst += tDst.Name;
                    }
                }
                if (dst == "") { toDel.Add(g); continue; }
                // The button text is added as a prefix unless there is a single carryover still
                // labelled "结转". For example, with two carryovers a button "月结" targeting X reads
                // "月结 > X".
                if (t.Carryovers.Count > 1 || g.ButtonText != "结转") dst = g.ButtonText + " > " + dst;
                if (g.Enabled)
                    cos.Append("<li coid='" + g.ID + "'><input type='checkbox' checked='checked' onchange='toggleCoEnabled(\"" + g.ID + "\");' title='"
                        + "取消以禁用该结转" + "' /> <a href='#' title='" + "点击查看或修改" + "' onclick='return editCo(\"" + g.ID + "\");'>"
                        + Util.ToHtml(dst) + "</a><i class='del' title='" + "删除" + "' onclick='delCo(\"" + g.ID + "\");'></i></li>");
                else
                    cos.Append("<li coid='" + g.ID + "'><input type='checkbox' onchange='toggleCoEnabled(\"" + g.ID + "\");' title='"
                        + "勾选以启用该结转" + "' /> <a href='#' title='" + "已禁用。点击查看或修改" + "' class='gray' onclick='return editCo(\"" + g.ID + "\");'>"
                        + Util.ToHtml(dst) + "</a><i class='del' title='" + "删除" + "' onclick='delCo(\"" + g.ID + "\");'></i></li>");
            }
            if(toDel.Count > 0)
            {
                // Removal happens after the loop because changing the list inside its own foreach
                // would throw.
                foreach (var g in toDel) t.Carryovers.Remove(g);
                Templets.Update(t);
            }
        }
        ulCos.InnerHtml = cos.ToString();

        //tip
        StringBuilder tsb = new StringBuilder();
        var tals = Templets.getTemplets();
        foreach (var tp in tals)
        {
            if (!Util.Have(tp.Carryovers)) continue;
            foreach (var o in tp.Carryovers)
            {
                if ((o.StatMap.Enabled && o.StatMap.Target == t.TableName) ||
                    (o.DetailMap.Enabled && o.DetailMap.Target == t.TableName))
                {
                    String rto = Util.ToHtml(tp.Name);
                    var rp = Power.getTempletPower(tp.ID);
                    // The source name is wrapped in a link to that template's settings page only
                    // when the current user's MainPower on it is None.
                    if (rp.MainPower == OperatePower.None)
                        rto = "<a href=\"templets.aspx?folder=0&setting="
                            + tp.ID.ToString() + "\">" + rto + "</a>";
                    tsb.Append(rto + "、");
                    break;
                }
            }
        }
        // TrimEnd strips the trailing separator left by the loop.
        if (tsb.Length > 0) coSrcs.InnerHtml = "结转来源： " + tsb.ToString().TrimEnd(new char[] { '、' });
        coSrcs.Visible = tsb.Length > 0;
        build.Update();
    }

    /// <summary>
    /// Renders the current template's reminders, enabled ones with a ticked box and disabled ones
    /// greyed out.
    /// </summary>
    private void BindReminds(int tid)
    {
        var rems = Reminds.getReminds(tid);
        bool has = rems.Count > 0;
        StringBuilder rmds = new StringBuilder();
        if (has)
        {
            foreach (var r in rems)
            {
                if (r.Enabled)
                    rmds.Append("<li><input type='checkbox' checked='checked' onchange='return toggleEnabled(" + r.ID.ToString() + ");' title='"
                        + "取消以禁用该提醒" + "' /> <a href='#' title='" + "点击查看或修改提醒设置" + "' onclick='return editRemind(" + r.ID + ");'>"
                        + Util.ToHtml(r.Name) + "</a><i class='del' title='" + "删除" + "' onclick='delRemind(" + r.ID + ");'></i></li>");
                else
                    rmds.Append("<li><input type='checkbox' onchange='return toggleEnabled(" + r.ID.ToString() + ");' title='" + "勾选以启用该提醒" + "' /> <a href='#' title='" + "已禁用。点击查看或修改提醒设置"
                        + "' class='gray' onclick='return editRemind(" + r.ID + ");'>" + Util.ToHtml(r.Name) + "</a><i class='del' title='" + "删除" + "' onclick='delRemind(" + r.ID + ");'></i></li>");
            }
        }
        // With no reminders the old HTML is not cleared, but the list is hidden on the next line.
        if (rmds.Length > 0) ulReminds.InnerHtml = rmds.ToString();
        ulReminds.Visible = has;
        // The add link is hidden once eight or more reminders exist.
        divAddRem.Style["display"] = rems.Count < 8 ? "" : "none";
    }
    #endregion
}

public partial class templets : MyPage
{
    #region 从父关系
    /// <summary>
    /// Clears the relation-editing key so no existing relation is treated as being edited, then
    /// shows the relation dialog.
    /// </summary>
    protected void toAddRel(Object sender, EventArgs e)
    {
        this.ViewState["RelEditing"] = null;
        sub.Show();
    }

    #endregion
}
}
