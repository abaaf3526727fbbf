/*
 * Runs one pass of the reminder check: after an optional delay it takes each template in
 * `templets` and reads that template's enabled Remind rows. It keeps only the rows whose
 * CheckMoment bits include `moment`, and counts the template records modified at or after
 * `updateTime`. For each rule with at least one such record it resolves recipients, builds the
 * message bodies and passes them to Reminds.Notify. The fields delay, templets, moment and
 * updateTime are shared state of this CheckTask instance and must be set before Run is called.
 * After each template, every rule that was notified without error gets its LastCheck stamped and
 * its RemindTimes incremented.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Text;
using System.Data;
using System.Threading;
using System.Text.RegularExpressions;
using System.Net;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Data.Common;
using velleno.Model;

namespace velleno
{
    public static partial class Reminds
    {
        private sealed partial class CheckTask
        {
            /// <summary>
            /// 执行提醒计划
            /// </summary>
            internal void Run()
            {
                List<Templet> temps;
                string remindIds;
                Database db;
                DateTime checkTime;

                // A positive delay is in milliseconds, because Thread.Sleep(int) takes
                // milliseconds; zero or a negative value starts the check at once.
                if (delay > 0)
                {
                    Thread.Sleep(delay);
                }
                // The templets field may hold either a List<Templet> or a single Templet. A single
                // one is wrapped in a one-item list, and anything else, including null, ends the
                // run with nothing done.
                temps = templets as List<Templet>;
                if (temps == null)
                {
                    Templet single = templets as Templet;
                    if (single == null) return;
                    temps = new List<Templet> { single };
                }

                // Collects the IDs of rules notified for the current template as "12,15,"; the
                // trailing comma is trimmed before the UPDATE.
                remindIds = "";
                db = Sys.db;
                // Taken once before the loop, so every rule stamped in this run gets the same
                // LastCheck value.
                checkTime = Sys.serverTime;
                foreach (Templet templet in temps)
                {
                    //用户可能修改用户名或部门名称，这里保险起见直接先把激活的提醒读出来吧
                    string sql = "select ID, [Name], Condition, Receiver, Way, LastCheck, CheckMoment, LoopCycle, Options from Remind where TempletID = " +
                        templet.ID + " and Enabled = " + Comm.DbTrue;
                    using (IDataReader reader = db.ExecuteReader(CommandType.Text, sql))
                    {
                        while (reader.Read())
                        {
                            // Column 6 is CheckMoment, a bitmask. A rule is skipped unless it
                            // shares a bit with this task's moment: CheckMoment 3 matches moment 1
                            // or 2 but not 4.
                            if ((reader.GetByte(6) & (int)moment) == 0) continue;
                            // Stays null until some recipient source (field users, field units,
                            // row values or the executor itself) fills it; it is then assigned to
                            // remindTo.Users as is.
                            Dictionary<string, int> users = null;
                            string name = reader.GetString(1);
                            try
                            {
                                //首先检查是否有更新的数据
                                Filter filter = Util.XmlDeserialize<Filter>(reader[2] as string) ?? new Filter(templet.ID);
                                filter.TempletID = templet.ID;
                                string options = reader[7] as string;
                                // WithData is detected by a plain substring test on the Options
                                // XML, so only the exact text "<WithData>true</WithData>" turns it
                                // on.
                                bool withData = !string.IsNullOrEmpty(options) && (options.IndexOf("<WithData>true</WithData>") > -1);

                                // This adds "updated at or after updateTime" (the saves pass their own time, which
                                // the records they write carry) to the rule's saved conditions. The matching And
                                // operator is added next, so the two lists keep one operator for each join.
                                filter.Filters.Add(Data.BuildCondition(BaseAttribute.LastModified.ToString(), CondOperator.大于等于,
                                    updateTime.ToString(Time.Default), DataType.DateTime));
                                filter.LogicOperators.Add(LogicOperator.And);
                                // The true argument is passed through to Data.getCommand; the
                                // returned Command carries both the DbCommand and the list of
                                // dynamic fields the query touches.
                                Command command = Data.getCommand(templet, null, filter, true, false, null, null);
                                // Both clones are taken before commandFiltered is changed by
                                // dynamic-field processing and by the count rewrite. commandAll is
                                // used later to read recipient values from rows, and commandError
                                // to read the single-record detail.
                                DbCommand commandFiltered = command.DbCommand, commandAll = DbHelper.CloneCommand(db, commandFiltered),
                                    commandError = DbHelper.CloneCommand(db, commandFiltered);
                                if (command.DynFields.Count > 0)
                                {//处理动态类型值
                                    Data.ProcessDynamicField(commandFiltered, command.DynFields, true, true);
                                }

                                //先取得最新数据条数
                                sql = commandFiltered.CommandText;
                                // The SelectAll pattern swaps the select list for "count(*),
                                // max(ID)". For example, three matching records with IDs 40, 41
                                // and 57 give count 3 and maxId 57; with no rows max is NULL and
                                // maxId stays 0.
                                commandFiltered.CommandText = Regs.SelectAll.Replace(sql, "select count(*), max(ID)");
                                int count = 0;
                                int maxId = 0;
                                using (IDataReader reader2 = db.ExecuteReader(commandFiltered))
                                {
                                    if (reader2.Read())
                                    {
                                        count = reader2.GetInt32(0);
                                        maxId = reader2.IsDBNull(1) ? 0 : reader2.GetInt32(1);
                                    }
                                }
                                // With no new records the rule is skipped without adding its ID to
                                // remindIds, so its LastCheck and RemindTimes are not updated.
                                if (count < 1) continue;

                                // Column 3 (Receiver) holds the Executor XML that says how
                                // recipients are chosen.
                                Executor executor = Util.XmlDeserialize<Executor>(reader.GetString(3));
                                Dictionary<Field, SpecialText> correspond = new Dictionary<Field, SpecialText>();//等待从数据行中取得收件人的字段
                                RemindTo remindTo = new RemindTo();

                                // Only AssignByFields reads recipients from the matching records;
                                // any other mode goes straight to executor.getExerUsers(null)
                                // further down.
                                if (executor.ExecutorMode == ExecutorMode.AssignByFields)
                                {//仅当指定收件人时才进行查询
                                    StringBuilder userNameIds = new StringBuilder(), mailIds = new StringBuilder(),
                                        mobileIds = new StringBuilder(), unitIds = new StringBuilder();
                                    foreach (string fieldName in executor.Fields)
                                    {
                                        Field field = Fields.getField(templet.ID, fieldName);
                                        if (field == null) continue;

                                        // A Query field's shown value only exists after
                                        // dynamic-field processing, so it is recorded in
                                        // correspond with the kind of recipient it holds and read
                                        // per row later, not folded into the SQL expression.
                                        if (field.DataType == DataType.Query)
                                        {//动态类型字段的值要在处理动态字段后再读取
                                            if (Fields.IsUserField(field))
                                            {
                                                correspond.Add(field, SpecialText.UserName);
                                            }
                                            else if (Fields.IsUnitField(field))
                                            {
                                                correspond.Add(field, SpecialText.UnitName);
                                            }
                                            else
                                            {
                                                Field realField = Fields.getRealField(field);
                                                // Query fields whose real field is not SpecialText
                                                // cannot carry an address, so they are dropped from
                                                // recipient resolution.
                                                if (realField.DataType != DataType.SpecialText) continue;
                                                SpecialTexts st = (SpecialTexts)realField.Argument;
                                                if (st.Type == SpecialText.EMail)
                                                    correspond.Add(field, SpecialText.EMail);
                                                else if (st.Type == SpecialText.MobilePhone)
                                                    correspond.Add(field, SpecialText.MobilePhone);
                                            }
                                            continue;
                                        }

                                        // Builds one SQL term per field that ends in +','+, so
                                        // several fields of the same kind join into one
                                        // comma-separated string per row. For example, fields A
                                        // and B give "IsNull(A,'')+','+IsNull(B,'')" once the
                                        // trailing +','+ is trimmed.
                                        string part;
                                        if (Sys.IsAccess)
                                        {
                                            // Access has no two-argument IsNull, so
                                            // iif(IsNull(x),'',x) is used there. BaseAttribute
                                            // names are used bare, so NULLs in those columns are
                                            // not replaced.
                                            part = (Enum.IsDefined(typeof(BaseAttribute), fieldName) ? fieldName :
                                                "iif(IsNull(" + fieldName + "),''," + fieldName + ")") + "+','+";
                                        }
                                        else
                                        {
                                            part = (Enum.IsDefined(typeof(BaseAttribute), fieldName) ? fieldName :
                                                "IsNull(" + fieldName + ",'')") + "+','+";
                                        }

                                        if (Fields.IsUserField(field))
                                        {
                                            userNameIds.Append(part);
                                        }
                                        else if (Fields.IsUnitField(field))
                                        {
                                            unitIds.Append(part);
                                        }
                                        else if (field.DataType == DataType.SpecialText)
                                        {
                                            SpecialTexts st = (SpecialTexts)field.Argument;
                                            if (st.Type == SpecialText.EMail)
                                                mailIds.Append(part);
                                            else if (st.Type == SpecialText.MobilePhone)
                                                mobileIds.Append(part);
                                        }
                                    }
                                    // Each recipient kind re-runs the filtered query with its own
                                    // select list built from the saved base text in sql. The user
                                    // list is resolved by this class's getExerUsers, which also
                                    // honours ExcludeAssigned.
                                    if (userNameIds.Length > 0)
                                    {
                                        commandFiltered.CommandText = Regs.SelectAll.Replace(sql, Util.TrimEnd("select " + userNameIds, "+','+"));
                                        users = getExerUsers(executor.ExcludeAssigned, db, commandFiltered);
                                    }
                                    if (unitIds.Length > 0)
                                    {//设置收件人部门
                                        commandFiltered.CommandText = Regs.SelectAll.Replace(sql, Util.TrimEnd("select " + unitIds, "+','+"));
                                        StringBuilder ids = new StringBuilder();
                                        using (IDataReader reader2 = db.ExecuteReader(commandFiltered))
                                        {
                                            while (reader2.Read()) ids.Append(Util.AsText(reader2.GetValue(0)) + ",");
                                        }
                                        // Each row gave a comma-joined string; all rows are
                                        // concatenated and split on Comm.SplitChrs with empty
                                        // entries removed, then de-duplicated before unit IDs are
                                        // looked up.
                                        string[] userIds = ids.ToString().Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                                        // Turns the collected units into users by building an
                                        // Assigned executor that includes the units' members and
                                        // excludes no related user.
                                        Executor unitExecutor = new Executor()
                                        {
                                            ExecutorMode = ExecutorMode.Assigned,
                                            Units = Users.getUnitIds(userIds.Distinct().ToArray()),
                                            MemberOfUnit = UnitMemberType.Include,
                                            Excluded = RelatedUser.None,
                                            ExcludeAssigned = executor.ExcludeAssigned
                                        };
                                        var dest = unitExecutor.getExerUsers(null);
                                        // Results are merged by key, so a user already present
                                        // from the user fields is overwritten by the unit result's
                                        // value.
                                        if (users == null) users = dest;
                                        else
                                        {
                                            foreach (KeyValuePair<string, int> pair in dest)
                                            {
                                                users[pair.Key] = pair.Value;
                                            }
                                        }
                                    }
                                    if (mailIds.Length > 0)
                                    {
                                        commandFiltered.CommandText = Regs.SelectAll.Replace(sql, Util.TrimEnd("select " + mailIds, "+','+"));
                                        StringBuilder mails = new StringBuilder();
                                        using (IDataReader reader2 = db.ExecuteReader(commandFiltered))
                                        {
                                            while (reader2.Read())
                                            {
                                                mails.Append(Util.AsText(reader2.GetValue(0)) + ",");
                                            }
                                        }
                                        // Unlike the unit path, addresses are split on commas
                                        // only, and duplicates between rows are kept.
                                        remindTo.Mails = mails.ToString().Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                                    }
                                    if (mobileIds.Length > 0)
                                    {
                                        commandFiltered.CommandText = Regs.SelectAll.Replace(sql, Util.TrimEnd("select " + mobileIds, "+','+"));
                                        StringBuilder mobiles = new StringBuilder();
                                        using (IDataReader reader2 = db.ExecuteReader(commandFiltered))
                                        {
                                            while (reader2.Read())
                                            {
                                                mobiles.Append(Util.AsText(reader2.GetValue(0)) + ",");
                                            }
                                        }
                                        remindTo.Mobiles = mobiles.ToString().Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                                    }

                                    // This second pass reads the dynamic (Query) recipient fields
                                    // row by row from commandAll. It fills sets, so repeated
                                    // values across rows collapse to one.
                                    if (correspond.Count > 0)
                                    {//用数据行中指定字段的内容作为收件人
                                        HashSet<string> unitNames = new HashSet<string>(), userNames = new HashSet<string>(),
                                            mailValues = new HashSet<string>(), mobileValues = new HashSet<string>();
                                        // The dynamic fields the filter needs are added to the
                                        // recipient fields without duplicates, so one
                                        // ProcessDynamicField call on commandAll covers both.
                                        List<Field> fields = new List<Field>(correspond.Keys);
                                        foreach (Field f in command.DynFields)
                                        {
                                            if (!fields.Contains(f)) fields.Add(f);
                                        }

                                        Data.ProcessDynamicField(commandAll, fields, command.DynFields.Count > 0, true);

                                        using (IDataReader reader2 = db.ExecuteReader(commandAll))
                                        {
                                            while (reader2.Read())
                                            {
                                                foreach (KeyValuePair<Field, SpecialText> pair in correspond)
                                                {
                                                    // The value is read from the column named after the
                                                    // field, and empty values are ignored.
                                                    string value = Util.AsText(reader2[pair.Key.FieldName]);
                                                    if (string.IsNullOrEmpty(value)) continue;
                                                    switch (pair.Value)
                                                    {
                                                        case SpecialText.EMail:
                                                            mailValues.Add(value);
                                                            break;
                                                        case SpecialText.MobilePhone:
                                                            mobileValues.Add(value);
                                                            break;
                                                        case SpecialText.UserName:
                                                            addItems(userNames, value);
                                                            break;
                                                        case SpecialText.UnitName:
                                                            addItems(unitNames, value);
                                                            break;
                                                    }
                                                }
                                            }
                                        }
                                        // User and unit names found in the rows are resolved
                                        // together through one Assigned executor; its result is
                                        // merged into users with the same overwrite-by-key rule as
                                        // above.
                                        if (unitNames.Count > 0 || userNames.Count > 0)
                                        {
                                            Executor unitExecutor = new Executor();
                                            unitExecutor.ExecutorMode = ExecutorMode.Assigned;
                                            unitExecutor.MemberOfUnit = UnitMemberType.Include;
                                            if (unitNames.Count > 0)
                                                unitExecutor.Units = Users.getUnitIds(unitNames);
                                            if (userNames.Count > 0)
                                            {
                                                unitExecutor.Users = new StringCollection();
                                                unitExecutor.Users.AddRange(userNames.ToArray());
                                            }
                                            var m = unitExecutor.getExerUsers(null);
                                            if (users == null)
                                                users = m;
                                            else
                                            {
                                                foreach (var kv in m)
                                                    users[kv.Key] = kv.Value;
                                            }
                                        }
                                        if (mailValues.Count > 0)
                                        {
                                            // Row-derived addresses come first, then any from the
                                            // SQL pass; the two sources are not de-duplicated
                                            // against each other.
                                            List<string> list = new List<string>(mailValues);
                                            if (remindTo.Mails != null)
                                                list.AddRange(remindTo.Mails);
                                            remindTo.Mails = list.ToArray();
                                        }
                                        if (mobileValues.Count > 0)
                                        {
                                            List<string> list = new List<string>(mobileValues);
                                            if (remindTo.Mobiles != null)
                                                list.AddRange(remindTo.Mobiles);
                                            remindTo.Mobiles = list.ToArray();
                                        }
                                    }
                                }
                                else//非手动收件人时的简单处理
                                    users = executor.getExerUsers(null);

                                remindTo.Users = users;
                                bool withCount;
                                // Data.CodeToValue can fill codes in the rule name from the newest
                                // record (maxId) and reports through withCount whether the count
                                // suffix applies. For example, with count 3 the name becomes name
                                // + "(3项)".
                                name = Data.CodeToValue(name, templet.ID, maxId, out withCount);
                                if (count > 1 && withCount) name += "(" + count + "项)";

                                int remindId = reader.GetInt32(0);
                                // By default the link opens the view page for this rule, with the
                                // escaped updateTime so it shows the same record set that was
                                // counted.
                                string webUrl = "view.aspx?remind=" + remindId +
                                    "&time=" + Uri.EscapeUriString(updateTime.ToString(Time.Default)),
                                    subject = name, title = "系统提醒", contentHtml = "", content = "", messageHtml = "", defaultMessage;
                                defaultMessage = name + "，请及时查看处理。";
                                // Column 4 (Way) is a NotifyWay flag set. The HTML bodies are
                                // built only when it includes Message or Email; otherwise they
                                // stay empty strings.
                                NotifyWay way = (NotifyWay)reader.GetInt16(4);
                                if ((way & (NotifyWay.Message | NotifyWay.Email | NotifyWay.Message)) > NotifyWay.None)
                                {
                                    // Detail is attached only when exactly one record matched and
                                    // the rule's WithData option is on.
                                    if (count == 1 && withData)
                                    {//只有一条数据时附加其内容
                                        var fields = Fields.getFields(templet.ID, false, true);
                                        // Keeps short, readable fields: it drops fields whose
                                        // display length is 255, file or photo fields, and Text
                                        // fields whose ContentLen is below 1 or above 255.
                                        // Non-text fields pass otherwise.
                                        fields.RemoveAll(f =>
                                        {
                                            if (Data.GetDisplayLength(f) == 255) return true;
                                            f = Fields.getRealField(f);
                                            if (f.IsFilePhoto) return true;
                                            if (f.DataType != DataType.Text) return false;
                                            if (f.ContentLen < 1) return true;
                                            return f.ContentLen > 255;
                                        });
                                        // Dynamic fields shown in the body and those used by the
                                        // filter are merged, so commandError is processed once for
                                        // both.
                                        List<Field> dynFields = fields.FindAll(f => f.IsDynamicType);
                                        foreach (var f in command.DynFields)
                                        {
                                            if (dynFields.Contains(f) == false)
                                            {
                                                dynFields.Add(f);
                                            }
                                        }
                                        if (dynFields.Count > 0)
                                        {
                                            Data.ProcessDynamicField(commandError, dynFields, command.DynFields.Count > 0, true);
                                        }
                                        // commandError was cloned before the count rewrite, so it
                                        // still selects full rows; only the first row is used.
                                        DataTable dt = Sys.db.ExecuteDataSet(commandError).Tables[0];
                                        if (dt.Rows.Count > 0)
                                        {
                                            DataRow dr = dt.Rows[0];
                                            title = name;
                                            foreach (Field fld in fields)
                                            {
                                                string value = Data.getValueString(fld, dr[fld.FieldName]);
                                                if (string.IsNullOrWhiteSpace(value)) continue;
                                                contentHtml += WebUtility.HtmlEncode(fld.Name) + "：" + WebUtility.HtmlEncode(value) + "<br />";
                                            }
                                            contentHtml = "<div style='border-bottom:1px #ddd solid;padding-bottom:3px'>" + contentHtml + "</div>";
                                            messageHtml = content = contentHtml;
                                            // With one record the link goes to that record's
                                            // detail page instead of the rule's view page.
                                            webUrl = "detail.aspx?tid=" + templet.ID + "&rid=" + dr["ID"];
                                        }
                                    }
                                    // Without attached detail the bodies are only the rule name
                                    // plus a link. contentHtml uses a toLoad onclick, content uses
                                    // the absolute URL from Comm.getFullUrl, and messageHtml a
                                    // relative link.
                                    if (string.IsNullOrEmpty(contentHtml))
                                    {
                                        // No comma is inserted before the link when the name
                                        // already ends in 。, ！ or ，.
                                        string at = Regex.IsMatch(name, "[。！，]$") ? "" : "，";
                                        string nameHtml = WebUtility.HtmlEncode(name);
                                        contentHtml = "<p>" + nameHtml + at + "<a href='#' onclick='return toLoad(\"" + webUrl + "\");'>点击查看</a></p>";
                                        content = "<p>" + nameHtml + at + "<a href='" + Comm.getFullUrl(webUrl) + "'>点击查看</a></p>";
                                        messageHtml = "<a href='" + webUrl + "'>点击查看</a>";
                                    }
                                    else//有附加内容
                                    {
                                        contentHtml += "<p><a href='#' onclick='return toLoad(\"" + webUrl + "\");'>点击查看</a></p>";
                                        content += "<p><a href='" + Comm.getFullUrl(webUrl) + "'>点击查看</a></p>";
                                        messageHtml += "<br /><a href='" + webUrl + "'>点击查看</a>";
                                    }
                                }

                                // Column 8 (Options) also says whether a chart or report snapshot
                                // of the filtered data goes into the message.
                                RemindOption option = Util.XmlDeserialize<RemindOption>(reader[8] as string);
                                if (option.Incident != Incident.None)
                                {
                                    string content2 = Data.getSnapshot(templet, filter, option.Incident, option.Incidented);
                                    if (!String.IsNullOrEmpty(content2))
                                    {
                                        // A data: URI is embedded as an image. Any other text is
                                        // shown as the chart or report failure message in a
                                        // highlighted box.
                                        if (content2.StartsWith("data:"))
                                        {
                                            content2 = "<div style=\"margin:0.5em 0\"><img src=\"" + content2 + "\" style=\"max-width:100%;height:auto\" /></div>";
                                        }
                                        else
                                        {
                                            content2 = "<div style=\"background:#f1f1f1;padding:8px;border-radius:4px;color:#ff5522\">" +
                                                (option.Incident == Incident.Chart ? "生成图表失败：" : "生成报表失败：") +
                                                content2 + "</div>";
                                        }
                                        // The snapshot is put at the front of each body, so it
                                        // appears above the text and link.
                                        contentHtml = contentHtml.Insert(0, content2);
                                        content = content.Insert(0, content2 + "<br />");
                                        messageHtml = messageHtml.Insert(0, content2);
                                    }
                                }

                                RemindContent message = new RemindContent(title, defaultMessage, contentHtml, content, messageHtml);
                                // Sends through the channels in way, with this rule's ID and the
                                // current identity's user name.
                                Reminds.Notify(way, remindTo, subject, message, remindId, Sys.Identity.UserName);

                                // Reached only when the whole rule succeeded; a rule that throws
                                // is logged below and left out of the LastCheck update.
                                remindIds += remindId + ",";
                            }
                            catch (Exception ex)
                            {
                                Users.SystemLog("执行提醒\"" + name + "\"出错：\r\n" + ex.Message);
                            }
                        }
                    }
                    // Runs once per template, after its reader is closed, and stamps every rule
                    // notified for it in one UPDATE.
                    if (remindIds.Length > 0)
                    {
                        db.ExecuteNonQuery(CommandType.Text, "update Remind set LastCheck = " + Time.getSqlTime(checkTime) +
                            ", RemindTimes = RemindTimes + 1 where ID in (" + remindIds.TrimEnd(',') + ")");
                        // Cleared so the next template's UPDATE does not repeat these IDs.
                        remindIds = "";
                    }
                }
            }
        }
    }
}
