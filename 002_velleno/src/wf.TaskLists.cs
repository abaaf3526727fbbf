/*
 * Builds paged lists of workflow tasks and flow instances for a user, plus a few helper queries
 * over the same tables. getTasks and getUserFlows use one pattern: build a count(*) command, run
 * it for the record total, then rewrite its select list to real columns, wrap it with
 * DbHelper.getCurPageSql for one page, and map each row by column ordinal.
 * buildGetUserFlowsCommand composes the WorkFlows filter from the caller's user scope, templet
 * manager rights and FlowFinder, and collects builder names into numbered @wfBuilder parameters
 * through builderParams. hasAuthorizedTask reuses that command as an existence probe.
 * getCurrentNodeNames joins the node names of a flow's open tasks.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Collections.Specialized;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Text;
using Microsoft.Practices.EnterpriseLibrary.Data;

using velleno.Model;

namespace velleno
{
    public static partial class wf
    {
        public static List<TaskInstance> getTasks(UserInfo user, bool isAdmin, string userNames, TaskFinder finder,
            TransType transType, int pageSize, int pageIndex, TransSort sort, out int pageCount, out int recCount)
        {
            pageCount = 0;
            recCount = 0;
            List<TaskInstance> tasks = new List<TaskInstance>();
            // The command starts with count(*) as its select list, so its WHERE clause gives the
            // total here and is reused for the page query after the select list is rewritten.
            DbCommand cmd = getTaskCommand(user, isAdmin, userNames, finder, transType, "count(*)");
            if (cmd == null)
            {
                return tasks;
            }
            Database db = Sys.db;
            // The scalar is cast straight to int, so the count query must return an int-typed
            // value.
            recCount = (int)db.ExecuteScalar(cmd);
            if (recCount == 0)
            {
                return tasks;
            }

            TaskInstance task;
            WorkFlow flow;
            DateTime endTime;
            switch (transType)
            {
                case TransType.Default: //状态不为空，表示已办任务
                    {
                        string orderByField;
                        switch (sort.SortField)
                        {
                            case TransSortField.SubjectKey:
                                orderByField = "a.Subject";
                                break;
                            case TransSortField.Sender:
                                orderByField = "a.Builder";
                                break;
                            case TransSortField.Receiver:
                                orderByField = "b.Handover";
                                break;
                            case TransSortField.EndTime:
                                orderByField = "b.EndTime";
                                break;
                            case TransSortField.FState:
                                orderByField = "a.State";
                                break;
                            default:
                                orderByField = "b.StartTime";
                                break;
                        }
                        // Alias a is the flow row and b is the task row. x counts this task's
                        // History rows in end states, y counts its rejected rows, and z sums
                        // Percent over its History rows not in end states. fs, et and ft are the
                        // flow's own state, end time and finish time. Rows are read below by
                        // ordinals 0 to 19, so the column order here must match those indexes.
                        string select = "select b.ID,b.FlowID,a.TempletID,a.FormID,a.Subject,b.NodeID,a.Flow," +
                            "b.StartTime,b.EndTime,b.Handover,a.Builder,b.ExersCount,b.State,b.FinishTime," +
                            "(select count(*) from History where TaskID = b.ID and State in (" + EndStates +
                            ")) as x,(select count(*) from History where TaskID = b.ID and State = " +
                            ((byte)NodeState.Rejected) + ") as y,(select sum([Percent]) from History where TaskID = b.ID " +
                            "and State not in (" + EndStates + ")) as z, a.State as fs, a.EndTime as et, a.FinishTime as ft";
                        // Regs.selectCount swaps the count(*) select in the command text for this
                        // column list. getCurPageSql then builds the SQL for pageIndex, sorted on
                        // orderByField with b.ID given as the key column, and sets pageCount.
                        string replace = Regs.selectCount.Replace(cmd.CommandText, select);
                        cmd.CommandText = DbHelper.getCurPageSql(replace, recCount, pageSize, pageIndex,
                            orderByField, "b.ID", sort.SortDirection, out pageCount);
                        using (IDataReader reader = db.ExecuteReader(cmd))
                        {
                            while (reader.Read())
                            {
                                task = new TaskInstance();
                                task.TaskID = reader.GetInt32(0);
                                task.FlowID = reader.GetInt32(1);
                                task.TempletID = reader.GetInt32(2);
                                task.FormID = reader.GetInt32(3);
                                task.FlowSubject = reader.GetString(4);
                                string nodeId = reader.GetString(5);
                                // Each row carries its flow definition as XML, so the definition
                                // is deserialized for every row and searched for the task's
                                // NodeID.
                                flow = Util.XmlDeserialize<WorkFlow>(reader.GetString(6));
                                task.Node = flow.FindNode(nodeId);
                                // A NodeID that starts with an underscore marks the task as a comm
                                // task.
                                task.IsCommTask = nodeId.StartsWith("_");
                                // A row whose node is no longer in the flow definition is skipped.
                                // The page can then hold fewer tasks than pageSize even though
                                // recCount still includes that row.
                                if (task.Node == null)
                                {
                                    continue;
                                }
                                task.StartTime = reader.GetDateTime(7);
                                endTime = reader.GetDateTime(8);
                                // An EndTime equal to Time.MaxTime means the task has no deadline,
                                // so EndTime is reported as null and the task is never overdue.
                                if (endTime == Time.MaxTime)
                                {
                                    task.EndTime = null;
                                    task.IsExceed = false;
                                }
                                else
                                {
                                    task.EndTime = endTime;
                                    // Column 13 may be DBNull, and then the current time is used
                                    // instead. For example, with EndTime 10:00 and no finish,
                                    // checking at 11:00 gives IsExceed true. A finish at 09:30
                                    // gives false.
                                    DateTime? finishTime = toDateTime(reader[13]);
                                    task.IsExceed = (finishTime.HasValue ? finishTime.Value : DateTime.Now) > endTime;
                                }
                                task.Handover = getIdentity(reader.GetString(9));
                                task.FlowCreator = reader.GetString(10);
                                task.ExerCount = reader.GetInt32(11);
                                task.State = (NodeState)reader.GetByte(12);
                                task.FinishTime = toDateTime(reader[13]);
                                task.Passed = reader.GetInt32(14);
                                task.Rejected = reader.GetInt32(15);
                                // Each passed History row counts as 100, and z adds the partial
                                // percentages of rows still open. For example, 2 passed rows with
                                // z = 50 give 250. When no open rows exist, z is DBNull and the
                                // result is 200.
                                object percent = reader[16];
                                if (percent == DBNull.Value)
                                {
                                    task.TotalPercent = task.Passed * 100;
                                }
                                else
                                {
                                    task.TotalPercent = Convert.ToInt32(percent) + task.Passed * 100;
                                }
                                task.FlowState = (FlowState)reader.GetByte(17);
                                DateTime? flowEndTime = toDateTime(reader[18]);
                                // A flow end time of Time.MaxTime is turned into null so that
                                // isFlowExceed treats the flow as having no deadline.
                                if (flowEndTime.HasValue && flowEndTime.Value == Time.MaxTime)
                                {
                                    flowEndTime = null;
                                }
                                DateTime? flowFinishTime = toDateTime(reader[19]);
                                task.FlowExceed = isFlowExceed(task.FlowState, flowEndTime, flowFinishTime);
                                tasks.Add(task);
                            }
                        }
                        // The list is reversed after reading, so callers receive rows in the
                        // opposite order to the one the paging SQL returned.
                        tasks.Reverse();
                        return tasks;
                    }

                // Same columns and mapping as Default, except for the sort map, the optional
                // c.Time column and the IsExceed rule.
                case TransType.ToDo: //状态为空，表示待办任务
                    {
                        string orderByField;
                        switch (sort.SortField)
                        {
                            case TransSortField.State:
                                orderByField = "b.State";
                                break;
                            case TransSortField.SubjectKey:
                                orderByField = "a.Subject";
                                break;
                            case TransSortField.Sender:
                                orderByField = "a.Builder";
                                break;
                            case TransSortField.Receiver:
                                orderByField = "b.Handover";
                                break;
                            case TransSortField.SendTime:
                            // the pending view's default: the last step was processed when this task arrived
                            case TransSortField.LastProcessed:
                                orderByField = "b.StartTime";
                                break;
                            case TransSortField.EndTime:
                                orderByField = "b.EndTime";
                                break;
                            case TransSortField.ReceiveTime:
                                // ReceiveTime sorts on the Time column of alias c, which only the
                                // command from getTaskCommand can supply.
                                orderByField = "c.[Time]";
                                break;
                            case TransSortField.FState:
                                orderByField = "a.State";
                                break;
                            default:
                                throw new Exception("意外的TaskSortField枚举值：" + sort.SortField.ToString());
                        }
                        // c.Time is appended only when sorting by ReceiveTime. It would sit at
                        // ordinal 20, which the mapping below never reads.
                        string select = "select b.ID,b.FlowID,a.TempletID,a.FormID,a.Subject,b.NodeID,a.Flow," +
                            "b.StartTime,b.EndTime,b.Handover,a.Builder,b.ExersCount,b.State,b.FinishTime," +
                            "(select count(*) from History where TaskID = b.ID and State in (" + EndStates +
                            ")) as x,(select count(*) from History where TaskID = b.ID and State = " +
                            ((byte)NodeState.Rejected) + ") as y,(select sum([Percent]) from History where TaskID = b.ID " +
                            "and State not in (" + EndStates + ")) as z, a.State as fs, a.EndTime as et, a.FinishTime as ft" + (sort.SortField == TransSortField.ReceiveTime ? ",c.Time" : "");
                        string replace = Regs.selectCount.Replace(cmd.CommandText, select);
                        cmd.CommandText = DbHelper.getCurPageSql(replace, recCount, pageSize, pageIndex,
                            orderByField, "b.ID", sort.SortDirection, out pageCount);
                        using (IDataReader reader = db.ExecuteReader(cmd))
                        {
                            while (reader.Read())
                            {
                                task = new TaskInstance();
                                task.TaskID = reader.GetInt32(0);
                                task.FlowID = reader.GetInt32(1);
                                task.TempletID = reader.GetInt32(2);
                                task.FormID = reader.GetInt32(3);
                                task.FlowSubject = reader.GetString(4);
                                string nodeId = reader.GetString(5);
                                flow = Util.XmlDeserialize<WorkFlow>(reader.GetString(6));
                                task.Node = flow.FindNode(nodeId);
                                task.IsCommTask = nodeId.StartsWith("_");
                                if (task.Node == null)
                                {
                                    continue;
                                }

                                task.StartTime = reader.GetDateTime(7);
                                endTime = reader.GetDateTime(8);
                                // Here EndTime stays null on Time.MaxTime, but IsExceed is still
                                // computed against the raw endTime. With MaxTime, any earlier
                                // finish time or current time gives false.
                                if (endTime != Time.MaxTime)
                                {
                                    task.EndTime = endTime;
                                }
                                task.Handover = getIdentity(reader.GetString(9));
                                task.FlowCreator = reader.GetString(10);
                                task.ExerCount = reader.GetInt32(11);
                                task.State = (NodeState)reader.GetByte(12);
                                task.FinishTime = toDateTime(reader[13]);
                                // A finished task compares its finish time with endTime. An
                                // unfinished one compares the current time.
                                if (task.FinishTime != null)
                                {
                                    task.IsExceed = task.FinishTime.Value > endTime;
                                }
                                else
                                {
                                    task.IsExceed = DateTime.Now > endTime;
                                }
                                task.Passed = reader.GetInt32(14);
                                task.Rejected = reader.GetInt32(15);
                                object percent = reader[16];
                                if (percent == DBNull.Value)
                                {
                                    task.TotalPercent = task.Passed * 100;
                                }
                                else
                                {
                                    task.TotalPercent = Convert.ToInt32(percent) + task.Passed * 100;
                                }
                                task.FlowState = (FlowState)reader.GetByte(17);
                                DateTime? flowEndTime = toDateTime(reader[18]);
                                if (flowEndTime.HasValue && flowEndTime.Value == Time.MaxTime)
                                {
                                    flowEndTime = null;
                                }
                                DateTime? flowFinishTime = toDateTime(reader[19]);
                                task.FlowExceed = isFlowExceed(task.FlowState, flowEndTime, flowFinishTime);
                                tasks.Add(task);
                            }
                        }
                        tasks.Reverse();
                        return tasks;
                    }

                default:
                    throw new Exception("尚未支持的事务状态类型：" + transType.ToString());
            }
        }

        /// <summary>
        /// Returns the boxed DateTime. DBNull or a value of any other type gives null.
        /// </summary>
        private static DateTime? toDateTime(object obj)
        {
            if (obj is DateTime)
            {
                return (DateTime)obj;
            }
            return null;
        }

        /// <summary>
        /// A running flow, or a flow with no deadline, never counts as exceeded. Otherwise the
        /// finish time, or else the current time, is compared with &gt;=. For example, end 09:00
        /// and finish 09:00 gives true. Still unfinished at 08:59 gives false.
        /// </summary>
        private static bool isFlowExceed(FlowState flowState, DateTime? flowEndTime, DateTime? flowFinishTime)
        {
            if (!flowEndTime.HasValue || flowState == FlowState.Running)
            {
                return false;
            }
            if (flowFinishTime.HasValue)
            {
                return flowFinishTime.Value >= flowEndTime.Value;
            }
            return DateTime.Now >= flowEndTime.Value;
        }

        /// <summary>
        /// Reports whether at least one WorkFlows row visible to the user under finder belongs to
        /// templetId and formId. The conditions are placed right after the WHERE keyword: index + 6
        /// steps over "where" and the space after it. The clause ends with "and", so it is joined
        /// to the first existing condition. Without a WHERE, it is appended as a new one.
        /// </summary>
        private static bool hasAuthorizedTask(UserInfo user, bool isAdmin, string userNames, FlowFinder finder, int templetId, int formId)
        {
            DbCommand cmd = buildGetUserFlowsCommand(user, isAdmin, userNames, finder);
            if (cmd == null)
            {
                return false;
            }
            string text = cmd.CommandText;
            int index = DbHelper.getSqlKeywordIndex(text, "where");
            if (index > 0)
            {
                text = text.Insert(index + 6, "TempletID = " + templetId.ToString() + " and FormID = " + formId.ToString() + " and ");
            }
            else
            {
                text += " where TempletID = " + templetId.ToString() + " and FormID = " + formId.ToString();
            }
            // "select top 1 1" turns the count into an existence test. ExecuteScalar yields null
            // when no row matches, and that null is what Util.NotNull receives.
            cmd.CommandText = Regs.selectCount.Replace(text, "select top 1 1");
            return Util.NotNull(Sys.db.ExecuteScalar(cmd));
        }

        /// <summary>
        /// Builds "select count(*) from WorkFlows ... where" with a scope chosen by userNames.
        /// Empty means only flows built by the user. "All" means flows the user may see. Anything
        /// else is a list of builder names. Returns null when the scope can match nothing, and both
        /// callers turn that into an empty result. Builder names are always sent as parameters,
        /// never inlined into the SQL.
        /// </summary>
        private static DbCommand buildGetUserFlowsCommand(UserInfo user, bool isAdmin, string userNames, FlowFinder finder)
        {
            string sql;
            string allowedTypeIDs = "";
            List<string> builderValues = new List<string>();
            // The command is created first with placeholder text so parameters can be attached at
            // the end. When finder.Filter is set, it is replaced by the form filter's command, so
            // any parameters that command already carries go along with the final query.
            DbCommand cmd = Sys.db.GetSqlStringCommand("null");
            if (String.IsNullOrEmpty(userNames))
            {
                sql = "Builder = " + builderParams(builderValues, new string[] { user.UserName });
            }
            else
            {
                // arr is used only in the named-users branch. It is split on Comm.SplitChrs with
                // empty entries dropped, so "a,,b" gives two names.
                string[] arr = userNames.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                if (userNames.Equals("All", StringComparison.OrdinalIgnoreCase))
                {
                    // Admins, or setups with the Unit bit (64) of AllowEmptyUser set, see every flow
                    // that has a builder.
                    if (isAdmin || (Colleague.Unit & Sys.WorkFlow.AllowEmptyUser) > 0)
                    {
                        sql = "Builder is not null";
                    }
                    else
                    {
                        // For a user who is not an admin, each of the user's identities is
                        // expanded through getExerUsers with a Sender relation and the configured
                        // AllowEmptyUser scope. The resulting user-name dictionaries are merged,
                        // so a name reached through several identities appears once.
                        Executor ctx = new Executor
                        {
                            RelatedUser = RelatedUser.Sender,
                            RelatedColleague = Sys.WorkFlow.AllowEmptyUser,
                        };
                        NodeContext context = new NodeContext();
                        Dictionary<string, int> builders = null;     //由于Identity子句之间可能存在交叉，所以需考虑去掉重复部分
                        foreach (Identity idt in user.Identities)
                        {
                            context.Handover = idt;
                            Dictionary<string, int> r = getExerUsers(ctx, context);
                            if (builders == null)
                            {
                                builders = r;
                            }
                            else
                            {
                                foreach (KeyValuePair<string, int> pair in r)
                                {
                                    builders[pair.Key] = pair.Value;
                                }
                            }
                        }

                        //判断是否为管理员，以便查询所有流程任务。
                        foreach (Templet templet in Templets.getTempletWithFlow())
                        {
                            // Templets with flows that an admin, or a user with Manager main
                            // power, may see in full are gathered into a comma-terminated ID list.
                            // For example, "3,7," is later trimmed to "3,7".
                            if (isAdmin || Power.getTempletPower(templet.ID).MainPower == OperatePower.Manager)
                            {
                                allowedTypeIDs += templet.ID + ",";
                            }
                        }
                        // The scope becomes managed templets OR the collected builders. With
                        // neither, null is returned so the caller skips the query.
                        if (allowedTypeIDs.Length > 0)
                        {
                            if (builders.Count == 0)
                            {
                                sql = "TempletID in (" + allowedTypeIDs.TrimEnd(',') + ")";
                            }
                            else
                            {
                                sql = "(TempletID in (" + allowedTypeIDs.TrimEnd(',') + ") or Builder in (" +
                                  builderParams(builderValues, builders.Keys) + "))";
                            }
                        }
                        else
                        {
                            if (builders.Count == 0)
                            {
                                return null;
                            }
                            sql = "Builder in (" + builderParams(builderValues, builders.Keys) + ")";
                        }
                    }
                }
                else
                {
                    // Names that do not resolve to a user (ID <= 0) are dropped. arrUserNames
                    // keeps every resolved name, and viewableUserNames keeps only those whose
                    // tasks Power.TaskViewable lets this user see.
                    StringCollection viewableUserNames = new StringCollection();
                    StringCollection arrUserNames = new StringCollection();
                    foreach (string exerName in arr)
                    {
                        //由输入userName不一定存在系统，这样根据系统是否存在不存在而进行分类操作
                        UserInfo builder = Users.getUserInfo(exerName, true);
                        if (builder.ID <= 0)
                        {
                            continue;
                        }
                        arrUserNames.Add(builder.UserName);
                        if (Power.TaskViewable(user, isAdmin, builder))
                        {
                            viewableUserNames.Add(builder.UserName);
                        }
                    }

                    //判断是否为管理员，以便查询所有流程任务。
                    foreach (Templet templet in Templets.getTempletWithFlow())
                    {
                        if (isAdmin || Power.getTempletPower(templet.ID).MainPower == OperatePower.Manager)
                        {
                            allowedTypeIDs += templet.ID + ",";
                        }
                    }
                    // With managed templets, the scope is the named builders' flows inside those
                    // templets, or any flow of a viewable builder. If no name resolved,
                    // builderParams returns '' for the list. Without managed templets, only
                    // viewable builders count, and none gives null.
                    if (allowedTypeIDs.Length > 0)
                    {
                        if (viewableUserNames.Count == 0)
                        {
                            sql = "TempletID in (" + allowedTypeIDs.TrimEnd(',') + ") and Builder in (" +
                                builderParams(builderValues, arrUserNames) + ")";
                        }
                        else
                        {
                            sql = "(TempletID in (" + allowedTypeIDs.TrimEnd(',') + ") and Builder in (" +
                                builderParams(builderValues, arrUserNames) + ") or Builder in (" + builderParams(builderValues, viewableUserNames) + "))";
                        }
                    }
                    else
                    {
                        if (viewableUserNames.Count == 0)
                        {
                            return null;
                        }
                        sql = "Builder in (" + builderParams(builderValues, viewableUserNames) + ")";
                    }
                }
            }

            // Finder conditions are appended with "and". Every branch above that contains an "or"
            // wraps it in parentheses, so these conditions apply to the whole scope.
            if (finder != null)
            {
                if (finder.TempletID.HasValue)
                {
                    int templetId = finder.TempletID.Value;
                    sql += " and TempletID = " + templetId;
                    // Data.getCommand builds the form query for this templet and filter, and its
                    // DbCommand becomes cmd. Replacing the first "*" with ID turns it into a
                    // subquery of form IDs. For example, "select * from T where ..." becomes
                    // "select ID from T where ...".
                    if (finder.Filter != null)     //无需判断返回值，若表单与流程未关联上一切正常，若相关会由下一句失败
                    {
                        Templet templet = Templets.getTempletById(templetId);
                        Command syscmd = Data.getCommand(templet, null, finder.Filter, true, false, null, null);
                        cmd = syscmd.DbCommand;
                        Data.ProcessDynamicField(cmd, syscmd.DynFields, syscmd.DynFields.Count > 0, true);
                        sql = sql + " and FormID in (" + new Regex(@"\*").Replace(cmd.CommandText, "ID", 1) + ")";
                    }
                }
                if (finder.State.HasValue)
                {
                    // The flow state is compared by its byte value.
                    sql += " and State = " + ((byte)finder.State.Value);
                }
                if (finder.IsExceed.HasValue)
                {
                    if (finder.IsExceed.Value)
                    {
                        // Finished flows compare FinishTime with EndTime. All other states
                        // compare the current time, which is written into the SQL as a literal.
                        sql += " and (" +
                            "(State = " + ((byte)FlowState.Finished) + " and FinishTime > EndTime) " +
                            "or (State <> " + ((byte)FlowState.Finished) + " and " + Time.getSqlTime(DateTime.Now) + " > EndTime))";
                    }
                    else
                    {
                        // Both filters use strict comparisons, so a flow finished exactly at its
                        // EndTime matches neither the exceeded nor the not-exceeded filter.
                        sql += " and (" +
                            "(State = " + ((byte)FlowState.Finished) + " and FinishTime < EndTime) " +
                            "or (State <> " + ((byte)FlowState.Finished) + " and " + Time.getSqlTime(DateTime.Now) + " < EndTime))";
                    }
                }
                if (!String.IsNullOrEmpty(finder.SubjectKey))
                {
                    // The key goes through Util.filterForLikeSQL and is wrapped in % for a
                    // contains match on Subject.
                    sql += " and Subject like '%" + Util.filterForLikeSQL(finder.SubjectKey) + "%'";
                }
                if (finder.TimeCondition != null)
                {
                    // TimeCondition's ToString supplies the column name, and BETWEEN includes both
                    // StartTime and EndTime.
                    sql += " and " + finder.TimeCondition.ToString() + " between " + Time.getSqlTime(finder.StartTime) + " and " + Time.getSqlTime(finder.EndTime);
                }
            }
            // The count(*) prefix written here is the text that Regs.selectCount and the anchored
            // regex in getUserFlows later replace.
            cmd.CommandText = "select count(*) from WorkFlows" + Comm.Nolock + " where " + sql;
            // Parameters are added in the same order builderParams numbered them, so @wfBuilderN
            // is bound to builderValues[N].
            for (int i = 0; i < builderValues.Count; i++)
            {
                Sys.db.AddInParameter(cmd, "@wfBuilder" + i, DbType.String, builderValues[i]);
            }
            return cmd;
        }

        private static string builderParams(List<string> values, System.Collections.IEnumerable names)
        {
            StringBuilder sb = new StringBuilder();
            foreach (string name in names)
            {
                if (sb.Length > 0)
                {
                    sb.Append(',');
                }
                sb.Append("@wfBuilder").Append(values.Count);
                values.Add(name);
            }
            return sb.Length > 0 ? sb.ToString() : "''";
        }

        /// <summary>
        /// Returns one page of flow instances within the scope from buildGetUserFlowsCommand. A
        /// null command or a zero count returns an empty list with both outputs at 0.
        /// </summary>
        public static List<FlowInstance> getUserFlows(UserInfo user, bool isAdmin, string users, FlowFinder finder,
            int pageSize, int pageIndex, TransSort sort, out int pageCount, out int recCount)
        {
            pageCount = 0;
            recCount = 0;
            List<FlowInstance> flows = new List<FlowInstance>();
            //流程全部列表
            DbCommand cmd = buildGetUserFlowsCommand(user, isAdmin, users, finder);
            if (cmd == null)
            {
                return flows;
            }
            Database db = Sys.db;
            recCount = (int)db.ExecuteScalar(cmd);
            if (recCount == 0)
            {
                return flows;
            }

            FlowInstance flow;

            string orderByField;
            // ReceiveTime sorts flows on FinishTime. Fields not listed, including Sender and
            // Receiver, fall back to BuildTime.
            switch (sort.SortField)
            {
                case TransSortField.State:
                    orderByField = "State";
                    break;
                case TransSortField.SubjectKey:
                    orderByField = "Subject";
                    break;
                case TransSortField.SendTime:
                    orderByField = "StartTime";
                    break;
                case TransSortField.EndTime:
                    orderByField = "EndTime";
                    break;
                case TransSortField.ReceiveTime:
                    orderByField = "FinishTime";
                    break;
                default:
                    orderByField = "BuildTime";
                    break;
            }
            // The case-insensitive regex, anchored at the start, replaces only the leading
            // count(*) with the eleven columns read by ordinals 0 to 10 below.
            string replace = new Regex(@"^select\s+count\(\*\)", RegexOptions.IgnoreCase).Replace(cmd.CommandText,
                "select ID, TempletID, FormID, Subject, State, StartTime, EndTime, FinishTime, BuildTime, Flow, Starter");
            cmd.CommandText = DbHelper.getCurPageSql(replace, recCount, pageSize, pageIndex,
                orderByField, "ID", sort.SortDirection, out pageCount);
            using (IDataReader reader = db.ExecuteReader(cmd))
            {
                while (reader.Read())
                {
                    flow = new FlowInstance
                    {
                        ID = reader.GetInt32(0),
                        TempletID = reader.GetInt32(1),
                        FormID = reader.GetInt32(2),
                        Subject = reader[3] as string,
                        State = (FlowState)reader.GetByte(4),
                        BuildTime = reader.GetDateTime(8),
                        FlowDefine = Util.XmlDeserialize<WorkFlow>(reader.GetString(9)),
                        Creator = getIdentity(reader.GetString(10))
                    };

                    // StartTime is filled only for flows that are not running. A running flow
                    // leaves it unset even when the column has a value.
                    if (flow.State != FlowState.Running)
                    {
                        object start = reader[5];
                        if (start is DateTime)
                        {
                            flow.StartTime = (DateTime)start;
                        }
                    }

                    object end = reader[6];
                    if (end is DateTime)
                    {
                        flow.EndTime = (DateTime)end;
                        // Time.MaxTime stands for no end time and is reported as null.
                        if (flow.EndTime == Time.MaxTime)
                        {
                            flow.EndTime = null;
                        }
                    }

                    object finish = reader[7];
                    if (finish is DateTime)
                    {
                        flow.FinishTime = (DateTime)finish;
                    }

                    flows.Add(flow);
                }
            }
            // Reversed after reading, as in getTasks.
            flows.Reverse();
            return flows;
        }

        /// <summary>
        /// Returns the node names of the flow's tasks in Processing or Waiting state, joined with
        /// "、". For example, two open tasks give "A、B", and none gives an empty string.
        /// </summary>
        public static string getCurrentNodeNames(int flowid)
        {
            StringBuilder flowname = new StringBuilder();
            string sqlCon = ((int)NodeState.Processing).ToString()+","+((int)NodeState.Waiting);
            string sql = "select NodeName from Tasks where FlowID = " + flowid.ToString() + " and State in  (" + sqlCon + ")";
            // The flow ID is an int and is concatenated into the SQL text. The reader is disposed
            // in the finally block even if reading throws.
            IDataReader dr = Sys.db.ExecuteReader(CommandType.Text, sql);
            try
            {
                while (dr.Read())
                {
                    flowname.Append(dr.GetString(0)+"、");
                }
            }
            finally
            {
                if (dr!= null)
                    dr.Dispose();
            }
            // TrimEnd removes the separator added after the last name.
            return flowname.ToString().TrimEnd('、');
        }
    }
}
