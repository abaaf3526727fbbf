/*
 * Advances a workflow by one step when a user, or an automatic follow-up, processes a task, and
 * then sends the notifications that result. ProcessTask first checks the form, the task and the
 * user's right to act. It then works out the next steps and who executes each one, outside any
 * transaction. Next, in one database transaction, it re-checks the task, updates its state,
 * inserts the next tasks, writes the step event and the user's history, and either ends, vetoes or
 * snapshots the flow. After the commit it sends completion, end, start and veto notices, registers
 * deadline reminders, and recursively processes any queued follow-up tasks. getExcludedNodesSql
 * supplies the node filter used whenever "other in-progress tasks" are counted or cancelled.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Serialization;
using System.Linq;
using System.Linq.Expressions;
using System.Net;
using velleno.Model;
using velleno.Utility;
using Microsoft.Practices.EnterpriseLibrary.Data;
using Newtonsoft.Json;
using HtmlAgilityPack;

namespace velleno
{
    public static partial class wf
    {
        /// <summary>
        /// Returns a ProcessResult whose Message gathers warnings from this call and from any
        /// recursive auto-processing. nextSteps, dictExer and dictTime carry the caller's choices
        /// of next steps, executors and deadlines. nextSteps is replaced when the node decides its
        /// next steps by condition or when autoTransfer is set. openTime is when the user opened
        /// the form and is used to detect concurrent edits. Any Exception thrown before tran.Commit
        /// leaves the database unchanged.
        /// </summary>
        public static ProcessResult ProcessTask(int taskId, FlowNode curNode, ObjItem objItem, List<FlowNode> nextSteps,
            Dictionary<string, Executor> dictExer, Dictionary<string, DateTime> dictTime, Identity uid,
            ProcessAction action, string opinion, DateTime openTime, bool autoTransfer = false)
        {
            // The flow instance supplies the flow definition, subject, creator, planned end time
            // and state that every later check relies on.
            var flow = getFlowInstance(objItem.TempletId, objItem.ID);
            // Processing the start node means submitting the flow, so it goes through SubmitFlow
            // and skips every check and task-generation step below.
            if (curNode.ID == StartNodeID)
            {
                // SubmitFlow returns a non-empty string only for warnings. The flow is already
                // submitted at that point, so the text gets a prefix instead of being treated as a
                // failure.
                var msg = SubmitFlow(uid, flow.FlowDefine, objItem.ID, flow.Subject, flow.EndTime, nextSteps, dictExer, dictTime);
                if (!String.IsNullOrEmpty(msg))
                {
                    msg = "流程已提交，但：" + msg;
                }
                return new ProcessResult(msg, new StringCollection(), false);
            }

            #region 校验数据
            // Rejects the save when someone else changed the record after this user opened it. For
            // example, opened at 10:00 and modified by another user at 10:05, so the user must
            // reopen. The user's own later edits are allowed.
            if (objItem.LastModified > openTime && objItem.LastMender != uid.UserName)
                throw new Exception("表单数据已被 " + Users.getDisplayName(objItem.LastMender) + " 修改，请重新打开处理！");

            // 意见过长
            if (!String.IsNullOrEmpty(opinion) && opinion.Length > 4000)
                throw new Exception("处理意见内容过长！");
            #endregion

            // res starts with an empty message. Warnings for skipped next steps are appended to it
            // with "\\n" separators as the loop below runs.
            ProcessResult res = new ProcessResult("", new StringCollection(), false);

            // 检查任务状态
            var taskInstance = getTask(taskId);
            // getTask returns a nullable. An empty value means the task row was deleted while the
            // user had it open.
            if (!taskInstance.HasValue)
                throw new Exception("当前任务已被删除！");
            var task = taskInstance.Value;
            var template = Templets.getTempletById(objItem.TempletId);
            FlowNode endStep = flow.FlowDefine.EndNode;
            // The context initially describes the current task (its handover and the executor
            // chosen by the previous step). It is passed to getExerUsers when resolving the next
            // steps' executors.
            var noCtx = new NodeContext
            {
                FlowCreator = flow.Creator,
                Handover = task.Handover,
                ExecutorAssignedByPrev = task.ExecutorByPrev,
                Record = objItem
            };

            // 检查是否有权处理
            if (!autoTransfer)
            {
                var curSteps = new List<FlowNode> { curNode };
                // Only the current node is checked. Auto-transfer calls skip this because they act
                // for the system rather than for an assigned executor.
                if (!IsRealExecutor(flow, new UserInfo(uid.ID, uid.UnitID, uid.UserName, uid.RealName), curSteps))
                    throw new Exception("您(" + getIdentityText(uid) + ")当前不能处理该任务！");
            }

            DateTime now = DateTime.Now;
            string stNow = now.ToString(Time.Default);
            string sqlNow = Time.getSqlTime(now);
            string formID = flow.ID.ToString();
            // These three strings build the text of the step event. nextText lists the names of
            // the next nodes, nextExer the pipe-joined executor ids, and nextTexter the resolved
            // display names.
            string nextText = "", nextExer = "", nextTexter = "";

            // participators is fetched lazily and reused across the several notification blocks,
            // so the participant query runs at most once per target kind.
            System.Collections.Generic.Dictionary<string, int> participators = null;
            Dictionary<string, int> curExers = null;

            // From here on the context describes the tasks about to be created. The current user
            // becomes their handover, and no executor has yet been assigned by the previous step.
            noCtx.Handover = uid;
            noCtx.ExecutorAssignedByPrev = null;

            #region 智能检查工作流流转条件
            // Next steps are decided by the server when the node has successors and the user does
            // not pick among two or more of them. The node must also not pass on the first
            // executor, and at least one successor's condition must depend on a specific action.
            // In that case the steps the user submitted are ignored.
            bool autoNext = curNode.Nexts != null
                && (!curNode.ChoiceNextManually || curNode.Nexts.Count < 2)
                && !curNode.Coordinate.PassByOne
                && curNode.Nexts.Exists(n => n.FlowCondition != null && n.FlowCondition.ProcessAction != ProcessAction.Any);
            if (autoNext || autoTransfer)
            {
                // Recomputing here means a condition that changed since the form was opened can
                // yield steps the user was never shown. The executor and deadline checks below
                // raise "state changed" errors for that case.
                nextSteps = getNextSteps(flow, curNode, objItem, taskId, uid, action);
            }
            #endregion

            var tasks = new List<TaskAttrs>();
            bool finished = false;
            bool reachEnd = false;
            bool endFlow = false;
            bool flowReject = false;
            bool constraintMatched = false;
            Database db = Sys.db;

            #region 自动调整任务状态
            // onceState is this user's individual result, written to History. tranState is the
            // state the whole task moves to, which may depend on other executors of the same task
            // unless this is an auto-transfer.
            var onceState = getProcessedState(action, curNode.TaskType);
            var tranState = autoTransfer // 自动流转任务时，取“目标处理状态”
                ? onceState
                : getProcessedState(null, taskId, curNode, uid.UserName, action);
            // A rejection counts as a veto only when the node is configured for it. A veto skips
            // next-step generation entirely and cancels the flow inside the transaction.
            var rejectAsVeto = curNode.RejectToVeto && tranState == NodeState.Rejected;
            #endregion

            #region 自动检查会签条件
            if (Util.Have(nextSteps) && !rejectAsVeto)
            {
                // reachEnd means the end node is among the next steps. It is cleared when the end
                // node's join (WaitNodes) is not yet satisfied.
                reachEnd = nextSteps.Exists(item => item.Type == NodeType.End);
                if (reachEnd && Util.Have(endStep.WaitNodes))
                {
                    // 流程能否结束得看是否满足了会签节点
                    var sql = "select count(*) from Tasks where FlowID = " + formID + " and State in ("
                        + EndStates + ") and ID <> " + taskId + " and NodeID in ('" + Util.ListToString(endStep.WaitNodes, "','", false) + "')";
                    // The current task is excluded from the query but counts as done if it is one
                    // of the wait nodes. For example, with WaitNodes {A,B,C} and the current node
                    // A, two other finished tasks among B and C are required.
                    int waitCount = endStep.WaitNodes.Contains(curNode.ID) ? endStep.WaitNodes.Count - 1 : endStep.WaitNodes.Count;
                    // This count runs outside the transaction, so it reflects already committed
                    // tasks only.
                    if ((int)db.ExecuteScalar(CommandType.Text, sql) < waitCount)
                    {
                        reachEnd = false;
                    }
                }

                #region 自动检查执行人
                foreach (FlowNode node in nextSteps)
                {
                    // When the flow is about to end, only Transaction-type successors still get
                    // tasks. Other branches are dropped because the flow finishes.
                    if (reachEnd && node.TaskType != TaskType.Transaction)
                        continue;

                    if (node.Type == NodeType.End)
                        continue;

                    // Duplicate successors would otherwise create the same task twice in this
                    // call.
                    if (tasks.Exists(item => item.Node.ID == node.ID))
                        continue; // 可能出现重复的后续步骤，需要去重。

                    // 检查执行人
                    string executorXml = "";
                    Executor exer = node.Executor;

                    #region 使用指定的执行者
                    // In both "assigned by previous step" modes the previous step's choice comes
                    // from dictExer, keyed by node ID. The chosen executor is serialised into the
                    // task row so the assignment can be shown and reused.
                    bool assgined = Util.Is(exer.ExecutorMode, ExecutorMode.AssignByPrev, ExecutorMode.AssignByPrevInAssigned);
                    if (assgined)
                    {
                        if (dictExer == null)
                            throw new Exception("必须给“" + node.Name + "”指定处理者！");

                        if (!dictExer.TryGetValue(node.ID, out exer))
                        {
                            // Under autoNext the user did not choose the steps, so a missing entry
                            // means the computed steps differ from what the user saw. The error
                            // asks for a reopen rather than a choice.
                            throw new Exception(autoNext
                                ? "在您处理该任务期间，任务状态已发生变化，请重新打开任务进行处理！"
                                : "步骤“" + node.Name + "没有指定有效的处理者！");
                        }

                        executorXml = Util.XmlSerialiaze(exer);
                        noCtx.ExecutorAssignedByPrev = exer;
                    }
                    #endregion

                    // In this mode the user's choice is intersected with the configured range. The
                    // range is a clone of the node executor switched to Assigned mode, so it
                    // resolves to the fixed allowed set. Keys are user names compared
                    // case-insensitively.
                    if (node.Executor.ExecutorMode == ExecutorMode.AssignByPrevInAssigned)
                    {
                        // 指定的处理者只能在允许的范围内
                        Executor range = Util.FullClone(node.Executor);
                        range.ExecutorMode = ExecutorMode.Assigned;
                        var assignedExers = getExerUsers(exer, noCtx);
                        var allowedExers = getExerUsers(range, noCtx);
                        curExers = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                        foreach (var kvp in assignedExers)
                        {
                            if (allowedExers.ContainsKey(kvp.Key))
                            {
                                curExers.Add(kvp.Key, kvp.Value);
                            }
                        }

                        if (curExers.Count == 0)
                        {
                            if (assgined)
                            {
                                throw new Exception("请为“" + node.Name + "”步骤指定有效的处理者！");
                            }
                            res.Message += "步骤“" + node.Name + "”指定的“处理者”中没有有效的用户（在允许指定的范围内）！\\n";
                            continue;
                        }

                        // Reports how many chosen users were dropped. For example, 5 assigned and
                        // 3 inside the allowed range gives "2 excluded".
                        int excluded = assignedExers.Count - curExers.Count;
                        if (excluded > 0)
                        {
                            res.Message += "步骤“" + node.Name + "”指定的处理者，有" + excluded + "人未在允许指定的范围内，已被排除。\\n";
                        }
                    }
                    else
                    {
                        curExers = getExerUsers(exer, noCtx);

                        // An empty executor set is fatal when it was explicitly assigned or when
                        // it is the only successor, since the flow could not move. With several
                        // successors the step is skipped with a warning and the others proceed.
                        if (curExers.Count == 0)
                        {
                            if (assgined)
                            {
                                throw new Exception("请为“" + node.Name + "”步骤指定处理者！");
                            }
                            else
                            {
                                // [1]只有一个后续步骤：无法继续
                                if (nextSteps.Count == 1)
                                {
                                    throw new Exception("后续步骤“" + node.Name + "”，未找到有效的处理者！流程无法继续。");
                                }
                                // [2]
                                else
                                {
                                    res.Message += "步骤“" + node.Name + "”，未找到有效的处理者！\\n";
                                    continue;
                                }
                            }
                        }
                    }

                    // A deadline the previous step must set has to arrive in dictTime. Its absence
                    // under autoNext means the user was never shown this step.
                    if (autoNext && node.TimeLimit.TimeLimitMode == TimeLimitMode.AppointByPrev && dictTime.ContainsKey(node.ID) == false)
                    {
                        throw new Exception("在您处理该任务期间，任务状态已发生变化，请重新打开任务进行处理！");
                    }

                    #region 处理时限
                    // GetEndTime resolves the deadline from the node's rule, the caller's
                    // dictTime, the flow's planned end, and now.
                    DateTime endTime = GetEndTime(node, dictTime, flow.EndTime, now, objItem);

                    // Only deadlines supplied by the caller are validated. They must lie between
                    // now and the flow's planned end time, if one is set.
                    if (dictTime != null)
                    {
                        if (dictTime.ContainsKey(node.ID))
                        {
                            if (endTime < DateTime.Now)
                            {
                                throw new Exception("为“" + node.Name + "”指定的处理时限不应早于当前时间！");
                            }
                            if (flow.EndTime != null && endTime > flow.EndTime)
                            {
                                throw new Exception("为“" + node.Name + "”指定的处理时限超出了流程的计划完成时间！");
                            }
                        }
                    }
                    #endregion

                    // The pipe-joined id list is stored in Tasks.Exers. The permission check in
                    // the transaction matches that column with '%|id|%'.
                    string exers = Util.IntsToString(curExers.Values, "|", true);
                    var taskAsg = new TaskAttrs(node, executorXml, exers, curExers, endTime);

                    tasks.Add(taskAsg);
                }
                #endregion
            }
            #endregion

            // makeAction may return null when the template defines no event for this step. Every
            // later use of insertCmd is guarded for that. The bool flags a back or transfer
            // action.
            var insertCmd = makeAction(template, curNode, objItem, action == ProcessAction.回退 || action == ProcessAction.转交,
                task, now, opinion, uid);
            DbCommand transferTaskCmd = null;

            // One parameterised insert is prepared and reused for every next task. Only the
            // node-specific parameters are overwritten per task, so FlowID, PrevNodeID, State,
            // StartTime and Handover are shared by all tasks.
            if (tasks.Count > 0)
            {
                #region 【生成任务】
                // 批量插入，先准备命令
                const string cmdText = "insert into Tasks (FlowID, NodeID, NodeName, PrevNodeID, State, StartTime, EndTime, Executor, ExersCount, Exers, Handover, Auto) "
                                     + "values (@FlowID, @NodeID, @NodeName, @PrevNodeID, @State, @StartTime, @EndTime, @Executor, @ExersCount, @Exers, @Handover, @Auto)";
                transferTaskCmd = db.GetSqlStringCommand(cmdText);
                db.AddInParameter(transferTaskCmd, "FlowID", DbType.Int32, flow.ID);
                db.AddInParameter(transferTaskCmd, "NodeID", DbType.String, null);
                db.AddInParameter(transferTaskCmd, "NodeName", DbType.String, null);
                db.AddInParameter(transferTaskCmd, "PrevNodeID", DbType.String, curNode.ID);
                db.AddInParameter(transferTaskCmd, "State", DbType.Byte, (byte)TaskState.Working);
                db.AddInParameter(transferTaskCmd, "StartTime", DbType.DateTime, stNow);
                db.AddInParameter(transferTaskCmd, "EndTime", DbType.DateTime, Time.MaxTime.ToString(Time.Default));
                db.AddInParameter(transferTaskCmd, "Executor", DbType.String, null);
                db.AddInParameter(transferTaskCmd, "ExersCount", DbType.Int32, 0);
                db.AddInParameter(transferTaskCmd, "Exers", DbType.String, null);
                db.AddInParameter(transferTaskCmd, "Handover", DbType.String, uid.ToString());
                db.AddInParameter(transferTaskCmd, "Auto", DbType.String, null);
                #endregion
            }

            #region 依次为后续任务循环生成任务、批阅历史记录
            // Maps a newly inserted task ID to its node and the action to apply. These tasks are
            // processed by recursive calls only after this call's transaction commits and its
            // notices are sent.
            var autoProcesses = new Dictionary<int, KeyValuePair<FlowNode, ProcessAction>>();

            using (DbConnection conn = db.CreateConnection())
            {
                conn.Open();
                DbTransaction tran = conn.BeginTransaction();

                // Re-checks, inside the transaction, that the task is still in progress. Unless
                // auto-transferring, it also checks that the user is still among its executors and
                // has no finished History row for it, which blocks double processing.
                string sqlCheck = "select top 1 1 from Tasks as b where ID = " + taskId + " and State in ("
                                 + IngStates + ")";
                if (!autoTransfer) // 自动流转时不做权限判断
                {
                    sqlCheck += " and Exers like '%|" + uid.ID + "|%' and not exists ("
                        + "select ID from History where TaskID = b.ID and Exer = @Exer"
                        + " and State <> " + (int)TaskState.Working + ")";
                }
                DbCommand checkCmd = db.GetSqlStringCommand(sqlCheck);
                if (!autoTransfer)
                {
                    db.AddInParameter(checkCmd, "Exer", DbType.String, uid.UserName);
                }
                // In a flow that is no longer running, only Transaction-type tasks may still be
                // processed.
                bool notPassedBy =
                    (flow.State != FlowState.Running && curNode.TaskType != TaskType.Transaction)
                    || Util.IsDbNullOrNull(db.ExecuteScalar(checkCmd, tran)); // 找到符合条件的任务则放行
                if (notPassedBy)
                {
                    throw new Exception("由于任务状态发生变化，您现在已不能处理该任务！");
                }

                // 检查流转条件
                bool passable = autoTransfer || TaskPassable(taskId, curNode, flow, uid.UserName
                    , action == ProcessAction.回退 || action == ProcessAction.转交, tran);
                // A passable task with several manually chosen successors but no resolved step
                // would silently stall, so it is refused.
                if (passable && !Util.Have(nextSteps) && curNode.ChoiceNextManually && curNode.Nexts != null && curNode.Nexts.Count > 1)
                    throw new Exception("当前无法流转到指定的步骤！");

                // The task row is updated only when its state actually changes. FinishTime is set
                // only for completed states.
                finished = IsCompleted(tranState);
                if (tranState != task.State)
                    db.ExecuteNonQuery(tran, CommandType.Text, "update Tasks set State = " + (byte)tranState + (finished ? ", FinishTime = " + sqlNow : "") + " where ID = " + taskId);

                // A veto ends the flow as Vetoed and cancels every task not already in an end
                // state, including tasks of other branches.
                if (passable && rejectAsVeto)
                {
                    // 否决流程
                    db.ExecuteNonQuery(tran, CommandType.Text, "update WorkFlows set State = " + (byte)FlowState.Vetoed + ", FinishTime = " + sqlNow + " where ID = " + formID);
                    db.ExecuteNonQuery(tran, CommandType.Text, "update Tasks set State = " + (byte)TaskState.已取消 + ", FinishTime = " + sqlNow + " where FlowID = " + formID + " and not State in (" + EndStates + ")");

                    res.Message = "流程已否决！";
                    res.FlowFinished = false;

                    flowReject = true;
                }
                else
                {
                    #region 批量插入下一步骤任务。
                    if (passable && transferTaskCmd != null)
                    {
                        foreach (var t in tasks)
                        {
                            var nextStep = t.Node;
                            AutoProcess autoProcess = nextStep.AutoProcess;
                            // For a join step, the next task is created only once enough
                            // predecessor nodes have finished. Otherwise this branch waits and a
                            // later predecessor creates it.
                            if (Util.Have(nextStep.WaitNodes))
                            {
                                // 会签任务，看是否已完成足够的前序步骤（当前任务正在处理中，还需+1），之前不流转
                                var sql = "select count(*) from Tasks where FlowID = " + formID + " and State in ("
                                    + EndStates + ") and ID <> " + taskId + " and NodeID in ('"
                                    + Util.ListToString(nextStep.WaitNodes, "','", false) + "')";
                                // Limiting the count to tasks started after the last run of this
                                // join node ignores finishes from earlier passes, for example
                                // after the flow looped back.
                                object lastRun = db.ExecuteScalar(tran, CommandType.Text, "select max(StartTime) from Tasks where FlowID = " + formID + " and NodeID = '" + nextStep.ID + "'");
                                if (lastRun is DateTime)
                                {
                                    // 限定是本次流转的任务
                                    sql += " and StartTime > " + Time.getSqlTime((DateTime)lastRun);
                                }
                                int nPassedNodes = (int)db.ExecuteScalar(tran, CommandType.Text, sql);
                                if (nextStep.WaitNodes.Contains(curNode.ID))
                                {
                                    nPassedNodes++;
                                }
                                // For example, with WaitNodes {X,Y}, a finished Y and the current
                                // node X give 2, so the task is created. With Y still open the
                                // count is 1 and the step is skipped.
                                if (nPassedNodes < nextStep.WaitNodes.Count)
                                {
                                    continue;
                                }
                            }

                            transferTaskCmd.Parameters[Comm.ParamPrefix + "NodeID"].Value = nextStep.ID;
                            transferTaskCmd.Parameters[Comm.ParamPrefix + "NodeName"].Value = nextStep.Name;
                            transferTaskCmd.Parameters[Comm.ParamPrefix + "EndTime"].Value = t.EndTime.ToString(Time.Default);
                            transferTaskCmd.Parameters[Comm.ParamPrefix + "Executor"].Value = t.ExecutorXML;
                            transferTaskCmd.Parameters[Comm.ParamPrefix + "ExersCount"].Value = t.DictExers.Count;
                            transferTaskCmd.Parameters[Comm.ParamPrefix + "Exers"].Value = t.Exers;
                            // OnRepeat auto-processing is done in this method (see autoProcesses),
                            // so only other auto modes are stored on the task for handling
                            // elsewhere.
                            transferTaskCmd.Parameters[Comm.ParamPrefix + "Auto"].Value = autoProcess == null || autoProcess.Mode == AutoMode.OnRepeat
                                ? (object)DBNull.Value : Util.XmlSerialiaze(autoProcess);

                            db.ExecuteNonQuery(transferTaskCmd, tran);

                            t.Transfered = true;

                            res.TransferedNexts.Add(t.Node.Name);

                            #region 准备提示信息
                            // Texts are collected only when there is an event command to fill with
                            // them.
                            if (insertCmd != null)
                            {
                                nextExer += t.Exers + "|";
                                nextText += t.Node.Name + "，";
                            }
                            #endregion

                            // When the current user is an executor of an OnRepeat step, that step
                            // is processed for them straight away with the configured action. Its
                            // ID is read back as the newest task of that node handed over by this
                            // user.
                            if (autoProcess != null && autoProcess.Mode == AutoMode.OnRepeat)
                            {
                                // 自己有权处理的任务，随后自动处理
                                if (t.DictExers.ContainsKey(uid.UserName))
                                {
                                    DbCommand nextIdCmd = db.GetSqlStringCommand("select max(ID) from Tasks where FlowID = " + flow.ID + " and NodeID = '" + t.Node.ID + "' and Handover = @Handover");
                                    db.AddInParameter(nextIdCmd, "Handover", DbType.String, uid.ToString());
                                    var nextTaskId = (int)db.ExecuteScalar(nextIdCmd, tran);
                                    autoProcesses.Add(nextTaskId, new KeyValuePair<FlowNode, ProcessAction>(t.Node, (ProcessAction)Enum.Parse(typeof(ProcessAction), autoProcess.Action.ToString(), false)));
                                }
                            }
                        }
                    }
                    #endregion

                    #region 检查流程能否继续流转
                    // After a completed task that did not reach the end, at least one task must be
                    // in progress among the defined Normal nodes. That means either a task just
                    // created or another branch still open. Otherwise the flow would stall, so the
                    // whole transaction is abandoned.
                    if (finished && passable && !reachEnd && Util.Have(curNode.Nexts))
                    {
                        string sql = "select top 1 1 from Tasks where FlowID = " + formID
                            + " and State in (" + IngStates + ") and ID <> " + taskId
                            + getExcludedNodesSql(flow.FlowDefine);
                        if (!tasks.Exists(item => item.Transfered)
                            && Util.IsDbNullOrNull(db.ExecuteScalar(tran, CommandType.Text, sql)))
                        {
                            throw new Exception("当前状态下，流程无法继续流转。请满足流转条件后再试，或修改流程设计后重新发起流程。");
                        }
                    }
                    #endregion
                }

                // The flow ends only if the task may pass, an end step was reached and its join
                // condition holds, and no veto happened.
                endFlow = passable && reachEnd && !rejectAsVeto;

                #region 写入步骤事件
                if (finished && insertCmd != null)
                {
                    if (endFlow)
                    {
                        nextText += "结束";
                    }

                    // InputHasExName presumably reports whether the event expects executor names.
                    // The ids are then normalised for the IN list, for example "3|5||7|" becomes
                    // "3,5,7".
                    if (InputHasExName(insertCmd.Parameters))
                    {
                        nextExer = Regex.Replace(nextExer.Trim('|'), "\\|+", ",");

                        if (!String.IsNullOrEmpty(nextExer))
                        {
                            string sql = null;
                            // With real names enabled, an empty RealName falls back to UserName.
                            // Access needs iif instead of CASE.
                            if (Sys.EnRealName)
                            {
                                if (Sys.IsAccess)
                                {
                                    sql = "select iif(RealName is null or RealName = '', UserName, RealName) from UserExInfo where ID in (" + nextExer + ")";
                                }
                                else
                                {
                                    sql = "select case when RealName is null or RealName = '' then UserName else RealName end from UserExInfo where ID in (" + nextExer + ")";
                                }
                            }
                            else
                            {
                                sql = "select UserName from UserExInfo where ID in (" + nextExer + ")";
                            }
                            var names = new StringBuilder();
                            using (IDataReader reader = db.ExecuteReader(tran, CommandType.Text, sql))
                            {
                                while (reader.Read())
                                {
                                    names.Append(reader.GetString(0) + "，");
                                }
                            }
                            nextTexter = names.ToString().TrimEnd('，');
                        }
                    }

                    // Placeholders in the event command are filled here. Field-valued parameters
                    // receive the next executors' names, and "$NextNode$" receives the node names,
                    // such as "B，C" or "B，结束".
                    foreach (DbParameter para in insertCmd.Parameters)
                    {
                        if (para.Value is Field)
                        {
                            para.Value = nextTexter;
                        }
                        else if ((para.Value as string) == "$NextNode$")
                        {
                            para.Value = nextText.TrimEnd('，');
                        }
                    }

                    try
                    {
                        // constraintMatched records that the event actually wrote rows. It later
                        // causes the event fields to be snapshotted and the template's edit
                        // reminders to be checked.
                        constraintMatched = db.ExecuteNonQuery(insertCmd, tran) > 0;
                    }
                    catch (Exception ex)
                    {
                        // A truncation error from the database is turned into a message that the
                        // event's target field is too short.
                        if (ex.Message.Contains("将截断") || ex.Message.Contains("truncated"))
                        {
                            throw new Exception("该步骤的事件设置中，指定的字段长度不够，写入失败！");
                        }
                    }
                }
                #endregion

                #region 更新我的处理历史
                DbCommand historyCmd = db.GetSqlStringCommand("update History set State = " + (byte)onceState
                    + ", [Time] = " + sqlNow + ", [Percent] = 0, [Ment] = @Ment where TaskID = "
                    + taskId + " and Exer = @Exer");
                db.AddInParameter(historyCmd, "Ment", DbType.String, opinion);
                db.AddInParameter(historyCmd, "Exer", DbType.String, uid.UserName);
                // Updates this user's existing History row for the task. If none exists, it
                // inserts one, so an entry is always written.
                if (db.ExecuteNonQuery(historyCmd, tran) < 1)
                {
                    historyCmd.CommandText = "insert into History (FlowID,TaskID,State,Exer,Uid,[Time],[Ment]) " + "values ("
                        + formID + "," + taskId + "," + (byte)onceState + ",@Exer,@Uid," + sqlNow + ",@Ment)";
                    historyCmd.Parameters.Clear();
                    db.AddInParameter(historyCmd, "Exer", DbType.String, uid.UserName);
                    db.AddInParameter(historyCmd, "Uid", DbType.String, uid.ToString());
                    db.AddInParameter(historyCmd, "Ment", DbType.String, opinion);
                    db.ExecuteNonQuery(historyCmd, tran);// 有些操作如管理员强制执行时当前用户没有批阅历史记录
                }
                #endregion

                #region 结束流程或记录步骤
                // Ending the flow runs the end node's own event, marks the flow Finished, cancels
                // unfinished tasks of defined Normal nodes and removes its snapshots.
                if (endFlow)
                {
                    insertCmd = makeAction(template, endStep, objItem, action == ProcessAction.回退 || action == ProcessAction.转交, null, now, null, uid);
                    if (insertCmd != null && db.ExecuteNonQuery(insertCmd, tran) > 0) // 需要给结束步骤重新插入一条
                        constraintMatched = true;

                    db.ExecuteNonQuery(tran, CommandType.Text, "update WorkFlows set State = " + (byte)FlowState.Finished + ", FinishTime = " + sqlNow + " where ID = " + formID);
                    db.ExecuteNonQuery(tran, CommandType.Text, "update Tasks set State = " + (byte)TaskState.已取消 + ", FinishTime = " + sqlNow + " where FlowID = " + formID + " and not State in (" + EndStates + ")"
                        + getExcludedNodesSql(flow.FlowDefine));
                    db.ExecuteNonQuery(tran, CommandType.Text, "delete from Snapshot where FlowID = " + formID);
                }
                else if (finished)
                {
                    // When the task finished without ending the flow, a snapshot is stored. It
                    // includes the event's parameter values when the event wrote rows, keyed by
                    // parameter name without '@'.
                    Dictionary<string, object> fields = new Dictionary<string, object>();
                    if (constraintMatched && insertCmd != null)
                    {
                        foreach (DbParameter para in insertCmd.Parameters)
                        {
                            fields.Add(para.ParameterName.TrimStart('@'), para.Value);
                        }
                    }
                    insertSnapshot(tran, flow.FlowDefine, objItem, fields, uid, flow.ID, taskId, curNode.ID, curNode.Name, now);
                }
                #endregion
                // Everything from the permission re-check to here is committed together.
                // Notifications below run only after a successful commit.
                tran.Commit();
            }
            #endregion

            Time.SetLastTaskChanged();
            #region 【发出提示消息】

            // The relative link is used in in-system messages. The full URL is used in external
            // channels such as mail.
            string urlPrefix = "detail.aspx?tid=" + flow.TempletID + "&rid=" + flow.FormID + "&mode=flow";
            string fullUrlPrefix = Comm.getFullUrl(urlPrefix, true);

            if (finished)
            {
                #region 通知任务处理者
                // OnComplete is a bit set. FlowParticipant replaces the other targets. Otherwise
                // the task executors, creator and handover are combined, each keyed by user name
                // so duplicates collapse.
                Notify notify = curNode.Notify;
                NotifyTarget oTargets = notify.OnComplete;
                if (notify.NotifyWays != NotifyWay.None && oTargets != NotifyTarget.None)
                {
                    if (Util.IntHasBit((int)oTargets, (int)NotifyTarget.FlowParticipant))
                    {
                        participators = getFlowParticipator(flow.ID, flow.Creator);
                        curExers = participators;
                    }
                    else
                    {
                        curExers = Util.IntHasBit((int)oTargets, (int)NotifyTarget.TaskExecutor) ? getTaskExers(taskId) : new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                        if (Util.IntHasBit((int)oTargets, (int)NotifyTarget.FlowCreator))
                        {
                            curExers[flow.Creator.UserName] = flow.Creator.ID;
                        }
                        if (Util.IntHasBit((int)oTargets, (int)NotifyTarget.Handover))
                        {
                            curExers[task.Handover.Value.UserName] = task.Handover.Value.ID;
                        }
                    }

                    string remindSub = template.Name + "“" + flow.Subject + "｜" + curNode.Name, phase;
                    string subject = remindSub + "”处理完毕";
                    string content = remindSub + "”已于" + now.ToString(Time.CN_Short) + "由" + Users.getDisplayName(uid);
                    // With several executors and no pass-by-one rule, the message says this user
                    // was the last to finish.
                    if (task.ExerCount > 1 && !curNode.Coordinate.PassByOne)
                        content += "最后";
                    content += "处理完毕。";

                    if (curNode.TaskType == TaskType.Approve)
                    {
                        content += "处理结果：" + (tranState == NodeState.Rejected ? curNode.RejectText : curNode.PassText);
                    }

                    phase = WebUtility.HtmlEncode(content) + " <a href='" + urlPrefix + "'>点此查看详情</a>";
                    string phase2 = WebUtility.HtmlEncode(content) + "请<a href='" + fullUrlPrefix + "'>登录系统查看详情</a>。";

                    // MakeRemindInfo receives one plain text and three HTML variants. Two of them
                    // carry the relative link and the middle one the full URL.
                    var remindInfo = Reminds.MakeRemindInfo("系统通知", content, phase, phase2, phase);
                    Reminds.Notify(notify.NotifyWays, new RemindTo(curExers), subject, remindInfo, null, Sys.Identity.UserName);
                }
                #endregion

                #region 通知流程参与人（发起人）：流程结束
                if (endFlow)
                {
                    notify = endStep.Notify;
                    oTargets = notify.OnComplete;
                    if (notify.NotifyWays != NotifyWay.None && oTargets != NotifyTarget.None)
                    {
                        if (Util.IntHasBit((int)oTargets, (int)NotifyTarget.FlowParticipant))
                        {
                            // Reuses the participant list if the completion notice already loaded
                            // it.
                            curExers = participators ?? getFlowParticipator(flow.ID, flow.Creator);
                        }
                        else
                        {
                            curExers = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                            if (Util.IntHasBit((int)oTargets, (int)NotifyTarget.FlowCreator))
                            {
                                curExers.Add(flow.Creator.UserName, flow.Creator.ID);
                            }
                        }

                        var remindSub = template.Name + "《" + flow.Subject + "》";
                        var subject = remindSub + "已结束流程";
                        remindSub += "已于 " + now.ToString(Time.CN_Short);
                        var content = remindSub + " 结束流程，请登录系统查看详情！";

                        var phase2 = WebUtility.HtmlEncode(remindSub) + " 结束流程，请<a href='" + fullUrlPrefix + "'>登录系统查看详情</a>！";
                        var phase = WebUtility.HtmlEncode(remindSub) + " 结束流程。<a href='" + urlPrefix + "'>点此查看详情</a>！";

                        var remindInfo = Reminds.MakeRemindInfo("系统通知", content, phase, phase2, phase);
                        Reminds.Notify(notify.NotifyWays, new RemindTo(curExers), subject, remindInfo, null, Sys.Identity.UserName);
                    }
                }
                #endregion

                // Nodes that will be auto-processed by this user get no start notice, since their
                // task is handled immediately.
                Dictionary<string, string> dictAutoNodes = autoProcesses.ToDictionary(kvp => kvp.Value.Key.ID, kvp => "");
                #region 通知被分派任务的用户
                foreach (var t in tasks)
                {
                    if (!t.Transfered) // 流转条件不满足的，前面已跳过
                        continue;

                    var node = t.Node;
                    notify = node.Notify;
                    if (notify.NotifyWays != NotifyWay.None)
                    {
                        oTargets = notify.OnStart;
                        #region 任务开始提示
                        if (oTargets != NotifyTarget.None && !dictAutoNodes.ContainsKey(node.ID))
                        {
                            if (Util.IntHasBit((int)oTargets, (int)NotifyTarget.FlowParticipant))
                            {
                                if (participators == null)
                                {
                                    // This overload builds participants from the new tasks and the
                                    // current user, not from the flow ID.
                                    participators = getFlowParticipator(tasks, uid);
                                }
                                curExers = new Dictionary<string, int>(participators, StringComparer.OrdinalIgnoreCase);
                            }
                            else
                            {
                                curExers = Util.IntHasBit((int)oTargets, (int)NotifyTarget.TaskExecutor) ? new Dictionary<string, int>(t.DictExers, StringComparer.OrdinalIgnoreCase) : new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                                if (Util.IntHasBit((int)oTargets, (int)NotifyTarget.FlowCreator))
                                {
                                    curExers[flow.Creator.UserName] = flow.Creator.ID;
                                }
                                if (Util.IntHasBit((int)oTargets, (int)NotifyTarget.Handover))
                                {
                                    curExers[uid.UserName] = uid.ID;
                                }
                            }

                            // Recipients who are executors of the new task get a to-do notice.
                            // Others, such as the creator or handover, get an informational
                            // "submitted" notice. Membership is tested by user ID.
                            var dictUncertainExers = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                            var dictCertainExers = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                            foreach (var kvp in curExers)
                            {
                                if (t.DictExers.ContainsValue(kvp.Value))
                                {
                                    dictUncertainExers.Add(kvp.Key, kvp.Value);
                                }
                                else
                                {
                                    dictCertainExers.Add(kvp.Key, kvp.Value);
                                }
                            }
                            if (dictUncertainExers.Count > 0)
                            {
                                var subject = "收到待办事项：" + flow.Subject + "｜" + node.Name;
                                var content = "收到待办事项“" + flow.Subject + "｜" + node.Name + "”（"
                                    + Users.getDisplayName(flow.Creator) + flow.StartTime.Value.ToString(Time.CN_Date) + "发起流程）";
                                // Time.MaxTime marks "no deadline", so the planned completion time
                                // is added only for real deadlines.
                                if (t.EndTime < Time.MaxTime)
                                    content += "，计划" + Time.getShortTimeText(t.EndTime, false) + "完成";
                                var phase2 = WebUtility.HtmlEncode(content) + "，请<a href='" + fullUrlPrefix + "'>登录系统查看和处理</a>。";
                                content += "，请及时处理！";
                                var phase = WebUtility.HtmlEncode(content) + " <a href='" + urlPrefix + "'>点此查看</a>。";
                                Reminds.Notify(notify.NotifyWays, new RemindTo(dictUncertainExers), subject, Reminds.MakeRemindInfo("系统通知", content, phase, phase2, phase), null, Sys.Identity.UserName);
                            }
                            if (dictCertainExers.Count > 0)
                            {
                                var subject = "流程《" + flow.Subject + "》已提交" + node.Name;
                                var content = Users.getDisplayName(flow.Creator) + "于 " + Time.getShortTimeText(flow.StartTime.Value, false) + "发起的《" + flow.Subject
                                    + "》已提交“" + t.Node.Name + "”";
                                if (t.EndTime < Time.MaxTime)
                                    content += "，计划" + Time.getShortTimeText(t.EndTime, false) + "完成";
                                var phase2 = WebUtility.HtmlEncode(content) + "，请<a href='" + fullUrlPrefix + "'>登录系统查看详情</a>。";
                                content += "。";
                                var phase = WebUtility.HtmlEncode(content) + " <a href='" + urlPrefix + "'>点此查看</a>。";
                                Reminds.Notify(notify.NotifyWays, new RemindTo(dictCertainExers), subject, Reminds.MakeRemindInfo("系统通知", content, phase, phase2, phase), null, Sys.Identity.UserName);
                            }
                        }
                        #endregion

                        #region 到期通知
                        // Timed reminders need the new task's ID. It is read back as the newest
                        // task of the node, outside the committed transaction.
                        if (t.EndTime < Time.MaxTime && (notify.OnBefore != NotifyTarget.None || notify.OnTimeout != NotifyTarget.None))
                        {
                            var nextTask = db.ExecuteScalar(CommandType.Text,
                                "select max(ID) from Tasks where FlowID = " + flow.ID + " and NodeID = '" + t.Node.ID + "'");
                            if (nextTask is int)
                            {
                                int nextTaskId = (int)nextTask;
                                if (notify.OnBefore != NotifyTarget.None)
                                {
                                    // calcNotifyExers returns the recipients in Key and those to
                                    // exclude in Value. It may fill participators through ref for
                                    // later reuse.
                                    var x = calcNotifyExers(notify.OnBefore, ref participators, tasks, t.DictExers.Values, flow.Creator, uid);
                                    Reminds.AddTimedNotify(new Notifier
                                    {
                                        TaskID = nextTaskId,
                                        Name = flow.Subject + "｜" + node.Name + " 到期前提醒",
                                        Exer = x.Key,
                                        NotExer = x.Value,
                                        NotifyWay = notify.NotifyWays,
                                        NotifyTime = Time.addTimeSpan(t.EndTime, -notify.BeforeNumber, notify.BeforeTimeUnit)
                                    });
                                }
                                if (notify.OnTimeout != NotifyTarget.None)
                                {
                                    var x = calcNotifyExers(notify.OnTimeout, ref participators, tasks, t.DictExers.Values, flow.Creator, uid);
                                    Reminds.AddTimedNotify(new Notifier
                                    {
                                        TaskID = nextTaskId,
                                        Name = flow.Subject + "｜" + node.Name + " 到期提醒",
                                        Exer = x.Key,
                                        NotExer = x.Value,
                                        NotifyWay = notify.NotifyWays,
                                        NotifyTime = t.EndTime
                                    });
                                }
                            }
                        }
                        #endregion
                    }
                }
                #endregion
            }

            if (flowReject)
            {
                #region 通知流程参与人（发起人）：流程被否决
                // Veto notices use the start node's OnStart targets. Recipients are the
                // participants or the creator, as configured.
                var notify = flow.FlowDefine.StartNode.Notify;
                if (notify.OnStart != NotifyTarget.None && notify.NotifyWays != NotifyWay.None)
                {
                    if (Util.IntHasBit((int)notify.OnStart, (int)NotifyTarget.FlowParticipant))
                    {
                        curExers = participators ?? getFlowParticipator(flow.ID, flow.Creator);
                    }
                    else
                    {
                        curExers = new Dictionary<string, int>();
                    }
                    if (Util.IntHasBit((int)notify.OnStart, (int)NotifyTarget.FlowCreator))
                    {
                        curExers[flow.Creator.UserName] = flow.Creator.ID;
                    }
                    var remindInfo = new RemindContent
                    {
                        MsgContent = "流程“<a href='" + urlPrefix + "'>" + WebUtility.HtmlEncode(flow.Subject) + "</a>”已于"
                                    + Time.getShortTimeText(now, false) + "被" + WebUtility.HtmlEncode(Users.getDisplayName(uid)) + "否决" + (String.IsNullOrEmpty(opinion) ? "！" : "：" + opinion)
                    };
                    // The SMS text is the HTML message with tags removed and entities decoded.
                    remindInfo.SmsContent = WebUtility.HtmlDecode(Util.ClearHtmlTags(remindInfo.MsgContent, false));
                    remindInfo.MailContent = "流程“<a href='" + fullUrlPrefix + "'>" + WebUtility.HtmlEncode(flow.Subject) + "</a>”已于"
                                    + Time.getShortTimeText(now, false) + "被" + WebUtility.HtmlEncode(Users.getDisplayName(uid)) + "否决" + (String.IsNullOrEmpty(opinion) ? "！" : "：" + opinion);
                    remindInfo.WeixinContent = remindInfo.MailContent;
                    Reminds.Notify(notify.NotifyWays, new RemindTo(curExers), flow.Subject + " 被否决！", remindInfo, null, Sys.Identity.UserName);
                }
                #endregion
            }

            if (constraintMatched)
            {
                // Runs the template's edit-time reminder checks only when a step event actually
                // changed data.
                Reminds.CheckRemind(template, CheckMoment.Edit, now, 0);
            }

            #endregion
            // Each queued auto task is processed by a recursive call as this user with the stored
            // action. Passing Time.MaxTime as openTime means the concurrent-edit check can never
            // fire. Null next steps and executor choices leave those decisions to the recursive
            // call.
            foreach (var kvp in autoProcesses)
            {
                var p = ProcessTask(kvp.Key, kvp.Value.Key, objItem, null, null, null, uid, kvp.Value.Value,
                    "<span class='gray'>[自动处理]</span>", Time.MaxTime);
                // Messages from each auto-processed step are appended to the result, prefixed with
                // that step's name.
                if (!String.IsNullOrEmpty(p.Message))
                {
                    res.Message += "\\n步骤“" + kvp.Value.Key.Name + "”：" + p.Message;
                }
            }

            return res;
        }
    
        /// <summary>
        /// 只计流程定义中的任务步骤，沟通等附加任务（不在流程定义中）不参与流转判断
        /// </summary>
        private static string getExcludedNodesSql(WorkFlow flowDefine)
        {
            // Only Normal nodes of the definition are included, which leaves out extra tasks such
            // as communication tasks that have no node in it. Single quotes are doubled because
            // the IDs are inlined into SQL.
            var ids = new List<string>();
            foreach (FlowNode node in flowDefine.FlowNodes)
                if (node.Type == NodeType.Normal) ids.Add(node.ID.Replace("'", "''"));
            // Returns a clause starting with " and " so callers can append it directly to a WHERE
            // condition.
            return " and NodeID in ('" + string.Join("','", ids) + "')";
        }
}
}
