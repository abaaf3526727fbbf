/*
 * Scans for due notifications on each timer tick and delivers them by message, SMS, email or
 * WeChat Work app, according to the system settings. A shared AutoChecking flag keeps ticks from
 * overlapping. Each tick first runs a pending index optimization and stops if no delivery channel
 * is configured. Otherwise it sends a license-expiry warning to administrators when needed,
 * evaluates each due looping reminder against its template's records, and resolves recipients from
 * executor settings or record fields. When workflow is enabled, it also sends queued task-deadline
 * notices and deletes each queued row once it has been handled.
 */
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using static velleno.Comm;

namespace velleno
{
  public static partial class Reminds
  {
    /// <summary>
    /// Runs one sweep per timer event; all per-item failures are logged and swallowed, so the timer
    /// itself never sees an exception.
    /// </summary>
    public static void TimerElapsed(object sender, System.Timers.ElapsedEventArgs e)
    {
      // A sweep still in progress owns the flag; this return happens before the try, so the outer
      // finally does not clear a flag set by the other run.
      if (AutoChecking)
      {
        return;
      }

      try
      {
        AutoChecking = true;

        // A single timestamp drives every comparison below and, through currTime, is written back
        // as each reminder's LastCheck.
        var checkTime = DateTime.Now;
        // NextOptimize acts as a one-shot schedule: it is cleared after the optimization runs, so
        // the optimization happens again only if something sets a new time.
        if (DbHelper.NextOptimize.HasValue && DbHelper.NextOptimize.Value < checkTime)
        {
          DbHelper.OptimizeIndex(null);
          DbHelper.NextOptimize = null;
        }

        // Each flag tells whether a delivery channel is usable: SMS needs a user ID, mail needs a
        // server, and WeChat Work needs at least one app.
        var checkMsg = Sys.EnableMessage;
        var checkSms = Sys.SmsSetting != null && !string.IsNullOrEmpty(Sys.SmsSetting.UserID);
        var checkMail = Sys.SmtpInfo != null && !string.IsNullOrEmpty(Sys.SmtpInfo.MailServer);
        var checkQyWx = Sys.Weixin.Enabled && Sys.Weixin.QyApps != null && Sys.Weixin.QyApps.Count > 0;

        // This return is inside the try, so the finally still resets AutoChecking; the
        // optimization above has already run by this point.
        if (!checkMsg && !checkSms && !checkMail && !checkQyWx)
        {
          return;
        }

        // The system identity's user name is set as principal here and is also passed as the
        // sender to every Notify call below.
        Util.SetPrincipal(Sys.Identity.UserName);

        var db = Sys.db;

        // Text form of checkTime for embedding in SQL; it is used both to select due rows and to
        // stamp LastCheck.
        var currTime = Time.getSqlTime(checkTime);
        
        //检测授权过期提醒
        if (checkTime.Minute == 1)
        {
          // This block runs only on ticks that fall in minute 1 of an hour. A warning is due while
          // the license has not expired and will expire within 15 days: with checkTime on day 7
          // and rightTime on day 20, 7+15=22 ≥ 20, so it qualifies.
          var rightTime = Data.getRightTime();
          if (rightTime > checkTime && checkTime.AddDays(15) >= rightTime)
          {
            // The time of the last warning is kept in the Vars row with key LicExpireRemind. A
            // missing or unparsable value, or one more than 10 days old, allows a new warning.
            // This limits warnings to about one every 10 days.
            var pvtRemind = db.ExecuteScalar(CommandType.Text, "select Remark from Vars where [Key] = 'LicExpireRemind'") as string;
            DateTime last;
            if (string.IsNullOrEmpty(pvtRemind) || !DateTime.TryParse(pvtRemind, out last) || last.AddDays(10) < checkTime)
            {
              // Recipients are the users of the administrator roles, and the warning goes only by
              // email.
              var receivers = new Executor() { Roles = Users.getAdminRoles() }.getExerUsers(null);
              var title = Sys.SysName + "授权即将过期";
              var eTip = title + "！请及时联系软件供应商更新授权。";
              var emailTpl = Reminds.MakeRemindInfo(title, eTip, eTip, eTip, eTip);
              Reminds.Notify(NotifyWay.Email, new RemindTo(receivers), title, emailTpl, null, Sys.Identity.UserName);

              // ExecuteNonQuery returns the number of affected rows; 0 means the Vars row does not
              // exist yet, so it is inserted instead.
              if (db.ExecuteNonQuery(CommandType.Text, "update Vars set Remark = '" + checkTime.ToString(Time.Default) + "' where [Key] = 'LicExpireRemind'") == 0)
              {
                db.ExecuteNonQuery(CommandType.Text, "insert into Vars ([Key], Remark) values ('LicExpireRemind', '" + checkTime.ToString(Time.Default) + "')");
              }
            }

          }
        }

        // Loads enabled reminders of the looping kind whose NextTime is at or before now.
        var table = db.ExecuteDataSet(CommandType.Text, "select ID, TempletID, [Name], Condition, LoopCycle, Receiver, Way, RemindTimes, NextTime, LastCheck, Options from Remind" + Comm.Nolock + " where CheckMoment = " + ((byte)CheckMoment.Loop) + " and Enabled <> 0 and NextTime <= " + currTime).Tables[0].Rows;
        if (table.Count > 0)
        {
          foreach (DataRow row in table)
          {
            Dictionary<string, int> usersWithClient = null;
            bool cangetInfo = false;

            // A row whose LoopCycle does not deserialize is skipped without advancing NextTime, so
            // it is selected again on the next sweep.
            var loopCycle = Util.XmlDeserialize<LoopCycle>(row["LoopCycle"] as string);
            if (loopCycle != null)
            {
              var remindID = (int)row["ID"];
              var lastCheck = row["LastCheck"] as DateTime?;
              var recordCount = 0;

              // Each reminder has its own try, so one failing reminder is logged and the rest
              // still run.
              try
              {
                //计算下次提醒时间
                var nextTime = (DateTime)row["NextTime"];
                // NextTime advances by whole cycles until it is at least three minutes past
                // checkTime. Example: NextTime 08:00, cycle 1 hour, check at 10:30 gives 09:00,
                // 10:00, then 11:00 (≥ 10:33), where it stops.
                var sixMin = checkTime.AddMinutes(3);
                var _nt = nextTime;
                while (nextTime < sixMin)
                {
                  nextTime = Time.addTimeSpan(nextTime, loopCycle.Quantity, loopCycle.TimeUnit);
                }
                // For daily cycles, the original time of day is restored on the new date. For
                // example, a stored 08:15:00 stays at 08:15:00 on whichever day the loop reached.
                if (loopCycle.TimeUnit == TimeSpanUnit.Day)
                {
                  nextTime = new DateTime(nextTime.Year, nextTime.Month, nextTime.Day, _nt.Hour, _nt.Minute, _nt.Second);
                }
                // NextTime is saved before the reminder is evaluated, so an exception later in
                // this row does not make the reminder fire again on every tick.
                db.TryExecute("update Remind set NextTime = " + Time.getSqlTime(nextTime) + " where ID = " + remindID);


                var templetID = (int)row["TempletID"];
                var templet = Templets.getTempletById(templetID);

                // A missing condition becomes an empty Filter, which matches all records of the
                // template.
                var condition = Util.XmlDeserialize<Filter>(row["Condition"] as string) ?? new Filter();
                condition.ValidateEqualFields(templetID);
                // With IgnoreUnchanged, only records modified after the previous successful check
                // are counted. The extra filter is added only when no condition uses a variable, a
                // code or a value starting with "{".
                if (loopCycle.IgnoreUnchanged && lastCheck.HasValue)
                {
                  if (!condition.Filters.Exists(fc =>
                  {
                    var c1Var = !string.IsNullOrEmpty(fc.Value1) && Regs.VarOrCode.IsMatch(fc.Value1);
                    var c2Var = !string.IsNullOrEmpty(fc.Value2) && Regs.VarOrCode.IsMatch(fc.Value2);

                    // An empty Value1 does not count as starting with "{".
                    return c1Var || c2Var || (!string.IsNullOrEmpty(fc.Value1) && fc.Value1.StartsWith("{"));
                  }))
                  {
                    condition.Filters.Add(new FilterCondition()
                    {
                      DataType = DataType.DateTime,
                      Operator = CondOperator.大于,
                      FieldName = BaseAttribute.LastModified.ToString(),
                      Value1 = lastCheck.Value.ToString(Time.Default)
                    });

                    // One logic operator is added with the new filter, which keeps LogicOperators
                    // in step with Filters.
                    condition.LogicOperators.Add(LogicOperator.And);
                  }
                }

                var command = Data.getCommand(templet, null, condition, true, false);
                var dbCommand = command.DbCommand;

                // The clone is taken before dynamic-field processing and before CommandText is
                // rewritten, so dynCommand keeps the original query for the special-value read
                // further down.
                var dynCommand = db.CloneCommand(dbCommand);
                if (command.DynFields.Count > 0)
                {
                  Data.ProcessDynamicField(dbCommand, command.DynFields, true, false);
                }

                var sqlText = dbCommand.CommandText;
                // The select list is swapped for count(*) and max(ID). The untouched sqlText is
                // kept so that other column lists can be placed into the same query later.
                dbCommand.CommandText = Regs.SelectAll.Replace(sqlText, "select count(*), max(ID)");

                recordCount = 0;
                var pvtFirstRecord = 0;
                using (var dr = db.ExecuteReader(dbCommand))
                {
                  if (dr.Read())
                  {
                    recordCount = dr.GetInt32(0);
                    // max(ID) gives the newest matching record, which is used when resolving codes
                    // in the reminder name; it is NULL only when there are no rows, and then
                    // becomes 0.
                    pvtFirstRecord = dr.IsDBNull(1) ? 0 : dr.GetInt32(1);
                  }
                }
                // When nothing matches, no notice is sent and cangetInfo stays false, so LastCheck
                // and RemindTimes are left unchanged.
                if (recordCount > 0)
                {
                  var way = (NotifyWay)(byte)row["Way"];
                  var receivers = Util.XmlDeserialize<Executor>(row["Receiver"] as string);
                  var tName = row["Name"] as string;

                  var viewUrl = "view.aspx?remind=" + remindID; //带入提醒ID

                  var specialValues = new Dictionary<Field, SpecialText>();
                  RemindTo remindTo = default;

                  // In field-assigned mode, recipients come from values in the matching records;
                  // every other mode uses the stored executor configuration directly.
                  if (receivers.ExecutorMode == ExecutorMode.AssignByFields)
                  {
                    var names = new StringBuilder();
                    var userFields = new StringBuilder();
                    var emailFields = new StringBuilder();
                    var mobilesFields = new StringBuilder();
                    // Each configured field is sorted by kind. Query fields are read later as
                    // dynamic values through specialValues. Plain fields become SQL column
                    // expressions for user names, unit names, emails or mobiles. Unknown fields
                    // are skipped.
                    foreach (var f in receivers.Fields)
                    {
                      var field = Fields.getField(templetID, f);
                      if (field is null)
                      {
                        continue;
                      }

                      // A Query field counts as a user or unit reference, or as an email or mobile
                      // field through the field it points to. Any other Query field contributes
                      // nothing.
                      if (field.DataType == DataType.Query)
                      {
                        if (Fields.IsUserField(field))
                        {
                          specialValues.Add(field, SpecialText.UserName);
                          continue;
                        }

                        if (Fields.IsUnitField(field))
                        {
                          specialValues.Add(field, SpecialText.UnitName);
                          continue;
                        }

                        var realField = Fields.getRealField(field);
                        if (realField.DataType == DataType.SpecialText)
                        {
                          var specialFields = (SpecialTexts)realField.BaseInfo;
                          if (specialFields.Type == SpecialText.EMail)
                          {
                            specialValues.Add(field, SpecialText.EMail);
                          }
                          else if (specialFields.Type == SpecialText.MobilePhone)
                          {
                            specialValues.Add(field, SpecialText.MobilePhone);
                          }
                        }
                        continue;
                      }

                      // Null columns become '' (iif on Access, IsNull elsewhere), while base
                      // attributes are used as they are. The trailing +','+ joins several columns
                      // into one string. For columns A and B the select becomes "select
                      // IsNull(A,'')+','+IsNull(B,'')" once TrimEnd removes the final separator.
                      string nameExp;
                      if (Sys.IsAccess && !Enum.IsDefined(typeof(BaseAttribute), f))
                      {
                        nameExp = "iif(IsNull(" + f + "),''," + f + ")" + "+','+";
                      }
                      else
                      {
                        nameExp = (Enum.IsDefined(typeof(BaseAttribute), f) ? f : "IsNull(" + f + ",'')") + "+','+";
                      }

                      if (Fields.IsUserNameField(field))
                      {
                        names.Append(nameExp);
                        continue;
                      }

                      if (Fields.IsUnitNameField(field))
                      {
                        // Unit-name columns are gathered into userFields. Their values are
                        // resolved below to the members of those units.
                        userFields.Append(nameExp);
                        continue;
                      }

                      if (field.DataType == DataType.SpecialText)
                      {
                        var specialFields = (SpecialTexts)field.BaseInfo;
                        if (specialFields.Type == SpecialText.EMail)
                        {
                          emailFields.Append(nameExp);
                        }
                        else if (specialFields.Type == SpecialText.MobilePhone)
                        {
                          mobilesFields.Append(nameExp);
                        }
                      }
                    }

                    if (names.Length > 0)
                    {
                      // The rebuilt query returns the user-name columns of every matching record,
                      // and getExerUsers turns them into recipients.
                      dbCommand.CommandText = Regs.SelectAll.Replace(sqlText, Util.TrimEnd("select " + names.ToString(), "+','+"));
                      usersWithClient = getExerUsers(receivers.ExcludeAssigned, db, dbCommand);
                    }

                    if (userFields.Length > 0)
                    {
                      // Every row's combined value is appended with a comma and then split on
                      // Comm.SplitChrs with empty entries dropped. The distinct names are mapped
                      // to unit IDs, and the members of those units become recipients, excluding
                      // the assigner.
                      dbCommand.CommandText = Regs.SelectAll.Replace(sqlText, Util.TrimEnd("select " + userFields.ToString(), "+','+"));

                      var sbUsers = new StringBuilder();
                      using (var dr = db.ExecuteReader(dbCommand))
                      {
                        while (dr.Read())
                        {
                          sbUsers.Append(Util.AsText(dr[0]) + ",");
                        }
                      }

                      var users = sbUsers.ToString().Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);

                      var exer = new Executor()
                      {
                        ExecutorMode = ExecutorMode.Assigned,
                        Units = Users.getUnitIds(users.Distinct().ToArray()),
                        MemberOfUnit = UnitMemberType.Include,
                        Excluded = RelatedUser.指定者自己,
                        ExcludeAssigned = receivers.ExcludeAssigned
                      };

                      var ext = exer.getExerUsers(null);
                      // When both sources produce users, the unit members are merged in by key;
                      // for a repeated user name, the later value wins.
                      if (usersWithClient is null)
                      {
                        usersWithClient = ext;
                      }
                      else
                      {
                        foreach (var u in ext)
                        {
                          usersWithClient[u.Key] = u.Value;
                        }
                      }
                    }

                    if (emailFields.Length > 0)
                    {
                      dbCommand.CommandText = Regs.SelectAll.Replace(sqlText, Util.TrimEnd("select " + emailFields.ToString(), "+','+"));

                      var sbEMails = new StringBuilder();
                      using (var dr = db.ExecuteReader(dbCommand))
                      {
                        while (dr.Read())
                        {
                          sbEMails.Append(Util.AsText(dr[0]) + ",");
                        }
                      }

                      // Email values are split on commas only, and an empty value from a null
                      // column simply disappears.
                      remindTo.Mails = sbEMails.ToString().Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                    }

                    if (mobilesFields.Length > 0)
                    {
                      dbCommand.CommandText = Regs.SelectAll.Replace(sqlText, Util.TrimEnd("select " + mobilesFields.ToString(), "+','+"));

                      var sbMobiles = new StringBuilder();
                      using (var dr = db.ExecuteReader(dbCommand))
                      {
                        while (dr.Read())
                        {
                          sbMobiles.Append(Util.AsText(dr[0]) + ",");
                        }
                      }

                      remindTo.Mobiles = sbMobiles.ToString().Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                    }

                    // Query fields cannot be read through the plain select. Their values come from
                    // dynCommand after dynamic-field processing, and each column is read by the
                    // field's name.
                    if (specialValues.Count > 0)
                    {
                      var units = new HashSet<string>();
                      var users = new HashSet<string>();
                      var emails = new HashSet<string>();
                      var mobiles = new HashSet<string>();

                      // The special-value fields are combined with the command's own dynamic
                      // fields, and the Contains check keeps any field from being added twice.
                      var dynFields = new List<Field>(specialValues.Keys);
                      //防止深度模式下效果与条构件不合
                      foreach (var f in command.DynFields)
                      {
                        if (dynFields.Contains(f))
                        {
                          continue;
                        }

                        dynFields.Add(f);
                      }

                      Data.ProcessDynamicField(dynCommand, dynFields, command.DynFields.Count > 0, true);
                      using (var dr = db.ExecuteReader(dynCommand))
                      {
                        while (dr.Read())
                        {
                          foreach (var side in specialValues)
                          {
                            // Empty values are ignored. The HashSets remove duplicates across
                            // rows, so a user named in many records is collected once.
                            var val = Util.AsText(dr[side.Key.Name]);
                            if (string.IsNullOrEmpty(val))
                            {
                              continue;
                            }

                            var st = side.Value;

                            if (st == SpecialText.UnitName)
                            {
                              units.Add(val);
                              continue;
                            }

                            if (st == SpecialText.UserName)
                            {
                              users.Add(val);
                              continue;
                            }

                            if (st == SpecialText.EMail)
                            {
                              emails.Add(val);
                              continue;
                            }

                            if (st == SpecialText.MobilePhone)
                            {
                              mobiles.Add(val);
                              continue;
                            }
                          }
                        }
                      }

                      // Users and units collected from dynamic values are resolved through an
                      // assigned executor and merged into usersWithClient by key, like the
                      // unit-name path above.
                      if (units.Count > 0 || users.Count > 0)
                      {
                        var exer = new Executor()
                        {
                          ExecutorMode = ExecutorMode.Assigned,
                          MemberOfUnit = UnitMemberType.Include
                        };
                        if (units.Count > 0)
                        {
                          exer.Units = Users.getUnitIds(units);
                        }

                        if (users.Count > 0)
                        {
                          exer.Users = new StringCollection();
                          exer.Users.AddRange(users.ToArray());
                        }

                        var all = exer.getExerUsers(null);
                        if (usersWithClient is null)
                        {
                          usersWithClient = all;
                        }
                        else
                        {
                          foreach (var u in all)
                          {
                            usersWithClient[u.Key] = u.Value;
                          }
                        }
                      }

                      if (emails.Count > 0)
                      {
                        // Addresses from dynamic fields come first, followed by any from plain
                        // email columns. Duplicates between the two lists are not removed.
                        var list = new List<string>(emails);
                        if (remindTo.Mails != null)
                        {
                          list.AddRange(remindTo.Mails);
                        }

                        remindTo.Mails = list.ToArray();
                      }

                      if (mobiles.Count > 0)
                      {
                        var list = new List<string>(mobiles);
                        if (remindTo.Mobiles != null)
                        {
                          list.AddRange(remindTo.Mobiles);
                        }

                        remindTo.Mobiles = list.ToArray();
                      }
                    }
                  }
                  else
                  {
                    usersWithClient = receivers.getExerUsers(null);
                  }

                  remindTo.Users = usersWithClient;

                  // CodeToValue resolves codes in the reminder name against the newest matching
                  // record and reports through isTemplate whether the name was a template.
                  tName = Data.CodeToValue(tName, templetID, pvtFirstRecord, out var isTemplate);

                  // The record count is appended only to a templated name with more than one
                  // match; for example, 3 matches add "(3项)".
                  if (recordCount > 1 & isTemplate)
                  {
                    tName += "(" + recordCount + "项)";
                  }

                  var sysTip = tName;

                  var apTip = sysTip + "，请及时查看处理。";

                  var option = Util.XmlDeserialize<RemindOption>(row["Options"] as string);

                  //携带附件截图

                  var pvtSnap = "";
                  if (option.Incident != Incident.None)
                  {
                    // A result starting with "data:" is embedded as an inline image. Any other
                    // non-empty result is treated as an error text and shown in a highlighted box.
                    var pv = Data.getSnapshot(templet, condition, option.Incident, option.Incidented);
                    if (!string.IsNullOrEmpty(pv))
                    {
                      if (pv.StartsWith("data:"))
                      {
                        pvtSnap = "<div style=\"margin:0.5em 0\"><img src=\"" + pv + "\" style=\"max-width:100%;height:auto\" /></div>";
                      }
                      else
                      {
                        pvtSnap = "<div style=\"background:#f1f1f1;padding:8px;border-radius:4px;color:#ff5522\">生成附带发送文件失败：" + pv + "</div>";
                      }
                    }
                  }

                  // The comma before the link is omitted when the tip already ends in 。, ！ or ，.
                  var dot = System.Text.RegularExpressions.Regex.IsMatch(sysTip, "[。！，]$") ? "" : "，";
                  // There are three variants of the same message: the in-app one opens the link
                  // through toLoad, the email one uses an absolute URL, and the third is a bare
                  // link.
                  string cTip = pvtSnap + "<p>" + sysTip + dot + "<a href='#' onclick='return toLoad(\"" + viewUrl + "\");'>点击查看</a></p>";
                  string eTip = pvtSnap + "<br /><p>" + sysTip + dot + "<a href='" + Comm.getFullUrl(viewUrl, false) + "'>登录系统查看</a></p>";
                  string xTip = pvtSnap + "<a href='" + viewUrl + "'>点击查看</a>"; //不要空行
                  var emailTpl = MakeRemindInfo("系统提醒", apTip, cTip, eTip, xTip);
                  Notify(way, remindTo, sysTip, emailTpl, remindID, Sys.Identity.UserName);
                  // The flag is set only after Notify returns, so only a delivered reminder
                  // updates LastCheck and increments RemindTimes in the finally.
                  cangetInfo = true;
                }
              }
              catch (Exception err)
              {
                Users.SystemLog("执行提醒“" + row["Name"] + "”出错：" + err.Message);
              }
              finally
              {
                if (cangetInfo)
                {
                  //记录最后查殾时间及提醒次数
                  db.TryExecute("update Remind set LastCheck = " + currTime + ", RemindTimes = RemindTimes + 1 where ID = " + remindID);
                }
              }
            }
          }
        }

        //发送工作流相关提醒信息（如果没有开启工作流则不再处理）

        if (Sys.WorkFlow.Enabled)
        {
          // Queued workflow notices whose time has come are read. They are accessed by position: 0
          // ID, 1 TaskID, 2 Way, 3 Exer, 4 NotExer.
          var query = db.ExecuteDataSet(CommandType.Text, "select ID,TaskID,Way,Exer,NotExer from Notify" + Comm.Nolock + " where NotifyTime <= " + currTime).Tables[0];
          foreach (DataRow row in query.Rows)
          {
            try
            {
              var taskId = (int)row[1];

              // Only waiting tasks (or state 0) in running flows produce a notice. Other rows send
              // nothing but are still deleted in the finally.
              var sql = "select a.Subject,b.NodeName,b.EndTime,a.TempletID,a.FormID,a.Builder,a.StartTime from Tasks as b" + Comm.Nolock + ", WorkFlows as a" + Comm.Nolock + " where b.FlowID = a.ID and b.ID = " + taskId + " and b.State in (" + ((byte)TaskState.Waiting) + ",0) and a.State = " + ((byte)FlowState.Running);
              var dd = db.ExecuteDataSet(CommandType.Text, sql);
              var rows = dd.Tables[0].Rows;

              if (rows.Count > 0)
              {
                var row0 = rows[0];
                var tId = (int)row0["TempletID"];

                var endTime = (DateTime)row0["EndTime"];

                var way = (NotifyWay)(byte)row[2];

                var exers = row[3] as string;
                var checkExers = !string.IsNullOrEmpty(exers);

                if (checkExers)
                {
                  // Exer holds IDs separated by '|', and entries that are not integers are
                  // dropped; for example, "12|x|7" becomes "12,7".
                  var exerIds = string.Join(",", exers.Split(new[] { '|' }, StringSplitOptions.RemoveEmptyEntries).Where(x => int.TryParse(x, out _)));
                  // Assigned executors who already have a non-Working history entry for this task
                  // are left out, so only those who have not responded get the deadline notice.
                  sql = "select UserName,ID from UserExInfo as a" + Comm.Nolock + " where ID in (" + exerIds + ") and not exists (select ID from History as c where TaskID = " + taskId + " and c.Exer = a.UserName and c.State <> " + ((byte)TaskState.Working) + ")"; //发给指派执行者尚未反馈者，已反馈的将收到“工作完成！”提醒

                  var users = new Dictionary<string, int>();
                  using (var dr = db.ExecuteReader(CommandType.Text, sql))
                  {
                    while (dr.Read())
                    {
                      // A repeated UserName would make Add throw; the row's catch logs it and the
                      // row is still deleted.
                      users.Add(dr.GetString(0), dr.GetInt32(1));
                    }
                  }

                  if (users.Count > 0)
                  {
                    // The wording switches between "due at" and "was due at" depending on whether
                    // checkTime is still before the task's EndTime.
                    var sysTip = "待办事项\"" + row0["Subject"] + "｜" + row0["NodeName"] + (checkTime < endTime ? "\"将于 " : "\"已于 ") + endTime.ToString(Time.CN_Short) + " 到期";
                    var appTip = sysTip + "，请尽快处理。";
                    var viewUrl = "detail.aspx?tid=" + tId + "&rid=" + row0["FormID"] + "&mode=flow&task=" + taskId;

                    string cTip = appTip + " <a href='" + viewUrl + "'>点击查看</a>。";
                    string eTip = appTip + " <a href='" + Comm.getFullUrl(viewUrl, false) + "'>点击查看</a>。";
                    string xTip = cTip;
                    var emailTpl = MakeRemindInfo("系统提醒", appTip, cTip, eTip, xTip);

                    Notify(way, new RemindTo(users), sysTip, emailTpl, null, Sys.Identity.UserName);
                  }
                }

                // NotExer lists a second audience. Their notice adds the template name, the flow's
                // starter and its start time, and the link leaves out the task parameter.
                exers = row[4] as string;
                checkExers = !string.IsNullOrEmpty(exers);

                if (checkExers)
                {
                  var exerIds = string.Join(",", exers.Split(new[] { '|' }, StringSplitOptions.RemoveEmptyEntries).Where(x => int.TryParse(x, out _)));
                  sql = "select UserName,ID from UserExInfo" + Comm.Nolock + " where ID in (" + exerIds + ")";
                  var users = new Dictionary<string, int>();
                  using (var dr = db.ExecuteReader(CommandType.Text, sql))
                  {
                    while (dr.Read())
                    {
                      users.Add(dr.GetString(0), dr.GetInt32(1));
                    }
                  }

                  if (users.Count > 0)
                  {
                    var sysTip = Templets.getAttribute(tId, "Name") + "\"" + row0["Subject"] + "｜" + row0["NodeName"] + (checkTime < endTime ? "\"将于 " : "\"已于 ") + endTime.ToString(Time.CN_Short) + " 到期";
                    var appTip = sysTip + "。该流程由 " + Users.getUserName(row0["Builder"] as string) + " " + ((DateTime)row0["StartTime"]).ToString(Time.CN_Short) + " 发起。";
                    var viewUrl = "detail.aspx?tid=" + tId + "&rid=" + row0["FormID"] + "&mode=flow";

                    string cTip = appTip + " <a href='" + viewUrl + "'>点击查看</a>。";
                    string eTip = appTip + "请<a href='" + Comm.getFullUrl(viewUrl, false) + "'>登录系统查看详情</a>。";
                    string xTip = cTip;
                    var emailTpl = MakeRemindInfo("系统提醒", appTip, cTip, eTip, xTip);

                    Notify(way, new RemindTo(users), sysTip, emailTpl, null, Sys.Identity.UserName);
                  }
                }
              }
            }
            catch (Exception err)
            {
              Users.SystemLog("执行任务提醒出错：" + err.Message);
            }
            finally
            {
              // Each queued notice is deleted whether or not sending succeeded, so it is handled
              // at most once.
              db.TryExecute("delete from Notify where ID = " + row[0]);
            }
          }
        }
      }
      catch (Exception ex)
      {
        // Catches failures outside the per-item handlers, such as a failed query for due
        // reminders.
        Users.SystemLog("定时任务执行出错：" + ex.Message);
      }
      finally
      {
        // Always releases the guard, including after the early return when no channel is
        // configured.
        AutoChecking = false;
      }
    }
  }
}
