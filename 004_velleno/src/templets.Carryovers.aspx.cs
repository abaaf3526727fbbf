/*
 * Page handlers for editing and running a templet's carryover settings. SaveCarryover reads a JSON
 * payload of mapping rows from the posted event argument and many form controls. It checks them
 * against the current templet and the two target templets and builds a Carryover with a StatMap
 * and a DetailMap. It then stores the result in the templet's Carryovers list, persists it with
 * Templets.Update and rebinds the list. DoCarryover runs one stored carryover, found by the ID in
 * the posted event argument, and FillSend refills ddlLays for the chosen send type. All three read
 * the current templet from curTempletId, and SaveCarryover also uses ViewState["CurCarryover"] and
 * Session["CoCond"].
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using velleno.Model;
using System.Web.Script.Serialization;
using Jil;

namespace velleno
{
    public partial class templets : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// 保存结转
        /// </summary>
        protected void SaveCarryover(object sender, EventArgs e)
        {
            // When this ID is empty or matches no stored carryover, the save creates a new entry
            // instead of replacing one.
            var coid = ViewState["CurCarryover"] as string;
            // 解析数据
            var data = Request.Form[postEventArgumentID];
            // The payload must be a JSON array of at least two string arrays: element 0 holds the
            // statistic rows and element 1 the source-data rows, each row a comma-separated
            // string.
            var temp = Util.ParseJson<string[][]>(data, false);
            var statList = temp[0];
            var listList = temp[1];
            var tid = Convert.ToInt32(curTempletId.Value);
            var ttid = Int32.Parse(tsStat.SelectedValue);
            var ltid = Int32.Parse(tsList.SelectedValue);
            // 检验
            var t = Templets.getTempletById(tid);
            var tStat = Templets.getTempletById(ttid);
            var tList = Templets.getTempletById(ltid);
            if (t == null || tStat == null || tList == null) throw new Exception("相关模板已不存在！");
            if (!cbStat.Checked && !cbList.Checked) throw new Exception("统计结果结转和源数据结转，至少应选择其一！");
            var oldData = t.Carryovers != null && !String.IsNullOrEmpty(coid) ? t.Carryovers.Find(c => c.ID == coid) : null;
            var carryover = new Carryover();
            // An edit keeps the existing ID and Enabled flag. A new carryover gets a 32-hex-digit
            // GUID (format "N") and starts enabled.
            if (oldData != null)
            {
                carryover.ID = oldData.ID;
                carryover.Enabled = oldData.Enabled;
            }
            else
            {
                carryover.ID = Guid.NewGuid().ToString("N");
                carryover.Enabled = true;
            }
            carryover.DelSource = delCoSrc.Checked;
            // 统计结果结转
            var stat = new StatMap { Enabled = cbStat.Checked, Target = tStat.TableName };
            var statMap = new SerializableDictionary<string, StatSource>();
            foreach (var item in statList)
            {
                // Each statistic row reads "source,target,function". Rows with any empty part are
                // skipped, and a later row with the same target overwrites an earlier one in
                // statMap.
                var cols = item.Split(',');
                if (String.IsNullOrEmpty(cols[0]) || String.IsNullOrEmpty(cols[1]) || String.IsNullOrEmpty(cols[2])) continue;
                ComputeFunction fun;
                if (!Enum.TryParse(cols[2], out fun)) throw new Exception("参数错误！");
                statMap[cols[1]] = new StatSource(cols[0], fun);
            }
            if (cbGroup.Checked)
            {
                var groupByItems = new List<MapItem>();
                MapItem? mi;
                // There are three fixed group slots, each pairing a source dropdown with a target
                // dropdown. A slot is skipped unless both sides are chosen.
                var miArr = new MapItem?[] {
					new MapItem(ddlGroup.SelectedValue, tarGroup.SelectedValue),
					new MapItem(ddlGroup2.SelectedValue, tarGroup2.SelectedValue),
					new MapItem(ddlGroup3.SelectedValue, tarGroup3.SelectedValue)
				};
                for (var i = 0; i < miArr.Length; i++)
                {
                    mi = miArr[i];
                    if (String.IsNullOrEmpty(mi.Value.Source) || String.IsNullOrEmpty(mi.Value.Target)) continue;
                    var field = Fields.getField(t.ID, mi.Value.Source);
                    var f = Fields.getField(tStat.ID, mi.Value.Target);
                    if (field == null || f == null) throw new Exception("分组统计指定的字段已被删除！");
                    // A target column may receive only one value, either from a statistic mapping
                    // or from a single group slot.
                    if (statMap.ContainsKey(mi.Value.Target) || groupByItems.Exists(item => item.Target == mi.Value.Target))
                        throw new Exception("《" + tStat.Name + "》的\"" + f.Name + "\"被重复映射！");
                    if (groupByItems.Exists(item => item.Source == mi.Value.Source))
                        throw new Exception("指定了重复的分组字段！");
                    var dt1 = Fields.getDbtype(field);
                    var dt2 = Fields.getDbtype(f);
                    // A String target accepts any source type; any other target needs an identical
                    // DbType. For example, Int32 into String passes, but Int32 into Decimal is
                    // rejected.
                    if (dt2 != DbType.String && dt1 != dt2) throw new Exception("分组统计指定的字段与其映射的字段不兼容！");
                    groupByItems.Add(mi.Value);
                }
                if (groupByItems.Count == 0) throw new Exception("勾选了“分组统计”，则至少要设置一个统计分组！");
                stat.GroupBy = groupByItems;
            }
            // An enabled statistic carryover needs at least one mapping, and group-by slots alone
            // satisfy this.
            if (stat.Enabled && statMap.Count == 0)
                if (stat.GroupBy == null || stat.GroupBy.Count == 0)
                    throw new Exception("请为“" + tStat.Name + "”添加字段映射！");
            stat.Maps = statMap;
            stat.ClearData = cbDelStat.Checked;
            stat.ClearRange = ddlDelStat.SelectedValue;
            // 源数据结转
            var list = new DetailMap { Enabled = cbList.Checked, Target = tList.TableName };
            var listMap = new SerializableDictionary<string, string>();
            foreach (var item in listList)
            {
                // Each detail row reads "source,target". The source is "TID", a "$"-wrapped
                // Variable name (parsed case-insensitively), or a field of the current templet,
                // and a synthetic Field is built for the first two.
                var cols = item.Split(',');
                var sf = cols[0];
                if (String.IsNullOrEmpty(sf) || String.IsNullOrEmpty(cols[1])) continue;
                Field field;
                Variable v;
                if (sf == "TID")
                    field = new Field { Name = "模板ID", DataType = DataType.Numeric };
                else if (sf.StartsWith("$") && Enum.TryParse(sf.Trim('$'), true, out v))
                    field = new Field { Name = Data.getVariableName(v), DataType = v == Variable.UserName ? DataType.Numeric : DataType.Text };
                else
                    field = Fields.getField(tid, sf);
                var sfs = Fields.getField(ltid, cols[1]);
                if (field == null || sfs == null) throw new Exception("映射的字段之一已不存在，请重新进入该页面操作！");
                // A Query-typed field can only be paired with another Query-typed field.
                if ((field.DataType == DataType.Query || sfs.DataType == DataType.Query) && field.DataType != sfs.DataType)
                    throw new Exception("\"" + field.Name + "\"与目标字段\"" + sfs.Name + "\"数据类型不兼容！");
                var dt1 = Fields.getDbtype(field);
                var dt2 = Fields.getDbtype(sfs);
                if (dt2 != DbType.String && dt2 != dt1) throw new Exception("\"" + field.Name + "\"与目标字段\"" + sfs.Name + "\"数据类型不兼容！");
                // The map is keyed by target column, so each target is filled from one source and
                // the last row wins.
                listMap[cols[1]] = sf;
            }
            if (list.Enabled && listMap.Count == 0) throw new Exception("请为“" + tList.Name + "”添加字段映射！");
            list.Maps = listMap;
            list.ClearData = cbDelList.Checked;
            list.ClearRange = ddlDelList.SelectedValue;
            if (!stat.Enabled && !list.Enabled) throw new Exception("结转统计结果和结转源数据，至少应选择其一！");
            // Statistic and source-data carryovers must write to different tables when both are
            // enabled.
            if (stat.Enabled && list.Enabled && stat.Target == list.Target)
                throw new Exception("结转统计结果和结转源数据，不能使用同一个模板！");
            carryover.StatMap = stat;
            carryover.DetailMap = list;
            if (cbCocond.Checked)
            {
                // The condition comes from Session["CoCond"]. If the box is ticked but no Filter
                // is stored there, the save fails.
                var filter = Session["CoCond"] as Filter;
                if (filter == null) throw new Exception("请设置结转条件！");
                carryover.Condition = filter;
            }
            else carryover.Condition = null;
            var syns = new List<string>();
            foreach (ListItem item in cblSyns.Items)
                if (item.Selected) syns.Add(item.Value);
            carryover.SyncCarryover = syns;
            var moment = new CarryMoment { Enabled = cbMoment.Checked };
            // ddlMoment holds either "OnChange" or a Period name. With OnChange, Period keeps its
            // default value.
            if (ddlMoment.SelectedValue == "OnChange")
                moment.OnChange = true;
            else
            {
                moment.OnChange = false;
                moment.Period = (Period)Enum.Parse(typeof(Period), ddlMoment.SelectedValue);
            }
            moment.Location = (PeriodLocation)Enum.Parse(typeof(PeriodLocation), ddlTimepos.SelectedValue);
            var i2 = 1;
            // tbDays must hold a positive integer even when the moment is disabled.
            if (!Int32.TryParse(tbDays.Text.Trim(), out i2) || i2 < 1)
                throw new Exception("结转时机中请填入正确且合理的数字！");
            // For an enabled daily period the number must be at least 5.
            if (cbMoment.Checked && moment.Period == Period.Day && i2 < 5) throw new Exception("结转时机不能低于5分钟！");
            moment.Days = i2;
            carryover.CarryMoment = moment;
            carryover.AutoRun = cbAuto.Checked;
            // An automatic carryover (enabled moment with AutoRun or OnChange) cannot take part in
            // sync chains. Every selected sync target must lack automatic carryovers. No enabled
            // carryover on any templet may list this table in its SyncCarryover.
            if (moment.Enabled && (carryover.AutoRun || moment.OnChange))
            {
                // 不能被同步结转
                foreach (var ts in syns)
                {
                    var toTar = Templets.getTemplet(ts);
                    if (toTar != null && toTar.Carryovers != null)
                        if (toTar.Carryovers.Exists(coItem => coItem.Enabled && coItem.CarryMoment.Enabled && (coItem.AutoRun || coItem.CarryMoment.OnChange)))
                            throw new Exception(toTar.Name + " 有自动结转，不能被同步结转！");
                }
                // 检查同步
                foreach (var item in Templets.getTemplets())
                    if (item.Carryovers != null && item.Carryovers.Exists(c => c.Enabled && c.SyncCarryover != null && c.SyncCarryover.Contains(t.TableName)))
                        throw new Exception(item.Name + " 启用了自动结转并同步结转 " + t.Name + "，因此后者不能再设为自动结转！");
            }
            carryover.ButtonText = coBtnText.Text.Trim();
            if (String.IsNullOrEmpty(carryover.ButtonText)) throw new Exception("请输入结转按钮文字！");
            // LastRun survives only when SameMoment finds the schedule unchanged; otherwise it
            // resets to Time.MinTime, so the new schedule starts fresh.
            carryover.LastRun = oldData != null && SameMoment(oldData.CarryMoment, moment) ? oldData.LastRun : Time.MinTime;
            var saved = false;
            if (t.Carryovers != null)
            {
                // Button text must be unique among the templet's other carryovers; the entry being
                // edited is excluded by ID.
                if (t.Carryovers.Exists(c => c.ID != carryover.ID && c.ButtonText == carryover.ButtonText))
                    throw new Exception("为避免混淆，请输入与其它结转不同的按钮文字！");
                var index = t.Carryovers.FindIndex(c => c.ID == carryover.ID);
                if (index > -1)
                {
                    saved = true;
                    t.Carryovers[index] = carryover;
                }
            }
            // Only a replaced entry triggers Data.CarryoverUpdated. A new one is appended,
            // creating the list if needed, and both paths are persisted by Templets.Update.
            if (saved) Data.CarryoverUpdated(t.ID, carryover);
            else
            {
                if (t.Carryovers == null) t.Carryovers = new List<Carryover>();
                t.Carryovers.Add(carryover);
            }
            Templets.Update(t);
            // When source rows are deleted, the code warns about relations with SynDelete. The
            // text names the first related templet found and appends "等" on the next SynDelete
            // relation. For example, with relations A and B both marked, sb becomes "\"A\"等".
            if (carryover.DelSource && t.Relations != null)
            {
                var sb = "";
                foreach (var rel in t.Relations)
                    if (rel.SynDelete)
                        if (sb == "")
                        {
                            var tarTemplet = Templets.getTemplet(rel.TempletTable);
                            // If this related templet no longer exists, sb stays empty and the
                            // next SynDelete relation is tried for the name.
                            if (tarTemplet != null) sb = "\"" + tarTemplet.Name + "\"";
                        }
                        else
                        {
                            sb += "等"; break;
                        }
                if (!String.IsNullOrEmpty(sb))
                    co.RegisterScript("alert('" + ui.ProcessMsgForJs("警告：结转后删除源数据，将同步删除" + sb + "关联数据，如果这不是你希望的，请立即修改设置！") + "');");
            }
            // The carryover list is rebound with the saved state before the editor closes.
            BindCarryovers(t);
            co.Hide();
        }
        private bool SameMoment(CarryMoment x, CarryMoment y)
        {
            // The comparison covers Enabled, Period, Location and Days, but not OnChange.
            // Switching only the OnChange mode therefore keeps LastRun.
            return x.Enabled == y.Enabled && x.Period == y.Period && x.Location == y.Location && x.Days == y.Days;
        }
        /// <summary>
        /// 执行结转
        /// </summary>
        public void DoCarryover(Object sender, EventArgs e)
        {
            var tid = Convert.ToInt32(curTempletId.Value); // 获取当前模板
            var t = Templets.getTempletById(tid);
            // The carryover ID comes from the posted event argument, and a missing templet or
            // missing carryovers stop the run before any lookup.
            if (t == null || !Util.Have(t.Carryovers)) throw new Exception("未找到该结转设置，可能已被删除！");
            var coid = Request.Form[postEventArgumentID]; // 获取当前结转设置
            var carryover = t.Carryovers.Find(c => c.ID == coid);
            if (carryover == null) throw new Exception("未找到该结转设置，可能已被删除！");
            // Without a stored condition, data is taken by templet ID; otherwise it is taken
            // through the carryover's Filter.
            var setting = carryover.Condition == null ? new getData_setting(GettingDataWay.Templet, tid) :
                new getData_setting(GettingDataWay.Filter, carryover.Condition);
            // The current user's name is passed to Data.Carryover. The returned message is shown
            // through Util.NoneAs with a no-matching-records default.
            var msg = Data.Carryover(t, carryover, setting, ui.My.UserInfo.UserName);
            dm.RegisterScript("refreshTemplets();" + "ShowMsgPop('" + Util.NoneAs(msg, "没有符合结转条件的记录！") + "');");
        }
        /// <summary>
        /// 填充发送设置
        /// </summary>
        protected void FillSend(Object sender, EventArgs e)
        {
            var tid = Convert.ToInt32(curTempletId.Value);
            var t = Templets.getTempletById(tid);
            if (t == null) throw new Exception("找不到当前正在操作的模板！");
            Incident event_type;
            // The send type must parse to an Incident value; unknown values fail here or in the
            // default branch.
            if (!Enum.TryParse(ddlSend.SelectedValue, out event_type)) throw new Exception("意外的附带发送类型！");
            switch (event_type)
            {
                case Incident.Report:
                    Util.BindList(ddlLays, t.ViewSetting.ReportSetting.Reports, "Name", "Name");
                    break;
                case Incident.Chart:
                    Util.BindList(ddlLays, t.ViewSetting.ChartSetting.Charts, "Name", "Name");
                    break;
                case Incident.Detail:
                    ddlLays.Items.Clear();
                    foreach (var uiSetting in t.ViewSetting.DetailSetting.HtmlTemplets)
                        ddlLays.Items.Add(new ListItem(uiSetting.Name, uiSetting.Name));
                    // The Detail case lists the HTML templets and then always adds a table-layout
                    // entry with an empty value.
                    ddlLays.Items.Add(new ListItem("表格版式", ""));
                    break;
                default: throw new Exception("意外的附带发送类型！");
            }
            // Reports or charts with no entries get a placeholder item whose value is empty.
            if (ddlLays.Items.Count == 0) ddlLays.Items.Add(new ListItem("- 无 -", ""));
        }
        private static string xy(int unitid)
        {
            var name = Users.getUnitName(unitid);
            // The result is the unit name followed by the ID in parentheses, for example "X(12)"
            // for unit 12 named X. It is empty when the unit has no name.
            return !String.IsNullOrEmpty(name) ? name + "(" + unitid + ")" : "";
        }
    }
}
