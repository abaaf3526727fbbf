/*
 * Builds a SQL command that lists workflow tasks for one or more executors, either tasks still
 * waiting for them (Pending) or tasks they have finished (Finished). The executor text is split
 * into names and resolved to user IDs or user names, and visibility is narrowed either by the
 * viewer's colleague scope (for "All") or per user through Power.TaskViewable. Optional TaskFinder
 * conditions are then appended as further where clauses. When a templet form filter is used, the
 * command from Data.getCommand is reused and only its text is replaced, so whatever it carries
 * stays on the returned command. A null return means no visible executor is left and the caller
 * gets no rows.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Text;
using System.Text.RegularExpressions;
using velleno.Model;

namespace velleno
{
    public static partial class wf
    {
        /// <summary>
        /// Returns a command whose select list is the caller's column text, inserted as given.
        /// Returns null when the executors resolve to nobody, and throws for a TransType it does
        /// not handle.
        /// </summary>
        private static DbCommand getTaskCommand(UserInfo user, bool bOA, string sExer, TaskFinder filter, TransType transType, string column)
        {
            string sRtVals = "";
            StringBuilder stringBuilder;
            string[] sExers;
            UserInfo userInfo;
            // An empty executor means the current user. The split drops empty entries, so
            // "tom,,ann" gives two names.
            if (string.IsNullOrEmpty(sExer)) sExer = user.UserName;
            sExers = sExer.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
            // Placeholder command: its text is always overwritten before it is returned, and it
            // may be swapped for the templet filter command.
            DbCommand dbCommand = Sys.db.GetSqlStringCommand("null");

            if (transType == TransType.Pending || transType == TransType.Pending)
            {
                string sUserIDs = null;
                // "All" is matched case-insensitively. If bOA is set or the configured scope
                // includes Colleague.All, no executor clause is added, so every executor's pending
                // tasks match.
                if (sExer.Equals("All", StringComparison.OrdinalIgnoreCase))
                {
                    if (!(bOA || (Sys.WorkFlow.ViewableUsers & Colleague.All) > 0))
                    {
                        // Otherwise each identity of the viewer is used as the handover of a
                        // SpecifiedUser executor limited to the configured colleague scope, which
                        // yields the users that identity may see.
                        var execV = new Executor { RelatedUser = RelatedUser.SpecifiedUser, RelatedColleague = Sys.WorkFlow.ViewableUsers };
                        var nodeParams = new NodeContext();
                        Dictionary<string, int> exclu = null;
                        // Results are merged by key, so a user reached through several identities
                        // is kept once, with the last identity's value.
                        foreach (Identity item in user.Identities)
                        {
                            nodeParams.Handover = item;
                            var exerUsers = getExerUsers(execV, nodeParams);
                            if (exclu == null) exclu = exerUsers;
                            else foreach (var kv in exerUsers) exclu[kv.Key] = kv.Value;
                        }
                        // No identities or no visible users means an empty result, signalled by
                        // null.
                        if (exclu == null || exclu.Count == 0) return null;
                        sUserIDs = Util.IntsToString(exclu.Values, ",", false);
                    }
                }
                else if (sExers.Length > 1)
                {
                    string sIDs = "";
                    // Each name is resolved, and users with no valid ID or whom the viewer may not
                    // see are skipped. For example, "tom,ann" where only ann is visible with ID 7
                    // gives "7".
                    for (int r = 0; r < sExers.Length; r++)
                    {
                        userInfo = Users.getUserInfo(sExers[r], true);
                        if (userInfo.ID > 0 && Power.TaskViewable(user, bOA, userInfo))
                            sIDs += userInfo.ID.ToString() + ",";
                    }
                    if (sIDs.Length == 0) return null;
                    sUserIDs = sIDs.TrimEnd(',');
                }
                else
                {
                    // A single executor only has to resolve to an ID of 1 or more.
                    userInfo = Users.getUserInfo(sExer, true);
                    if (userInfo.ID < 1) return null;
                    // Exers holds IDs wrapped in pipes, so '%|5|%' matches ID 5 but not 15. The
                    // not exists clause drops tasks where this user already has a History row in
                    // any state other than Received. Quotes in the name are doubled for the SQL
                    // literal.
                    sRtVals = "b.Exers like '%|" + userInfo.ID.ToString() + "|%' and not exists (select ID from History where TaskID = b.ID and Exer = '" + userInfo.UserName.Replace("'", "''") + "' and State <> " + ((byte)NodeState.Received).ToString() + ")";
                }
                // The multi-user form correlates each listed UserExInfo row with the task. Access
                // needs cstr to turn the ID into text, while other databases cast to varchar(10).
                if (sUserIDs != null)
                    sRtVals = "exists (select ID from UserExInfo u where ID in (" + sUserIDs
                        + ") and b.Exers like '%|'+ " + (Sys.IsAccess ? "cstr(ID)" : "cast(ID as varchar(10))")
                        + " + '|%' and not exists (select ID from History where TaskID = b.ID and Exer = u.UserName and State <> "
                        + ((byte)NodeState.Received).ToString() + "))";

                stringBuilder = new StringBuilder("b.State in (" + IngStates + ") and a.State in (" + TodoFlowStates + ")");
                if (sRtVals != "") stringBuilder.Append(" and " + sRtVals);
                if (filter != null)
                {
                    if (filter.TempletID != null)
                    {
                        int templetID = filter.TempletID.Value;
                        stringBuilder.Append(" and a.TempletID = " + templetID.ToString());
                        if (filter.Filter != null)
                        {
                            // Builds the templet's own form query from the filter. Only the first
                            // "*" is replaced, so "select * from F where ..." becomes "select ID
                            // from F where ..." and serves as the FormID subquery.
                            var command = Data.getCommand(Templets.getTempletById(templetID), null, filter.Filter, true, false, null, null);
                            dbCommand = command.DbCommand;
                            Data.ProcessDynamicField(dbCommand, command.DynFields, command.DynFields.Count > 0, true);
                            stringBuilder.Append(" and a.FormID in (" + new Regex(@"\*").Replace(dbCommand.CommandText, "ID", 1) + ")");
                        }
                    }
                    // IsExceed true keeps overdue tasks (now later than EndTime), and false keeps
                    // tasks not yet due.
                    if (filter.IsExceed != null) stringBuilder.Append(" and " + Time.getSqlTime(DateTime.Now) + (filter.IsExceed.Value ? " > " : " < ") + "b.EndTime");
                    // The key is matched against the subject and the node name joined by a
                    // full-width bar, after escaping by filterForLikeSQL.
                    if (!string.IsNullOrEmpty(filter.SubjectKey)) stringBuilder.Append(" and (a.Subject + '｜' + b.NodeName) like '%" + Util.filterForLikeSQL(filter.SubjectKey) + "%'");
                    // The TimeCondition enum name is used directly as a column of b. For example,
                    // a value named EndTime gives "b.EndTime between start and end".
                    if (filter.TimeCondition != null) stringBuilder.Append(" and b." + filter.TimeCondition.Value.ToString() + " between " + Time.getSqlTime(filter.StartTime) + " and " + Time.getSqlTime(filter.EndTime));
                    if (filter.UserCondition != null && !string.IsNullOrEmpty(filter.Users))
                    {
                        string[] users = filter.Users.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                        // The user condition accepts one to three names, and any other count
                        // throws.
                        if (users.Length == 0 || users.Length > 3) throw new Exception("查找条件中指定的用户应不少于一个，不多于三个！");
                        stringBuilder.Append(" and (");
                        switch (filter.UserCondition.Value)
                        {
                            case WorkFlowUser.Creator:
                                stringBuilder.Append("a.Builder in (" + Users.MakeNamesInSql(users) + ")");
                                break;
                            case WorkFlowUser.Handover:
                                for (int r = 0; r < users.Length; r++)
                                {
                                    if (r > 0) stringBuilder.Append(" or ");
                                    // Handover text begins with the user name followed by a pipe,
                                    // so this is a prefix match.
                                    stringBuilder.Append("b.Handover like '" + Util.filterForLikeSQL(Users.getUserName(users[r])) + "|%'");
                                }
                                break;
                            case WorkFlowUser.FlowParticipant:
                                // Matches through the exists clause, or when the flow's builder is
                                // one of the names.
                                stringBuilder.Append("exists (select ID from Tasks where FlowID = a.ID and (");
                                for (int r = 0; r < users.Length; r++)
                                {
                                    if (r > 0) stringBuilder.Append(" or ");
                                    stringBuilder.Append("b.Exers like '%|" + Users.getUserID(users[r]).ToString() + "|%'");
                                }
                                stringBuilder.Append(")) or a.Builder in (" + Users.MakeNamesInSql(users) + ")");
                                break;
                            case WorkFlowUser.TaskParticipant:
                                stringBuilder.Append("exists (select ID from Tasks where FlowID = a.ID and (");
                                for (int r = 0; r < users.Length; r++)
                                {
                                    if (r > 0) stringBuilder.Append(" or ");
                                    stringBuilder.Append("b.Exers like '%|" + Users.getUserID(users[r]).ToString() + "|%'");
                                }
                                stringBuilder.Append("))");
                                break;
                            default:
                                // Any WorkFlowUser value without a case throws instead of
                                // producing an unfiltered query.
                                throw new Exception("意外的WorkFlowUser枚举值：" + filter.UserCondition.Value.ToString());
                        }
                        stringBuilder.Append(")");
                    }
                }
                // Tasks and flows are joined on FlowID, and Comm.Nolock is appended after each
                // table name.
                dbCommand.CommandText = "select " + column + " from Tasks as b" + Comm.Nolock + ", WorkFlows as a" + Comm.Nolock + " where b.FlowID = a.ID and " + stringBuilder.ToString();
                return dbCommand;
            }
            else if (transType == TransType.Finished)
            {
                // Finished tasks are found through History rows (cc) joined to their task (bb) and
                // flow (aa). This builds the inner query, which the outer query later reduces.
                stringBuilder = new StringBuilder("cc.TaskID = bb.ID and bb.FlowID = aa.ID");
                if (sExer.Equals("All", StringComparison.OrdinalIgnoreCase))
                {
                    // The visibility gathering matches the pending branch, but here executors are
                    // matched by user name through UserExInfo. The EndStates condition is added
                    // only inside each restricted case.
                    if (!(bOA || (Sys.WorkFlow.ViewableUsers & Colleague.All) > 0))
                    {
                        var execV = new Executor { RelatedUser = RelatedUser.SpecifiedUser, RelatedColleague = Sys.WorkFlow.ViewableUsers };
                        var nodeParams = new NodeContext();
                        Dictionary<string, int> exclu = null;
                        foreach (Identity item in user.Identities)
                        {
                            nodeParams.Handover = item;
                            var exerUsers = getExerUsers(execV, nodeParams);
                            if (exclu == null) exclu = exerUsers;
                            else foreach (var kv in exerUsers) exclu[kv.Key] = kv.Value;
                        }
                        if (exclu == null || exclu.Count == 0) return null;
                        stringBuilder.Append(" and cc.Exer in (select UserName from UserExInfo where ID in (" + Util.IntsToString(exclu.Values, ",", false) + ")) and cc.State in (" + EndStates + ")");
                    }
                }
                else if (sExers.Length > 1)
                {
                    // Visible names are collected as quoted SQL literals with quotes doubled. An
                    // empty list returns null.
                    for (int r = 0; r < sExers.Length; r++)
                    {
                        userInfo = Users.getUserInfo(sExers[r], true);
                        if (userInfo.ID > 0 && Power.TaskViewable(user, bOA, userInfo))
                            sRtVals += "'" + userInfo.UserName.Replace("'", "''") + "',";
                    }
                    if (sRtVals.Length == 0) return null;
                    stringBuilder.Append(" and cc.Exer in (" + sRtVals.TrimEnd(',') + ") and cc.State in (" + EndStates + ")");
                }
                else
                {
                    userInfo = Users.getUserInfo(sExer, true);
                    if (userInfo.ID < 1) return null;
                    stringBuilder.Append(" and cc.Exer = '" + userInfo.UserName.Replace("'", "''") + "' and cc.State in (" + EndStates + ")");
                }

                if (filter != null)
                {
                    if (filter.TempletID != null)
                    {
                        int templetID = filter.TempletID.Value;
                        stringBuilder.Append(" and aa.TempletID = " + templetID.ToString());
                        if (filter.Filter != null)
                        {
                            var command = Data.getCommand(Templets.getTempletById(templetID), null, filter.Filter, true, false, null, null);
                            dbCommand = command.DbCommand;
                            Data.ProcessDynamicField(dbCommand, command.DynFields, command.DynFields.Count > 0, true);
                            stringBuilder.Append(" and aa.FormID in (" + new Regex(@"\*").Replace(dbCommand.CommandText, "ID", 1) + ")");
                        }
                    }
                    if (filter.IsExceed != null)
                    {
                        string sCompare = filter.IsExceed.Value ? " > " : " < ";
                        // For ended tasks, lateness compares FinishTime with EndTime. For tasks
                        // still open, it compares the current time with EndTime.
                        stringBuilder.Append(" and ((bb.State in (" + EndStates + ") and bb.FinishTime" + sCompare + "bb.EndTime) or (bb.State not in (" + EndStates + ") and " + Time.getSqlTime(DateTime.Now) + sCompare + "bb.EndTime))");
                    }
                    if (filter.State != null)
                    {
                        // Received stands for every in-progress state. Any other state is matched
                        // exactly by its byte value.
                        if (filter.State.Value == NodeState.Received)
                            stringBuilder.Append(" and bb.State in (" + IngStates + ")");
                        else
                            stringBuilder.Append(" and bb.State = " + ((byte)filter.State.Value).ToString());
                    }
                    if (!string.IsNullOrEmpty(filter.SubjectKey)) stringBuilder.Append(" and (aa.Subject + '｜' + bb.NodeName) like '%" + Util.filterForLikeSQL(filter.SubjectKey) + "%'");
                    if (filter.TimeCondition != null) stringBuilder.Append(" and bb." + filter.TimeCondition.Value.ToString() + " between " + Time.getSqlTime(filter.StartTime) + " and " + Time.getSqlTime(filter.EndTime));
                    if (filter.UserCondition != null && !string.IsNullOrEmpty(filter.Users))
                    {
                        // sExers is reused here, since the executor list is no longer needed after
                        // the clauses above.
                        sExers = filter.Users.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                        if (sExers.Length == 0 || sExers.Length > 3) throw new Exception("查找条件中指定的用户应不少于一个，不多于三个！");
                        stringBuilder.Append(" and (");
                        switch (filter.UserCondition.Value)
                        {
                            case WorkFlowUser.Creator:
                                stringBuilder.Append("aa.Builder in (" + Users.MakeNamesInSql(sExers) + ")");
                                break;
                            case WorkFlowUser.Handover:
                                for (int r = 0; r < sExers.Length; r++)
                                {
                                    if (r > 0) stringBuilder.Append(" or ");
                                    stringBuilder.Append("bb.Handover like '" + Util.filterForLikeSQL(Users.getUserName(sExers[r])) + "|%'");
                                }
                                break;
                            case WorkFlowUser.FlowParticipant:
                                stringBuilder.Append("exists (select ID from Tasks where FlowID = aa.ID and (");
                                for (int r = 0; r < sExers.Length; r++)
                                {
                                    if (r > 0) stringBuilder.Append(" or ");
                                    stringBuilder.Append("bb.Exers like '%|" + Users.getUserID(sExers[r]).ToString() + "|%'");
                                }
                                stringBuilder.Append(")) or aa.Builder in (" + Users.MakeNamesInSql(sExers) + ")");
                                break;
                            case WorkFlowUser.TaskParticipant:
                                stringBuilder.Append("exists (select ID from Tasks where FlowID = aa.ID and (");
                                for (int r = 0; r < sExers.Length; r++)
                                {
                                    if (r > 0) stringBuilder.Append(" or ");
                                    stringBuilder.Append("bb.Exers like '%|" + Users.getUserID(sExers[r]).ToString() + "|%'");
                                }
                                stringBuilder.Append("))");
                                break;
                            default:
                                throw new Exception("意外的WorkFlowUser枚举值：" + filter.UserCondition.Value.ToString());
                        }
                        stringBuilder.Append(")");
                    }
                }
                // For each flow, the inner query keeps the History row with the highest ID among
                // the matches. This makes each flow appear once, and the outer query joins that
                // row to its task and flow.
                sRtVals = "c.TaskID = b.ID and b.FlowID = a.ID and c.ID in (select max(cc.ID) from History cc, WorkFlows aa, Tasks bb where " + stringBuilder.ToString() + " group by cc.FlowID)";
                dbCommand.CommandText = "select " + column + " from History c" + Comm.Nolock + ", WorkFlows a" + Comm.Nolock + ", Tasks b" + Comm.Nolock + " where " + sRtVals;
                return dbCommand;
            }
            // Only Pending and Finished are handled, and any other TransType ends here.
            throw new Exception("意外的 TransType 枚举值：" + transType.ToString());
        }
    }
}
