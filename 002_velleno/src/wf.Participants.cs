/*
 * Answers participation and progress questions for workflow instances by querying the Tasks,
 * WorkFlows and History tables, with string values passed through EscapeSql before being
 * concatenated into SQL text. Membership tests look for a user ID inside the pipe-delimited Exers
 * column with LIKE '%|id|%', and for a user name at the start of Handover with 'name|%'. The
 * getPartin overloads keep up to 24 template ID/name pairs in session state, valid only while
 * their timestamp is later than Time.LastTaskChanged. TaskPassable and getProcessedState run the
 * same counting query over ExersCount and History to decide how a multi-executor node resolves,
 * and getNextSteps uses Transferable and ShouldSkip to find the next nodes. getTaskIdentites
 * filters the user's identities through the nested gn class, whose xp method serves as the FindAll
 * predicate.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.Web;
using velleno.Model;

namespace velleno
{
    public static partial class wf
    {
        /// <summary>
        /// Doubles each single quote so the value can sit inside a '...' SQL literal, e.g. O'Neil
        /// becomes O''Neil; null is returned unchanged.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Returns the tasks created from node nodeId in this flow, matched on PrevNodeID, and
        /// counts each task's History rows in EndStates.
        /// </summary>
        public static List<Task> getTasks(int flowid, string nodeId)
        {
            var tasks = new List<Task>();
            Task task;
            string s;

            // The ordinal reads below depend on this column order; the correlated subquery becomes
            // column 10, counted per task ID.
            var sql = "select ID,NodeID,NodeName,State,ExersCount,StartTime,EndTime,FinishTime,Handover,Executor,"
                + "(select count(*) from History where TaskID = b.ID and State in (" + EndStates + ")) as finished"
                + " from Tasks as b where FlowID = " + flowid + " and PrevNodeID = '" + EscapeSql(nodeId) + "'";
            using (var r = Sys.db.ExecuteReader(CommandType.Text, sql))
            {
                while (r.Read())
                {
                    task = new Task();
                    task.FlowID = flowid;
                    task.ID = r.GetInt32(0);
                    task.NodeID = r.GetString(1);
                    task.NodeName = r.GetString(2);
                    task.State = (NodeState)r.GetByte(3);
                    task.ExerCount = r.GetInt32(4);
                    task.StartTime = r.GetDateTime(5);
                    task.EndTime = r.GetDateTime(6);
                    // An EndTime stored as Time.MaxTime means the task has not ended, so it is
                    // exposed as null.
                    if (task.EndTime == Time.MaxTime) task.EndTime = null;
                    task.FinishTime = r.IsDBNull(7) ? null : (DateTime?)r.GetDateTime(7);
                    // Read with GetString, so a DB null in Handover would throw here instead of
                    // becoming null.
                    task.Handover = getIdentity(r.GetString(8));
                    // The Executor column holds XML; a null or empty value means the previous step
                    // assigned no executor.
                    if (string.IsNullOrEmpty(s = r[9] as string))
                        task.ExecutorByPrev = null;
                    else
                        task.ExecutorByPrev = Util.XmlDeserialize<Executor>(s);
                    task.Finished = r.GetInt32(10);
                    tasks.Add(task);
                }
            }
            return tasks;
        }

        /// <summary>
        /// The creator always counts as a participant. Otherwise a match is any task listing the
        /// user in Exers, or any task whose Handover starts with the user name and a pipe. The one
        /// exception is a task whose NodeID starts with an underscore and that is already Passed:
        /// it is not counted for an Exers match. '[_]' is bracket syntax that makes the underscore
        /// literal in LIKE.
        /// </summary>
        public static bool IsParticipant(FlowInstance flow, UserInfo user)
        {
            if (flow.Creator.UserName == user.UserName)
                return true;

            var sql = @"select top 1 1 from Tasks where FlowID = " + flow.ID
                + @" and (((NodeID not like '[_]%' or State <> " + (byte)NodeState.Passed + @") and Exers like '%|" + user.ID + @"|%')"
                + @" or Handover like '" + EscapeSql(user.UserName) + @"|%')";
            // "top 1 1" returns a single 1 when any row matches and no row otherwise.
            return Util.NotNull(Sys.db.ExecuteScalar(CommandType.Text, sql));
        }

        /// <summary>
        /// Returns distinct template IDs of flows the user built, is listed on in Tasks.Exers, or
        /// appears in as History.Exer.
        /// </summary>
        public static List<int> Participanted(UserInfo user)
        {
            var sql = "select distinct TempletID from WorkFlows a" + Comm.Nolock + @" where a.Builder = '" + EscapeSql(user.UserName) + "'"
                + @" or exists (select ID from Tasks" + Comm.Nolock + @" where FlowID = a.ID and Exers like '%|" + user.ID + "|%')"
                + @" or exists (select ID from History" + Comm.Nolock + @" where FlowID = a.ID and Exer = '" + EscapeSql(user.UserName) + "')";
            var list = new List<int>();
            using (var r = Sys.db.ExecuteReader(CommandType.Text, sql))
            {
                while (r.Read())
                {
                    list.Add(r.GetInt32(0));
                }
            }
            return list;
        }

        /// <summary>
        /// Returns the session copy when it was stored after the last task change; otherwise it
        /// queries again and replaces the copy.
        /// </summary>
        public static Dictionary<int, string> getPartin(UserInfo user)
        {
            // Needs a current HTTP request with session state.
            var session = HttpContext.Current.Session;
            var pair = session["MyPartin"];
            if (pair is KeyValuePair<DateTime, Dictionary<int, string>>)
            {
                var pair2 = (KeyValuePair<DateTime, Dictionary<int, string>>)pair;
                if (pair2.Key > Time.LastTaskChanged)
                    return pair2.Value;
            }

            var dict = new Dictionary<int, string>();
            // Templates come in ascending ID order. The where clause tests columns of c, so only
            // flows with a matching task row qualify.
            var sql = "select distinct b.TempletID from WorkFlows b"
                + @" left join Tasks c on c.FlowID = b.ID"
                + @" where c.Exers like '%|" + user.ID + "|%' or c.Handover like '" + EscapeSql(user.UserName) + "|%' order by b.TempletID";
            using (var r = Sys.db.ExecuteReader(CommandType.Text, sql))
            {
                while (r.Read())
                {
                    var tempId = r.GetInt32(0);
                    var tempBase = Templets.getTempletById(tempId);
                    // IDs that Templets.getTempletById does not resolve are skipped and do not
                    // count toward the 24-entry cap. The select is distinct, so Add never sees a
                    // duplicate key.
                    if (tempBase != null)
                    {
                        dict.Add(tempId, tempBase.Name);
                        if (dict.Count >= 24)
                            break;
                    }
                }
            }
            // Stamped with DateTime.Now, so any later value of Time.LastTaskChanged invalidates
            // this copy on the next call.
            session["MyPartin"] = new KeyValuePair<DateTime, Dictionary<int, string>>(DateTime.Now, dict);
            return dict;
        }

        /// <summary>
        /// Each TransType has its own session key, built from the enum name, e.g.
        /// "MyPartin_Pending". It uses the same freshness check and the same 24-entry cap as the
        /// other overload.
        /// </summary>
        public static Dictionary<int, string> getPartin(TransType transType, UserInfo user)
        {
            var session = HttpContext.Current.Session;
            var pair = session["MyPartin_" + transType];
            if (pair is KeyValuePair<DateTime, Dictionary<int, string>>)
            {
                var pair2 = (KeyValuePair<DateTime, Dictionary<int, string>>)pair;
                if (pair2.Key > Time.LastTaskChanged)
                    return pair2.Value;
            }

            var dict = new Dictionary<int, string>();
            string sql;
            switch (transType)
            {
                case TransType.Flow:
                    // Flow view: templates of flows the user built, most used first.
                    sql = @"select TempletID from WorkFlows" + Comm.Nolock + @" where Builder = '" + EscapeSql(user.UserName) + "' group by TempletID order by count(*) desc";
                    break;
                case TransType.Pending:
                    // Pending view: running flows with a task in IngStates that lists the user,
                    // where the user has no History row on that task other than Received. This
                    // means the task still waits for the user's action.
                    sql = "select a.TempletID from Tasks as b" + Comm.Nolock + " inner join WorkFlows as a" + Comm.Nolock + @" ON b.FlowID = a.ID"
                        + @" where a.[State] = " + (byte)FlowState.Running + " and b.[State] in (" + IngStates + @")"
                        + @" and b.Exers like '%|" + user.ID + @"|%'"
                        + @" and not exists (select ID from History as c" + Comm.Nolock + @" where TaskID = b.ID and [State] <> " + (byte)NodeState.Received + @" and c.Exer = '" + EscapeSql(user.UserName) + @"')"
                        + @" group by a.TempletID order by count(*) desc";
                    break;
                case TransType.Finished:
                    // Finished view: templates of flows in which the user has at least one History
                    // row, ranked by row count.
                    sql = "select b.TempletID from WorkFlows as b" + Comm.Nolock + " left join History as c" + Comm.Nolock + " on c.FlowID = b.ID"
                        + @" where c.Exer = '" + EscapeSql(user.UserName) + "' group by b.TempletID order by count(*) desc";
                    break;
                default:
                    // Any other TransType value throws instead of caching an empty result.
                    throw new Exception("意外的TransType枚举值：" + transType.ToString());
            }

            using (var r = Sys.db.ExecuteReader(CommandType.Text, sql))
            {
                while (r.Read())
                {
                    var tempId = r.GetInt32(0);
                    var tempBase = Templets.getTempletById(tempId);
                    if (tempBase != null)
                    {
                        dict.Add(tempId, tempBase.Name);
                        if (dict.Count >= 24)
                            break;
                    }
                }
            }
            session["MyPartin_" + transType] = new KeyValuePair<DateTime, Dictionary<int, string>>(DateTime.Now, dict);
            return dict;
        }

        /// <summary>
        /// Collects distinct NodeIDs of the flow's tasks that list the user. The creator also gets
        /// StartNodeID, even if the query already returned it, since StringCollection keeps
        /// duplicates.
        /// </summary>
        public static StringCollection getParticipantNodeIds(UserInfo user, FlowInstance flow)
        {
            var ids = new StringCollection();
            var sql = "select distinct NodeID from Tasks where FlowID = " + flow.ID + @" and Exers like '%|" + user.ID + "|%'";
            using (var r = Sys.db.ExecuteReader(CommandType.Text, sql))
            {
                while (r.Read())
                {
                    ids.Add(r.GetString(0));
                }
            }
            //起草节点
            if (flow.Creator.UserName == user.UserName)
                ids.Add(StartNodeID);
            return ids;
        }

        internal static bool InEditableNodes(int flowid, UserInfo user)
        {
            // True when the user is listed on any task of the flow that is still in IngStates.
            var sql = "select top 1 1 from Tasks where FlowID = " + flowid + " and State in (" + IngStates + @") and Exers like '%|" + user.ID + "|%'";
            return Util.NotNull(Sys.db.ExecuteScalar(CommandType.Text, sql));
        }

        //flow
        public static bool TaskProcessable(int taskid, FlowState flowState, UserInfo userBase)
        {
            // Only Running or Backup flows can be processed; other states return false without
            // querying.
            if (flowState != FlowState.Running && flowState != FlowState.Backup)
                return false;

            // The task must be in IngStates and list the user. In addition, either its NodeID
            // starts with an underscore or the user has no History row on it beyond Received. So
            // on ordinary nodes a user acts once, while underscore-prefixed nodes can be processed
            // again.
            var sql = "select top 1 1 from Tasks as b"
                + @" where ID = " + taskid + " and State in (" + IngStates + @")"
                + @" and Exers like '%|" + userBase.ID + @"|%'"
                + @" and (NodeID like '[_]%' or not exists"
                + @" (select ID from History where TaskID = b.ID and Exer = '" + EscapeSql(userBase.UserName) + @"' and State <> " + (byte)NodeState.Received + "))";
            return Util.NotNull(Sys.db.ExecuteScalar(CommandType.Text, sql));
        }

        //transition
        public static List<Identity> getTaskIdentites(int taskId, FlowNode node, object record, UserInfo userInfo)
        {
            var handovers = userInfo.Identities;

            // With fewer than two identities, the first one is returned without checking executor
            // rules.
            if (handovers.Count < 2)
                return new List<Identity>() { handovers[0] };

            // gn carries the node executor and the context so that its xp method can act as a
            // Predicate<Identity> for FindAll.
            wf.gn gn = new gn();
            Identity handover;
            Identity creator;
            gn.exer = node.Executor;
            Executor executorByPrev = null;
            string s;

            // Reads the executor XML assigned by the previous step, the task's Handover and the
            // flow's Starter. A missing task yields an empty list.
            using (var r = Sys.db.ExecuteReader(CommandType.Text, "select b.Executor, b.Handover, a.Starter from Tasks as b, WorkFlows as a where a.ID = b.FlowID and b.ID = " + taskId))
            {
                if (r.Read())
                {
                    if (!string.IsNullOrEmpty(s = r[0] as string))
                        executorByPrev = Util.XmlDeserialize<Executor>(s);
                    handover = getIdentity(r.GetString(1));
                    creator = getIdentity(r.GetString(2));
                }
                else
                    return new List<Identity>();
            }

            gn.context = new NodeContext()
            {
                FlowCreator = creator,
                Handover = handover,
                Record = record
            };
            // The executor assigned by the previous step is only supplied in the two AssignByPrev
            // modes; in other modes it stays unset.
            if (gn.exer.ExecutorMode == ExecutorMode.AssignByPrev || gn.exer.ExecutorMode == ExecutorMode.AssignByPrevInAssigned)
                gn.context.ExecutorAssignedByPrev = executorByPrev;

            // Keeps each identity for which IsExecutor accepts the node executor in this context.
            return handovers.FindAll(gn.xp);
        }

        //Workspace
        public static TransSort getViewDefaultSort(TransType viewType)
        {
            // Each view sorts descending on its own time field; an unknown TransType throws.
            switch (viewType)
            {
                case TransType.Flow:
                    return new TransSort(TransSortField.Started, System.Web.UI.WebControls.SortDirection.Descending);
                case TransType.Pending:
                    return new TransSort(TransSortField.LastProcessed, System.Web.UI.WebControls.SortDirection.Descending);
                case TransType.Finished:
                    return new TransSort(TransSortField.FlowComplete, System.Web.UI.WebControls.SortDirection.Descending);
                default:
                    throw new Exception("意外的TransType类型枚举值：" + viewType);
            }
        }

        //trans
        public static List<FlowNode> getNextSteps(FlowInstance flow, FlowNode curNode, ObjItem objItem, int taskId, Identity handover, ProcessAction action)
        {
            var nextList = new List<FlowNode>();
            // When the user picks the next step manually among several, no automatic choice is
            // made and an empty list is returned.
            if (curNode.ChoiceNextManually == true && curNode.Nexts != null && curNode.Nexts.Count > 1)
                return nextList;

            FlowNode node;

            foreach (var next in curNode.Nexts)
            {
                // NextIDs that the flow definition cannot resolve are skipped.
                node = flow.FlowDefine.FindNode(next.NextID);
                if (node == null) continue;  //节点错位、残留节点

                if (Transferable(curNode, next.FlowCondition, objItem, taskId, handover.UserName, action))
                {
                    // A node chosen by ShouldSkip is replaced by its own reachable nexts. The
                    // recursion uses Pass for Transaction nodes and Complete for others, and keeps
                    // the original taskId and handover. For example, A→B(skipped)→C yields [C].
                    if (ShouldSkip(handover, flow.Creator, node))
                        nextList.AddRange(getNextSteps(flow, node, objItem, taskId, handover, node.TaskType == TaskType.Transaction ? ProcessAction.Pass : ProcessAction.Complete));
                    else
                        nextList.Add(node);
                }
            }

            return nextList;
        }

        public static bool Startable(int flowid, FlowNode node, FlowNode curNode)
        {
            // Always true, whatever arguments are passed.
            return true;
        }

        public static bool Transferable(FlowNode node, FlowCondition fc, ObjItem objItem, int taskId, string userName, ProcessAction action)
        {
            // A transition without a condition is always taken.
            if (fc == null)
                return true;

            // The action part only applies on Transaction nodes, and only when the condition names
            // an action other than Any.
            bool act = node.TaskType == TaskType.Transaction ? fc.ProcessAction != ProcessAction.Any : false;
            bool filter = fc.Filter != null;
            bool pass = false;  //节点通过允许流转
            bool match = false;  //满足条件允许流转
            if (act)
            {
                // A Reject condition needs the computed state to be Rejected; any other action
                // needs Completed. No transaction is passed, so the read runs outside any open
                // one.
                if (fc.ProcessAction == ProcessAction.Reject)
                    pass = getProcessedState(null, taskId, node, userName, action) == NodeState.Rejected;
                else
                    pass = getProcessedState(null, taskId, node, userName, action) == NodeState.Completed;
            }
            if (filter)
                match = Data.MatchFilter(objItem, fc.Filter);

            // When both parts apply, And requires both to hold and any other operator accepts
            // either. If only one part applies it decides alone, and if neither applies the
            // transition is taken.
            if (act && filter)
            {
                if (fc.LogicOperator == LogicOperator.And)
                    return pass && match;
                else
                    return pass || match;
            }
            if (act)
                return pass;
            if (filter)
                return match;
            return true;
        }

        //Record
        /// <summary>
        /// 同一个节点是否通过
        /// </summary>
        public static bool TaskPassable(int taskId, FlowNode node, FlowInstance instance, string userName, bool? isPassed, DbTransaction trans = null)
        {
            //流程起草者直接发布的情况（草稿由起草者从开始步骤提交）
            if ((instance.State == FlowState.None || instance.State == FlowState.Inited || instance.State == FlowState.Running) && instance.Creator.UserName == userName)
                return true;

            // PassByOne lets any single user's action pass the node.
            if (node.Coordinate.PassByOne == true)
                return true;

            if (node.TaskType == TaskType.Transaction)
            {
                // With PassByAll on a Transaction node, a null or false isPassed resolves at once;
                // only a pass (true) goes on to counting.
                if (node.Coordinate.PassByAll == true)
                {
                    if (isPassed == null || isPassed == false)
                        return true;
                }
            }

            var s = ((byte)NodeState.Passed).ToString() + "," + ((byte)NodeState.Completed).ToString();
            // Columns: the task State, ExersCount, distinct other users with Passed or Completed
            // History rows, and distinct other users with any History row that is not Received.
            var sql = "select State, ExersCount, (select Count(*) from (select distinct Exer from History where TaskID = " + taskId + " and State in (" + s
                + ") and Exer <> '" + EscapeSql(userName) + @"') as x), (select Count(*) from (select distinct Exer from History where TaskID = " + taskId + @" and Exer <> '" + EscapeSql(userName)
                + @"' and State <> " + (byte)NodeState.Received + @") as y) from Tasks where ID = " + taskId;

            // When a transaction is given, the read runs on it, so the counts include rows the
            // caller has written in it.
            using (var r = trans == null ? Sys.db.ExecuteReader(CommandType.Text, sql) : Sys.db.ExecuteReader(trans, CommandType.Text, sql))
            {
                if (r.Read())
                {
                    // A task already in a state IsCompleted accepts cannot be passed again.
                    if (IsCompleted((NodeState)r.GetByte(0)))
                        return false;

                    var exers = r.GetInt32(1);  //发送数量
                    var committed = r.GetInt32(2);  //通过人数
                    var others = r.GetInt32(3);  //他人已处理人数
                    // The current user is the last one outstanding, e.g. exers 3 and others 2
                    // gives 3 >= 3.
                    if (others + 1 >= exers)
                        return true;

                    // The current user counts toward the threshold on Approve nodes, or when
                    // isPassed is null or true.
                    if (node.TaskType == TaskType.Approve || isPassed == null || isPassed == true)
                        committed++;

                    bool passed;
                    // Percent mode example: committed 2 out of exers 5 with AtLeast 40 gives 40 >=
                    // 40, so the node passes.
                    if (node.Coordinate.UsePercent)
                        passed = 1.0 * committed / exers * 100 >= node.Coordinate.AtLeast;
                    else
                        passed = committed >= node.Coordinate.AtLeast;
                    if (passed)
                        return true;

                    // In count mode on Transaction nodes, this checks whether the threshold can
                    // still be reached. For example, exers 5, others 3, AtLeast 4, committed 1 and
                    // isPassed false: othersCount is 1, and 1 + 1 < min(5, 4), so the node
                    // resolves now. A null isPassed undoes the earlier increment.
                    if (node.TaskType == TaskType.Transaction && !node.Coordinate.UsePercent)
                    {
                        var othersCount = exers - others - 1;
                        if (isPassed == null)
                            committed--;
                        if (othersCount + committed < Math.Min(exers, node.Coordinate.AtLeast))
                            return true;
                    }
                }
            }
            return false;
        }

        public static NodeState getProcessedState(DbTransaction trans, int taskId, FlowNode node, string userName, ProcessAction action)
        {
            string s;
            Coordinate coord = node.Coordinate;

            // PassByOne takes the state from the action alone, without querying.
            if (coord.PassByOne)
                return getProcessedState(action, node.TaskType);

            // On a PassByAll Transaction node, a single Reject rejects the node at once.
            if (node.TaskType == TaskType.Transaction && coord.PassByAll && action == ProcessAction.Reject)
                return NodeState.Rejected;

            s = ((byte)NodeState.Passed).ToString() + "," + ((byte)NodeState.Completed).ToString();

            var sql = "select State, ExersCount, (select Count(*) from (select distinct Exer from History where TaskID = " + taskId + " and State in (" + s
                + ") and Exer <> '" + EscapeSql(userName) + @"') as x), (select Count(*) from (select distinct Exer from History where TaskID = " + taskId + @" and Exer <> '" + EscapeSql(userName)
                + @"' and State <> " + (byte)NodeState.Received + @") as y) from Tasks where ID = " + taskId;

            using (var r = trans == null ? Sys.db.ExecuteReader(CommandType.Text, sql) : Sys.db.ExecuteReader(trans, CommandType.Text, sql))
            {
                if (r.Read())
                {
                    NodeState state = (NodeState)r.GetByte(0);
                    // A task that has already reached a state IsCompleted accepts keeps that
                    // state.
                    if (IsCompleted(state))
                        return state;
                    int exers = r.GetInt32(1);
                    int pass = r.GetInt32(2);  //通过人数
                    int others = r.GetInt32(3);  //他人已处理人数

                    // The current user counts as passing unless they reject on a non-Approve node.
                    if (node.TaskType == TaskType.Approve || action != ProcessAction.Reject)
                        pass++;

                    bool pass1;
                    // Count mode also passes once everyone has passed, e.g. AtLeast 5 with exers 3
                    // and pass 3.
                    if (coord.UsePercent)
                        pass1 = 1.0 * pass / exers * 100 >= coord.AtLeast;
                    else
                        pass1 = pass >= coord.AtLeast || pass >= exers;

                    if (pass1)
                        return node.TaskType == TaskType.Transaction ? NodeState.Completed : NodeState.Passed;

                    // The last actor missed the threshold: Transaction nodes are Rejected, other
                    // nodes still become Passed.
                    if (others + 1 >= exers)
                        return node.TaskType == TaskType.Transaction ? NodeState.Rejected : NodeState.Passed;

                    // Example: exers 4, others 1 who rejected, pass 0 and AtLeast 3 gives 4 - 1 -
                    // 1 + 0 = 2 < 3, so the node is Rejected.
                    if (node.TaskType == TaskType.Transaction && !coord.UsePercent && exers - others - 1 + pass < coord.AtLeast)
                        return NodeState.Rejected;

                    // Received means the node is still waiting for other executors.
                    return NodeState.Received;
                }
                else
                    return getProcessedState(action, node.TaskType);
            }
        }

        public static NodeState getProcessedState(ProcessAction action, TaskType taskType)
        {
            // Approve nodes always yield Passed. Otherwise Pass maps to Completed, Reject to
            // Rejected and Complete to Passed, and any other action throws.
            if (taskType == TaskType.Approve)
                return NodeState.Passed;
            switch (action)
            {
                case ProcessAction.Pass:
                    return NodeState.Completed;
                case ProcessAction.Reject:
                    return NodeState.Rejected;
                case ProcessAction.Complete:
                    return NodeState.Passed;
                default:
                    throw new Exception("意外的ProcessAction枚举值：" + action);
            }
        }
    
        /// <summary>
        /// 按节点执行者筛选身份
        /// </summary>
        sealed class gn
        {
            /// <summary>
            /// Set from the node before FindAll runs.
            /// </summary>
            public Executor exer;
            /// <summary>
            /// Built per task from the flow creator, the handover and the record.
            /// </summary>
            public NodeContext context;

            /// <summary>
            /// Matches the Predicate&lt;Identity&gt; signature, so the method group can go straight
            /// to List.FindAll.
            /// </summary>
            public bool xp(Identity identity)
            {
                return IsExecutor(identity, exer, context);
            }
        }
}
    /* end of class */
}
