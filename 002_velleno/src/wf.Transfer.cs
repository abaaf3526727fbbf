/*
 * Reassigns the executors of a step in a running flow, and supplies helpers for transfer logs,
 * signature text, step deadlines and executor matching. Transfer first reads the step's active
 * tasks and changes the bar-delimited Exers of the newest one (or of the given task). It then
 * edits the executor definition inside the instance's own flow definition, appends a TransferLog,
 * and writes the serialized flow back to WorkFlows in the same transaction as the task update.
 * Only after the commit does it notify users newly added to the task. IsExecutor and MatchExecutor
 * decide who may handle a step, and the ExcludeAssigned list that Transfer fills is read there.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data.Common;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Data;
using velleno.Model;
using Newtonsoft.Json;

namespace velleno
{
    /// <summary>
    /// 工作流定义相关的业务逻辑。
    /// </summary>
    public static partial class wf
    {
        #region 执行记录

        /// <summary>
        /// 提前转办指定的步骤。
        /// 转办功能有权限控制：
        /// 对于手工管理的步骤，流程管理员（角色）有转办权限；
        /// 对于自动管理的步骤，有操作模板步骤的权限就有转办权限。
        /// </summary>
        /// <param name="instance">需要操作的流程实例</param>
        /// <param name="nodeid">需要转办的步骤ID</param>
        /// <param name="users">被转办的用户，多个用逗号或分号分开，可以是登录名或显示名。如果指定*，则重置处理人。</param>
        /// <param name="toUsers">被转到的用户，同上。</param>
        /// <param name="oper">操作者</param>
        /// <param name="taskid">如果操作针对的是某个任务，则传入任务ID，仅转办该任务</param>
        /// <exception cref="System.Exception">任何错误都会抛出异常</exception>
        public static void Transfer(FlowInstance instance, string nodeid, string users, string toUsers, UserInfo oper, int?taskid = null)
        {
            // Only running flows can be transferred, and this check comes before any lookup or
            // database work.
            if (instance.State != FlowState.Running)
            {
                throw new Exception("只有运行状态的流程可以执行转办！");
            }
            // The template is needed for the permission check and for the link in the notification
            // message.
            Templet templet = Templets.getTempletById(instance.TempletID);
            if (templet == null)
            {
                throw new Exception("未找到流程模板！");
            }
            // 下面操作的实际上是模板定义的副本上的步骤，但处理人将会同时修改。
            WorkFlow workflow = instance.FlowDefine;

            // The node comes from instance.FlowDefine, so every change made to it below is saved
            // when the whole flow is serialized back into WorkFlows.Flow.
            FlowNode node = workflow.FindNode(nodeid);
            if (node == null)
            {
                throw new Exception("意外错误：未找到指定的步骤！");
            }
            // A transfer of one task skips the template permission check. A transfer of the whole
            // step needs full main power on the template or the user-admin role power.
            bool forTask = taskid.HasValue;
            if (!forTask && Power.getTempletPower(templet.ID).MainPower != OperatePower.All && !Power.getRolePower().UserAdmin)
            {
                throw new Exception("没有该操作权限！");
            }
            List<int> srcUids = new List<int>();
            List<int> targUids = new List<int>();
            string[] srcUsers = null;
            // "*" means reset: the source list is ignored, the task keeps only the targets, and
            // the step gets a fresh Executor.
            bool toReset = users == "*";
            bool taskExists = false;
            // Names that resolve to no user id (uid not above zero) are dropped without an error,
            // so a list of unknown names counts as empty.
            if (!toReset && !string.IsNullOrEmpty(users))
            {
                srcUsers = users.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                foreach (string user in srcUsers)
                {
                    int uid = Users.getUserID(user, true);
                    if (uid > 0)
                    {
                        srcUids.Add(uid);
                    }
                }
            }
            // Target names go through the same resolution. The raw names in targUsers are kept as
            // well, because Assigned mode stores names, not ids.
            string[] targUsers = toUsers.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
            foreach (string user in targUsers)
            {
                int uid = Users.getUserID(user, true);
                if (uid > 0)
                {
                    targUids.Add(uid);
                }
            }
            // At least one side has to resolve. For example, users "x" and toUsers "y" with
            // neither known throws here, unless the call is a reset.
            if (!toReset && srcUids.Count == 0 && targUids.Count == 0)
            {
                throw new Exception("处理人和转办目标用户，至少需要指定其中之一！");
            }
            Database db = Sys.db;
            // Only tasks in a running state are considered. The node id is bound as a parameter,
            // while the flow and task ids are numbers joined into the text.
            string sql = "select ID, Exers from Tasks where FlowID = " + instance.ID +
                " and NodeID = @NodeID and State in (" + IngStates + ")";
            if (taskid.HasValue)
            {
                sql += " and ID = " + taskid.Value;
            }
            else
            {
                // Without a task id, several tasks may match. The newest start time comes first,
                // and only that first row is changed below.
                sql += " order by StartTime desc";
            }
            DataSet ds;
            using (DbCommand selCmd = db.GetSqlStringCommand(sql))
            {
                db.AddInParameter(selCmd, "NodeID", DbType.String, node.ID);
                ds = db.ExecuteDataSet(selCmd);
            }
            //1.修改相关任务的处理人
            ////这里要一个用户登录名，到所有人登录名的映射
            Dictionary<string, int> notifyDict = new Dictionary<string, int>();
            using (DbConnection conn = db.CreateConnection())
            {
                conn.Open();
                // The task update and the flow update share this transaction. Any exception thrown
                // before Commit leaves both uncommitted.
                DbTransaction tran = conn.BeginTransaction();
                // hasRows is kept because the AssignByPrev, AllButAssigned and default modes below
                // refuse to transfer in advance when no active task exists yet.
                bool hasRows = ds.Tables[0].Rows.Count > 0;
                if (hasRows)
                {
                    DataRow row = ds.Tables[0].Rows[0];
                    string exers = row[1] as string;
                    // A row with empty Exers is skipped, so taskExists stays false and a
                    // task-level transfer fails at the check below.
                    if (!string.IsNullOrEmpty(exers))
                    {
                        List<string> exerList;
                        if (!toReset)
                        {
                            exerList = Util.SplitToList(exers, new char[] { '|' }, false);
                            // Each stored entry is parsed as an int and removed if it is a source
                            // id. For entries 3 and 7 with source id 7, only 3 remains. With
                            // source id 9, nothing is removed and the call throws.
                            int removed = exerList.RemoveAll(i => srcUids.Contains(int.Parse(i)));
                            if (srcUids.Count > 0 && removed == 0)
                            {
                                throw new Exception("该步骤不包含指定的处理人！");
                            }
                        }
                        else
                        {
                            exerList = new List<string> { };
                        }
                        // A target already in the list is neither added again nor notified. Each
                        // target that is newly added is recorded by login name for the
                        // notification after the commit.
                        foreach (int uid in targUids)
                        {
                            if (!exerList.Contains(uid.ToString()))
                            {
                                exerList.Add(uid.ToString());
                                string loginName = Users.getUserByID(uid);
                                if (!string.IsNullOrEmpty(loginName))
                                {
                                    notifyDict.Add(loginName, uid);
                                }
                            }
                        }
                        // taskid is replaced by the row's ID, so in step-level mode the log entry
                        // and the notification link refer to the newest task.
                        taskid = (int)row[0];
                        exers = Util.ListToString(exerList, "|", true);
                        // This check runs before the update, so removing every executor never
                        // reaches the database.
                        if (exerList.Count == 0)
                        {
                            throw new Exception("至少要保留一个处理人！");
                        }
                        sql = "update Tasks set Exers = '" + exers + "', ExersCount = " + exerList.Count + " where ID = " + taskid.ToString();
                        // taskExists is true only when the update changed a row.
                        taskExists = db.ExecuteNonQuery(tran, CommandType.Text, sql) > 0;
                    }
                }
                //2.变更步骤的处理者
                //  若模式是手工指定，则把转办到user加上，srcUser去掉
                //  若是自动管理的步骤，则要有指定转办的用户
                if (forTask)
                {
                    // For a single task, a missing or non-running task makes the call fail here.
                    if (!taskExists)
                    {
                        throw new Exception("操作失败：当前状态下不能转办该任务！");
                    }
                }
                else
                {
                    // srcUsers is non-null only when the call is not a reset and users was given.
                    if (srcUsers != null)
                    {
                        // In AssignByFields mode the source names are taken out of the step's
                        // Users list. In every other mode they are added to ExcludeAssigned.
                        if (node.Executor.ExecutorMode == ExecutorMode.AssignByFields)
                        {
                            if (node.Executor.Users == null)
                            {
                                node.Executor.Users = new System.Collections.Specialized.StringCollection();
                            }
                            foreach (string user in srcUsers)
                            {
                                if (node.Executor.Users.Contains(user))
                                {
                                    node.Executor.Users.Remove(user);
                                }
                            }
                        }
                        else
                        {
                            if (node.Executor.ExcludeAssigned == null)
                            {
                                node.Executor.ExcludeAssigned = new System.Collections.Specialized.StringCollection();
                            }
                            foreach (string user in srcUsers)
                            {
                                if (!node.Executor.ExcludeAssigned.Contains(user))
                                {
                                    node.Executor.ExcludeAssigned.Add(user);
                                }
                            }
                            // IsExecutor reads ExcludeAssigned only when the PreviousExecuter bit
                            // is set, so the bit is turned on here to make the exclusion take
                            // effect.
                            if ((node.Executor.Excluded & RelatedUser.PreviousExecuter) == 0)
                            {
                                node.Executor.Excluded |= RelatedUser.PreviousExecuter;
                            }
                        }
                    }
                    Executor executor;
                    // A reset replaces the whole executor definition. Otherwise the existing one
                    // is edited in place, or a new one is used when the node has none.
                    if (toReset)
                    {
                        executor = new Executor();
                    }
                    else
                    {
                        executor = node.Executor ?? new Executor();
                    }
                    switch (executor.ExecutorMode)
                    {
                        // In Assigned mode the target names, as typed, are added to the step's
                        // user list. Duplicates are skipped.
                        case ExecutorMode.Assigned:
                            if (executor.Users == null)
                            {
                                executor.Users = new System.Collections.Specialized.StringCollection();
                            }
                            foreach (string user in targUsers)
                            {
                                if (!executor.Users.Contains(user))
                                {
                                    executor.Users.Add(user);
                                }
                            }
                            break;
                        case ExecutorMode.AssignByPrev:
                        case ExecutorMode.AllButAssigned:
                            //自由步骤，安全起见，需要已有任务生成，才能提前转办
                            if (!hasRows)
                            {
                                throw new Exception("由上一步指定处理者的步骤，不能提前转办！");
                            }
                            break;
                        default:
                            if (!hasRows)
                            {
                                throw new Exception("该步骤不能提前转办！");
                            }
                            break;
                    }
                    // 去掉排除指定人里面为转办人的用户，这样转办后，转办人又有权处理了
                    if (executor.ExcludeAssigned != null && executor.ExcludeAssigned.Count > 0)
                    {
                        System.Collections.Specialized.StringCollection toExclude = new System.Collections.Specialized.StringCollection();
                        foreach (string uid in executor.ExcludeAssigned)
                        {
                            if (!targUids.Contains(Users.getUserID(uid, true)))
                            {
                                toExclude.Add(uid);
                            }
                        }
                        executor.ExcludeAssigned = toExclude;
                    }
                    // Needed for the reset case, where executor is a new object. In the other
                    // cases it is the same object.
                    node.Executor = executor;
                }
                //3.记录转办记录到步骤定义的TransferLogs属性里
                string log;
                // The log text depends on the case: reset, transfer from sources to targets
                // (source names are left out for a single task), removal only, or addition only.
                if (toReset)
                {
                    log = "变更处理人为：" + toUsers;
                }
                else if (srcUids.Count > 0)
                {
                    if (targUids.Count > 0)
                    {
                        log = "转办：";
                        if (!forTask)
                        {
                            log += users + " ";
                        }
                        log += "→ " + toUsers;
                    }
                    else
                    {
                        log = "移除处理人：" + users;
                    }
                }
                else
                {
                    log = "新增处理人：" + toUsers;
                }
                if (node.TransferLogs == null)
                {
                    node.TransferLogs = new List<TransferLog>();
                }
                // TaskId stays null only when no task row was updated. getTransferLog shows
                // entries with a null TaskId for every task.
                node.TransferLogs.Add(new TransferLog { Time = DateTime.Now, User = oper.UserName, TaskId = taskid, Log = log });
                sql = "update WorkFlows set Flow = @Flow where ID = " + instance.ID;
                using (DbCommand cmd = db.GetSqlStringCommand(sql))
                {
                    // The flow definition, with the executor and log changes, is serialized and
                    // saved in the same transaction, and then both updates are committed.
                    db.AddInParameter(cmd, "Flow", DbType.String, Util.XmlSerialiaze(workflow));
                    db.ExecuteNonQuery(cmd, tran);
                    tran.Commit();
                }
            }
            //不需要再保存模板，因为上面的操作直接操作了模板的原本，而不是副本
            //2013.6.5

            Notify notify = node.Notify;
            // A notification is sent only after a successful commit, only to newly added
            // executors, and only when the step's OnStart target includes TaskExecutor and some
            // notify way is set.
            NotifyTarget notifyTarget = notify.OnStart;
            if (notifyDict.Count > 0 && notify.NotifyWays != NotifyWay.None &&
                (NotifyTarget.TaskExecutor & notifyTarget) > 0)
            {
                string msg = "收到转办任务：" + instance.Subject + "｜" + node.Name;
                // The link uses the task id taken from the updated row, so it points at the task
                // that was changed.
                string url = "detail.aspx?tid=" + templet.ID + "&rid=" + instance.FormID + "&mode=flow&task=" + taskid;
                string innerMsg = msg + "，请及时处理。";
                string noHtmMsg = msg + "。请<a href='" + url + "'>点击查看处理</a>。";
                string htmMsg = msg + "。请<a href='" + Comm.getFullUrl(url, true) + "'>点击查看处理</a>。";
                RemindContent content = Reminds.MakeRemindInfo("系统通知", innerMsg, noHtmMsg, htmMsg, noHtmMsg);
                Reminds.Notify(node.Notify.NotifyWays, new RemindTo(notifyDict), msg, content, null, Sys.Identity.UserName);
            }
        }

        /// <summary>
        /// 获取实际的转办记录文本。
        /// </summary>
        /// <param name="tlogs">转办日志集合</param>
        /// <param name="taskid">任务ID</param>
        /// <returns>转办记录文本，以<br />分行</returns>
        public static string getTransferLog(List<TransferLog> tlogs, int taskid)
        {
            // Entries with no task id apply to every task. The others are shown only for their own
            // task, one line each, and the trailing break is trimmed.
            string logs = "";
            if (Util.Have(tlogs))
            {
                foreach (TransferLog log in tlogs)
                {
                    if (!log.TaskId.HasValue || log.TaskId.Value == taskid)
                        logs += Time.getTimeText(log.Time, DateTimeType.DateTime) + " " + Users.getDisplayName(log.User) + " " + log.Log + "<br />";
                }
            }
            return Util.TrimEnd(logs, "<br />");
        }
        #endregion

        #region 签批文本

        /// <summary>
        /// 获取签批领导文本。
        /// </summary>
        /// <param name="taskid">任务ID</param>
        /// <param name="identity">当前用户信息</param>
        /// <returns>合并的签批领导文本</returns>
        static string GetExersText(int taskid, Identity identity)
        {
            // The current user always comes first. The other executors follow in History time
            // order, joined by "、". A user with several history rows appears once for each row.
            StringBuilder exers = new StringBuilder(Users.getDisplayName(identity) + "、");
            Database db = Sys.db;
            DbCommand cmd = db.GetSqlStringCommand("select Exer from [History] where TaskID = " +
                taskid + " and Exer <> @Exer order by [Time]");
            // Rows of the current user are filtered out by name, so that user is not listed twice.
            db.AddInParameter(cmd, "Exer", DbType.String, identity.UserName);
            IDataReader reader = db.ExecuteReader(cmd);
            try
            {
                while (reader.Read())
                {
                    exers.Append(Users.getDisplayName(reader.GetString(0)) + "、");
                }
            }
            finally
            {
                reader.Close();
            }
            return exers.ToString().TrimEnd('、');
        }

        /// <summary>
        /// 组合要插入文本框的完整文本内容，包含直接取到的member的值或内部代码和格式化后的文本。
        /// </summary>
        /// <param name="member">字段映射定义</param>
        /// <param name="identity">当前用户信息对象</param>
        /// <param name="now">当前时间</param>
        /// <returns>最终可插入文本框的内容</returns>
        static string ComposeValue(FieldMap member, Identity identity, DateTime now)
        {
            string unitname;
            string decs;
            // Each format builds a bold prefix that ends in "： ". None gives an empty string, and
            // an enum value not listed here throws.
            switch (member.MentFormat)
            {
                case MentFormat.None:
                    return "";
                case MentFormat.DateUser:
                    return "<span class='strongBar'>" + now.ToString(Time.CN) + "，" + Users.getDisplayName(identity) + "</span>： ";
                case MentFormat.User:
                case MentFormat.Auto:
                    return "<span class='strongBar'>" + Users.getDisplayName(identity) + "</span>： ";
                case MentFormat.UnitUser:
                case MentFormat.UserDate:
                    return "<span class='strongBar'>" + Users.getUnitName(identity.UnitID) + " - " + Users.getDisplayName(identity) + "</span>： ";
                case MentFormat.UnitUserDate:
                case MentFormat.Full:
                    unitname = Users.getUnitName(identity.UnitID);
                    decs = "<span class='strongBar'>";
                    // Full shows any non-empty unit name. UnitUserDate hides the unit when it is
                    // the root unit's name.
                    if (!string.IsNullOrEmpty(unitname) && (member.MentFormat == MentFormat.Full || unitname != Users.getRootName()))
                    {
                        decs += unitname + " - ";
                    }
                    return decs + Users.getDisplayName(identity) + "，" + now.ToString(Time.CN) + "</span>： ";
            }
            throw new Exception("意外的MentFormat枚举值：" + member.MentFormat.ToString());
        }
        #endregion

        #region 步骤时限
        /// <summary>
        /// 根据步骤定义的时限模式，计算该步骤的截至时间。
        /// </summary>
        /// <param name="node">步骤对象</param>
        /// <param name="recTimes">由步骤ID做为键，接收时间做为值的字典，用于按上一步骤计时</param>
        /// <param name="startTime">流程起始时间</param>
        /// <param name="receiveTime">当前步骤任务的接收时间</param>
        /// <param name="record">流程表单记录项对象</param>
        /// <returns>截至时间</returns>
        /// <exception cref="Exception">步骤按表单字段的时限，但record不是允许的类型时抛出异常</exception>
        static DateTime GetEndTime(FlowNode node, Dictionary<string, DateTime> recTimes,
            DateTime? startTime, DateTime receiveTime, object record)
        {
            ObjItem item;
            // Time.MaxTime stands for "no deadline", and getTask turns it into null.
            switch (node.TimeLimit.TimeLimitMode)
            {
                case TimeLimitMode.None:
                    return startTime ?? Time.MaxTime;
                case TimeLimitMode.AbsoluteTime:
                    return node.TimeLimit.AppointedTime;
                case TimeLimitMode.RelatedTime:
                    switch (node.TimeLimit.TimeUnit)
                    {
                        case TimeUnit.Day:
                            // Relative limits count from the receive time. For example, received
                            // at 9:00 with Hour and Number 2 gives 11:00. WorkDay goes through
                            // Time.addWorkDays.
                            return receiveTime.AddDays(node.TimeLimit.Number);
                        case TimeUnit.WorkDay:
                            return Time.addWorkDays(receiveTime, node.TimeLimit.Number);
                        case TimeUnit.Hour:
                            return receiveTime.AddHours(node.TimeLimit.Number);
                        case TimeUnit.Minute:
                            return receiveTime.AddMinutes(node.TimeLimit.Number);
                        default:
                            throw new Exception("意外的TimeUnit枚举值：" + node.TimeLimit.TimeUnit.ToString());
                    }
                case TimeLimitMode.AppointByPrev:
                    DateTime recTime;
                    // The deadline is looked up by this node's id in recTimes. If it is missing,
                    // the flow start time is used, or no deadline when that is null too.
                    if (!recTimes.TryGetValue(node.ID, out recTime))
                    {
                        recTime = startTime ?? Time.MaxTime;
                    }
                    return recTime;
                case TimeLimitMode.AppointByField:
                    // An ObjItem is used as it is, while an ObjIndex is first loaded into an
                    // ObjItem.
                    if (record is ObjItem)
                    {
                        item = (ObjItem)record;
                    }
                    else if (record is ObjIndex)
                    {
                        ObjIndex index = ((ObjIndex)record);
                        item = Data.getObjItem(index.TempletID, index.RecordID);
                    }
                    else
                    {
                        throw new Exception("参数record类型不符合要求！");
                    }
                    foreach (KeyValuePair<Field, object> kv in item.Data)
                    {
                        // The first field whose name matches decides. A non-DateTime value stops
                        // the search and falls through to no deadline.
                        if (kv.Key.FieldName == node.TimeLimit.TimeLimitField)
                        {
                            object checkTime = kv.Value;
                            if (checkTime is DateTime)
                            {
                                return (DateTime)checkTime;
                            }
                            else
                            {
                                break;
                            }
                        }
                    }
                    return Time.MaxTime;       //如果字段不是DateTime类型，那么等同于无限期
                default:
                    throw new Exception("意外的TimeLimitMode枚举值：" + node.TimeLimit.TimeLimitMode.ToString());
            }
        }
        #endregion

        #region 处理人

        /// <summary>
        /// 流程中是否实际处理过当前用户的步骤。
        /// </summary>
        /// <param name="flow">流程对象</param>
        /// <param name="user">用户信息</param>
        /// <param name="nodes">步骤对象</param>
        /// <returns>是否执行过该步骤</returns>
        public static bool IsRealExecutor(FlowInstance flow, UserInfo user, List<FlowNode> nodes)
        {
            // An empty node list is never "executed".
            if (nodes == null || nodes.Count == 0)
            {
                return false;
            }
            StringBuilder sb = new StringBuilder();
            List<string> nodeIds = new List<string>();
            foreach (FlowNode node in nodes)
            {
                // A start node counts at once if the user created the flow. Start nodes are never
                // added to the task query.
                if (node.Type == NodeType.Start)
                {
                    if (user.UserName == flow.Creator.UserName) //对发起步骤直接计算
                    {
                        return true;
                    }
                }
                else
                {
                    // Each other node gets a numbered parameter. For nodes start, A and B and a
                    // user who is not the creator, the list is "@n0,@n1" bound to A and B.
                    sb.Append("@n" + nodeIds.Count + ",");
                    nodeIds.Add(node.ID);
                }
            }
            // If only start nodes were given and the user is not the creator, no query is run.
            if (sb.Length == 0)
            {
                return false;
            }
            // Any task of this flow on one of the nodes whose bar-delimited Exers contain the
            // user's id counts.
            string sql = "select top 1 1 from Tasks where FlowID = " + flow.ID +
                " and NodeID in (" + sb.ToString().TrimEnd(',') +
                ") and Exers like '%|" + user.ID + "|%'";
            Database db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand(sql))
            {
                for (int i = 0; i < nodeIds.Count; i++)
                {
                    db.AddInParameter(cmd, "n" + i, DbType.String, nodeIds[i]);
                }
                object obj = db.ExecuteScalar(cmd);
                return Util.NotNull(obj);
            }
        }

        /// <summary>
        /// 从候选用户或群组中，查找并返回符合指定执行者定义的用户身份。
        /// </summary>
        /// <param name="user">用户</param>
        /// <param name="executor">执行者对象</param>
        /// <param name="context">步骤上下文</param>
        /// <returns>是否包含当前用户的身份</returns>
        public static bool IsExecutor(UserInfo user, Executor executor, NodeContext context)
        {
            // The user is an executor if any one of their identities passes the identity check.
            return user.Identities.Exists(identity => IsExecutor(identity, executor, context));
        }

        /// <summary>
        /// 当前用户的指定身份是否符合执行者定义。
        /// </summary>
        /// <param name="identity">用户身份</param>
        /// <param name="executor">执行者对象</param>
        /// <param name="context">步骤上下文</param>
        /// <returns>是否可以执行</returns>
        public static bool IsExecutor(Identity identity, Executor executor, NodeContext context)
        {
            // The identity must first be inside the executor's user set. The exclusions are then
            // checked in turn, and any one of them rejects it.
            if (!MatchExecutor(identity, executor, context))
            {
                return false;
            }
            RelatedUser excluded = executor.Excluded;
            if (excluded != RelatedUser.None)
            {
                if ((RelatedUser.PreviousExecuter & excluded) > 0)
                {
                    // The PreviousExecuter exclusion rejects the handover user of the context,
                    // when there is one.
                    if (context.Handover.HasValue)
                    {
                        if (identity.UserName == context.Handover.Value.UserName)
                        {
                            return false;
                        }
                    }
                }
                if ((RelatedUser.Creator & excluded) > 0 &&
                    context.FlowCreator.HasValue)
                {
                    if (identity.UserName == context.FlowCreator.Value.UserName)
                    {
                        return false;
                    }
                }
                // Under the same PreviousExecuter bit, names put into ExcludeAssigned (for example
                // by Transfer) are matched against both the login name and the real name.
                if ((RelatedUser.PreviousExecuter & excluded) > 0 &&
                    executor.ExcludeAssigned != null)
                {
                    if (Util.ContainsItem(executor.ExcludeAssigned, identity.UserName) ||
                        Util.ContainsItem(executor.ExcludeAssigned, identity.RealName))
                    {
                        return false;
                    }
                }
            }
            return true;
        }
        #endregion

        #region 条件比较
        /// <summary>
        /// 获取字段当前值的分割后数组值。
        /// </summary>
        /// <param name="athment">附件或记录项对象</param>
        /// <param name="fieldName">字段内部名</param>
        /// <returns>分割后的数组值</returns>
        static string[] GetUserValues(object athment, string fieldName)
        {
            // Null is returned for an empty field name, an unsupported object type, a field that
            // is missing or not a user field, or an empty value.
            if (string.IsNullOrEmpty(fieldName))
            {
                return null;
            }
            ObjItem item = athment as ObjItem;
            if (item == null)
            {
                // An ObjIndex reads the single stored value from the database by template and
                // record id.
                if (athment is ObjIndex index)
                {
                    Field field = Fields.getField(index.TempletID, fieldName);
                    if (field != null && Fields.IsUserField(field))
                    {
                        string value = (string)Data.getValue(index.TempletID, fieldName, index.RecordID);
                        if (!string.IsNullOrEmpty(value))
                        {
                            return value.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                        }
                    }
                }
                return null;
            }
            // An ObjItem reads the value from the loaded record, turns it into text, and splits it
            // on Comm.SplitChrs with empty entries dropped.
            Field itemField = Fields.getField(item.TempletId, fieldName);
            if (itemField != null && Fields.IsUserField(itemField))
            {
                string value = Util.AsText(Data.getFieldValue(item, itemField));
                if (!string.IsNullOrEmpty(value))
                {
                    return value.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                }
            }
            return null;
        }
        #endregion
    
        /// <summary>
        /// 身份是否在执行者定义的人员范围内（不计排除项）
        /// </summary>
        static bool MatchExecutor(Identity identity, Executor executor, NodeContext context)
        {
            // The match is by login name against the keys returned by getExerUsers. Exclusions are
            // applied only by IsExecutor.
            return getExerUsers(executor, context).ContainsKey(identity.UserName);
        }
}
}
