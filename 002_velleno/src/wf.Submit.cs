/*
 * Starts a workflow instance and builds its subject line. SubmitFlow first checks every next step,
 * resolves its handlers and computes its deadline, throwing before any database write if one
 * fails. It then runs one transaction that rewrites the WorkFlows row, clears old Tasks and
 * History rows, inserts a task per next step, applies the start step's field settings from
 * makeAction, records a snapshot, and commits. Notifications and timed reminders are only sent
 * after the commit. MakeFlowSubject fills [field] and $variable$ tokens from the record, and
 * word2var resolves system variables for it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;

namespace velleno
{
    public static partial class wf
    {
        /// <summary>
        /// dictExer maps a node ID to the executor chosen by the previous step, and dictTime maps a
        /// node ID to a deadline set by the previous step. A WorkFlows row for this templet and
        /// record must already exist. The returned text lists handlers that were dropped for being
        /// outside the allowed range, and is empty otherwise.
        /// </summary>
        public static string SubmitFlow(Identity uid, WorkFlow flow, int rid, string subject, DateTime? planEndTime, List<FlowNode> nextSteps, Dictionary<string, Executor> dictExer, Dictionary<string, DateTime> dictTime)
        {
            FlowNode startNode = flow.StartNode;
            // Anonymous users may submit only when the start node's executor roles include that
            // exact role name; a null role list also rejects them.
            if (Users.IsAnonymous(uid.UserName))
            {
                if (startNode.Executor.Roles == null || !startNode.Executor.Roles.Contains("匿名用户"))
                {
                    throw new Exception("没有权限！");
                }
            }

            // Captured once, so the flow start time, task start times, the history snapshot and
            // the notification texts all share one timestamp.
            DateTime now = DateTime.Now;
            string sExtraTip = "";
            string startTime = now.ToString(Time.Default);
            DateTime endTime;
            string xmlExecutor;
            int iTempletId = flow.TempletID;
            string sigHandoverAndCreator = uid.ToString();
            TaskAttrs taskAttrs;
            // The same NodeContext is passed to every getExerUsers call in the loop, so a value
            // set on it while handling one node is still present for the nodes after it.
            NodeContext nc = new NodeContext { FlowCreator = uid, Handover = uid, Record = new ObjIndex(iTempletId, rid) };
            // dictNotify starts null and is filled lazily with flow participants; the notification
            // code and calcNotifyExers (by ref) share it so participants are computed at most
            // once.
            Dictionary<string, int> dictExerUsers, dictMailTo, dictNotify = null;
            string sIMTitle, sIMContent, sShortFormContent, sMailBody;
            RemindContent mailbody;
            KeyValuePair<ICollection<int>, ICollection<int>> excluded;

            List<TaskAttrs> lstTaskAttrs = new List<TaskAttrs>();

            // A null list and an empty list are both rejected, so lstTaskAttrs always has at least
            // one entry after the loop.
            if (nextSteps == null || nextSteps.Count == 0)
            {
                throw new Exception("无法提交流程：没有满足条件的后续步骤！");
            }

            // Each next step produces exactly one TaskAttrs. Any throw here happens before the
            // transaction starts, so a bad step leaves the database untouched.
            foreach (FlowNode node in nextSteps) //检查每个下一步
            {
                // An End node as a direct next step means the flow would finish at submission,
                // which is refused.
                if (node.Type == NodeType.End)
                {
                    throw new Exception("按照流程设计，该流程将直接结束，这是不允许的。");
                }

                xmlExecutor = "";
                Executor executor = node.Executor;
                ExecutorMode exerMode = node.Executor.ExecutorMode;
                // In both assign-by-previous modes, the executor must be supplied in dictExer
                // under this node's ID. It is serialized into the task's Executor column. In other
                // modes xmlExecutor stays empty and the node's own executor is used.
                if (exerMode == ExecutorMode.AssignByPrev || exerMode == ExecutorMode.AssignByPrevInAssigned)
                {
                    if (dictExer == null || !dictExer.TryGetValue(node.ID, out executor))
                    {
                        throw new Exception("步骤“" + node.Name + "”没有指定有效的处理者！");
                    }
                    else
                    {
                        xmlExecutor = Util.XmlSerialiaze(executor);
                        nc.ExecutorAssignedByPrev = executor;
                    }
                }
                if (node.Executor.ExecutorMode == ExecutorMode.AssignByPrevInAssigned)
                {
                    //找到混合模式，此时必须指定executor，且executor的用户都需被包含在node.Executor中定义的指定范围内；符合条件的才能被实际用作处理人；
                    Executor nodeExerWithXmlMode = Util.FullClone<Executor>(node.Executor);
                    // The mode is changed on the object returned by FullClone rather than on
                    // node.Executor, so getExerUsers resolves the node's configured range as a
                    // plain Assigned executor.
                    nodeExerWithXmlMode.ExecutorMode = ExecutorMode.Assigned;

                    // Both dictionaries are keyed by user name, case-insensitively, with user IDs
                    // as values. Only assigned users also found in the allowed range are kept. For
                    // example, 5 assigned users with 3 in range leave 3 handlers and iRemoved = 2.
                    Dictionary<string, int> dictFullExer = getExerUsers(executor, nc);
                    Dictionary<string, int> dictAuthorized = getExerUsers(nodeExerWithXmlMode, nc);
                    dictExerUsers = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                    foreach (KeyValuePair<string, int> kv in dictFullExer)
                    {
                        if (dictAuthorized.ContainsKey(kv.Key))
                        {
                            dictExerUsers.Add(kv.Key, kv.Value);
                        }
                    }

                    if (dictExerUsers.Count == 0)
                    {
                        throw new Exception("“" + node.Name + "”未指定有效的处理者（在允许指定的范围内）！");
                    }
                    int iRemoved = dictFullExer.Count - dictExerUsers.Count;
                    if (iRemoved > 0)
                    {
                        // The line ends with a backslash followed by n as two literal characters,
                        // not with a newline character.
                        sExtraTip += "“" + node.Name + "”指定的处理者，有" + iRemoved.ToString() + "人未在允许指定的范围内，已被排除。\\n";
                    }
                }
                else
                {
                    // In all other modes the executor is resolved directly, and a step that
                    // resolves to nobody stops the submission.
                    dictExerUsers = getExerUsers(executor, nc);
                    if (dictExerUsers.Count == 0)
                    {
                        throw new Exception("“" + node.Name + "”未找到有效的处理者！");
                    }
                }

                // The deadline may come from dictTime, from the node itself or from planEndTime,
                // depending on GetEndTime.
                endTime = GetEndTime(node, dictTime, planEndTime, now, new ObjIndex(iTempletId, rid));
                if (dictTime != null && dictTime.ContainsKey(node.ID))
                {//只有由前导步骤动态设定时间时，才进行验证；如果是节点设定的，应该是没问题的，无需检查；
                    // Compared against a fresh DateTime.Now rather than now. For example, with
                    // planEndTime at 18:00 and a dictTime entry of 19:00, the second check throws.
                    if (endTime < DateTime.Now)
                    {
                        throw new Exception("为“" + node.Name + "”指定的处理时限不应早于当前时间！");
                    }
                    else if (planEndTime.HasValue && endTime > planEndTime.Value)
                    {
                        throw new Exception("为“" + node.Name + "”指定的处理时限超出了流程的计划完成时间！");
                    }
                }

                // Exers holds the handler user IDs joined by "|". Later the start-step code trims
                // these strings and turns them into a comma list for an IN query.
                string sExec = Util.IntsToString(dictExerUsers.Values, "|", true);
                taskAttrs = new TaskAttrs(node, xmlExecutor, sExec, dictExerUsers, endTime);
                lstTaskAttrs.Add(taskAttrs);
            }

            if (lstTaskAttrs.Count == 0)
            {
                throw new Exception("未找到有效的处理者，无法提交流程！");
            }

            Database db = Sys.db;
            // Takes the highest WorkFlows ID for this templet and record. A missing row (null or
            // DBNull) throws, and the value must be a boxed int for the cast to succeed.
            object val = db.ExecuteScalar(CommandType.Text, "select max(ID) from WorkFlows where TempletID = " + iTempletId.ToString() + " and FormID = " + rid.ToString());
            if (Util.IsDbNullOrNull(val))
            {
                throw new Exception("获取流程实例失败！");
            }
            int flowId = (int)val;

            Templet templet = Templets.getTempletById(iTempletId);
            ObjItem objItem = Data.getObjItem(iTempletId, rid, true, null);
            // The stored subject is rebuilt from the flow options or the caller's text, so the
            // subject passed in may be replaced.
            subject = MakeFlowSubject(flow.Options, objItem, subject, templet.Name);

            // The command is only prepared here; it runs inside the transaction, together with the
            // task and history changes.
            DbCommand cmdUpdateFlow = db.GetSqlStringCommand("update WorkFlows set Flow = @Flow, Subject = @Subject, State = @State, StartTime = @StartTime, EndTime = @EndTime, Starter = @Starter where ID = " + flowId.ToString());
            db.AddInParameter(cmdUpdateFlow, "Flow", DbType.String, Util.XmlSerialiaze(flow));
            db.AddInParameter(cmdUpdateFlow, "Subject", DbType.String, subject);
            db.AddInParameter(cmdUpdateFlow, "State", DbType.Byte, (byte)FlowState.Running);
            db.AddInParameter(cmdUpdateFlow, "StartTime", DbType.DateTime, startTime);
            // endTime is reused for the flow's planned end. Without planEndTime it becomes
            // Time.MaxTime, which always passes the check that follows.
            endTime = planEndTime ?? Time.MaxTime;
            if (endTime < DateTime.Now)
            {
                throw new Exception("指定的计划完成时间不应早于当前时间！");
            }
            else
            {
                db.AddInParameter(cmdUpdateFlow, "EndTime", DbType.DateTime, endTime.ToString(Time.Default));
            }
            db.AddInParameter(cmdUpdateFlow, "Starter", DbType.String, sigHandoverAndCreator);

            // Old tasks and history for this flow are deleted inside the transaction, so
            // submitting again replaces any earlier state instead of adding to it.
            DbCommand cmdDeleteTasks = db.GetSqlStringCommand("delete from Tasks where FlowID = " + flowId.ToString());
            DbCommand cmdDeleteHistory = db.GetSqlStringCommand("delete from History where FlowID = " + flowId.ToString());

            // unpassed is true and there is no task or opinion, so $Opinion$ maps are skipped and
            // $Signers$ becomes the current user's display name. The result is null when the start
            // node has no usable field maps.
            DbCommand cmdStart = makeAction(templet, startNode, objItem, true, null, now, null, uid);
            bool bStart = false;
            string sExecUIDs, sNodeNames;
            sExecUIDs = sNodeNames = "";
            // One parameterized command is reused for every task. PrevNodeID, State, StartTime and
            // Handover are fixed, and the per-node parameters set to null here are overwritten
            // inside the loop before each insert.
            DbCommand cmdInsertTask = db.GetSqlStringCommand("insert into Tasks (FlowID, NodeID, NodeName, PrevNodeID, State, StartTime, EndTime, Executor, ExersCount, Exers, Handover, Auto) values (@FlowID, @NodeID, @NodeName, @PrevNodeID, @State, @StartTime, @EndTime, @Executor, @ExersCount, @Exers, @Handover, @Auto)");
            db.AddInParameter(cmdInsertTask, "FlowID", DbType.Int32, flowId);
            db.AddInParameter(cmdInsertTask, "NodeID", DbType.String, null);
            db.AddInParameter(cmdInsertTask, "NodeName", DbType.String, null);
            db.AddInParameter(cmdInsertTask, "PrevNodeID", DbType.String, StartNodeID);
            db.AddInParameter(cmdInsertTask, "State", DbType.Byte, (byte)TaskState.Working);
            db.AddInParameter(cmdInsertTask, "StartTime", DbType.DateTime, startTime);
            db.AddInParameter(cmdInsertTask, "EndTime", DbType.DateTime, Time.MaxTime.ToString(Time.Default));
            db.AddInParameter(cmdInsertTask, "Executor", DbType.String, null);
            db.AddInParameter(cmdInsertTask, "ExersCount", DbType.Int32, 0);
            db.AddInParameter(cmdInsertTask, "Exers", DbType.String, null);
            db.AddInParameter(cmdInsertTask, "Handover", DbType.String, sigHandoverAndCreator);
            db.AddInParameter(cmdInsertTask, "Auto", DbType.String, null);

            // Inside the transaction the steps run in this order: update the flow, delete tasks,
            // delete history, insert tasks, run the start action, write the snapshot, commit. The
            // start action needs the handler IDs and node names gathered while inserting tasks.
            using (DbConnection conn = db.CreateConnection())
            {
                conn.Open();
                DbTransaction trans = conn.BeginTransaction();

                //1 记录流程表WorkFlows中的相关信息
                db.ExecuteNonQuery(cmdUpdateFlow, trans);

                //清空该流程的待办任务
                db.ExecuteNonQuery(cmdDeleteTasks, trans);

                //清空流程历史记录表
                db.ExecuteNonQuery(cmdDeleteHistory, trans);

                foreach (TaskAttrs attrs in lstTaskAttrs)
                {//插入与本子步骤对应的待办事项
                    // Parameters are looked up by their full name, including Comm.ParamPrefix,
                    // because that is how AddInParameter registered them.
                    cmdInsertTask.Parameters[Comm.ParamPrefix + "NodeID"].Value = attrs.Node.ID;
                    cmdInsertTask.Parameters[Comm.ParamPrefix + "NodeName"].Value = attrs.Node.Name;
                    cmdInsertTask.Parameters[Comm.ParamPrefix + "EndTime"].Value = attrs.EndTime.ToString(Time.Default);
                    cmdInsertTask.Parameters[Comm.ParamPrefix + "Executor"].Value = attrs.ExecutorXML;
                    cmdInsertTask.Parameters[Comm.ParamPrefix + "ExersCount"].Value = attrs.DictExers.Count;
                    cmdInsertTask.Parameters[Comm.ParamPrefix + "Exers"].Value = attrs.Exers;
                    DbParameter dbpExerAuto = cmdInsertTask.Parameters[Comm.ParamPrefix + "Auto"];
                    // Steps without auto-processing, or with it disabled, store DBNull; otherwise
                    // the serialized AutoProcess settings are stored.
                    dbpExerAuto.Value = (attrs.Node.AutoProcess == null || attrs.Node.AutoProcess.Mode == AutoMode.Disabled) ? (object)DBNull.Value : Util.XmlSerialiaze(attrs.Node.AutoProcess);
                    db.ExecuteNonQuery(cmdInsertTask, trans);

                    // Handler IDs and node names are only collected when a start action exists,
                    // because only it can use $Exers$ or $NextNode$.
                    if (cmdStart != null)
                    {
                        sExecUIDs += attrs.Exers + "|";
                        sNodeNames += attrs.Node.Name + "，";
                    }
                }

                Dictionary<string, object> dictFieldsValues = new Dictionary<string, object>();
                if (cmdStart != null)
                {//对开始步骤设定字段的处理
                    string exQ;
                    string exR = "";
                    bool bHasExName = InputHasExName(cmdStart.Parameters);  //用到了流程字段“执行者”
                    if (bHasExName)
                    {   //查询执行者的姓名
                        // For example, Exers values "3|5" and "7" build "3|5|7|", which becomes
                        // "3,5,7" for the IN list; runs of "|" collapse into a single comma.
                        sExecUIDs = Regex.Replace(sExecUIDs.Trim('|'), @"\|+", ",");
                        if (!string.IsNullOrEmpty(sExecUIDs))
                        {
                            // With real names enabled, an empty or null RealName falls back to
                            // UserName. Access needs iif; other databases use CASE.
                            if (Sys.EnRealName)
                            {
                                if (Sys.IsAccess)
                                    exQ = "select iif(RealName is null or RealName = '', UserName, RealName) from UserExInfo where ID in (" + sExecUIDs + ")";
                                else
                                    exQ = "select case when RealName is null or RealName = '' then UserName else RealName end from UserExInfo where ID in (" + sExecUIDs + ")";
                            }
                            else
                            {
                                exQ = "select UserName from UserExInfo where ID in (" + sExecUIDs + ")";
                            }

                            StringBuilder sb = new StringBuilder();
                            // The read uses the open transaction, so it runs on the same
                            // connection as the uncommitted writes. Names are joined with a
                            // full-width comma.
                            using (IDataReader dr = db.ExecuteReader(trans, CommandType.Text, exQ))
                            {
                                while (dr.Read())
                                {
                                    sb.Append(dr.GetString(0) + "，");
                                }
                            }

                            exR = sb.ToString().TrimEnd('，');
                        }
                    }
                    // Field-valued parameters, which makeAction creates for $Exers$, receive the
                    // handler names (empty if none were found). The $NextNode$ marker receives the
                    // names of the next steps.
                    foreach (DbParameter dp in cmdStart.Parameters)
                    {
                        if (dp.Value is Field)
                        {
                            dp.Value = exR;
                        }
                        else if (dp.Value as string == "$NextNode$")
                        {   //这种情况常见于：开始步骤设定了容器字段（比如“irs”）值为“$NextNode$”，动作alert alias，提示框内容为：“...下一步为[irs]，请确定？”；这样，不同分支就可以弹出显示不同的下一步名称；
                            dp.Value = sNodeNames.TrimEnd('，');
                        }
                    }

                    // Truncation errors are turned into a message here; any other failure is
                    // rethrown, so the transaction is not committed.
                    try
                    {
                        // bStart is true only when the update touched at least one row; only then
                        // are field values recorded in history.
                        bStart = db.ExecuteNonQuery(cmdStart, trans) > 0;
                    }
                    catch (Exception ex)
                    {
                        if (ex.Message.Contains("将截断") || ex.Message.Contains("truncated"))
                        {
                            throw new Exception("流程开始步骤的事件设置中，指定的字段长度不够，写入失败！");
                        }
                        throw;
                    }

                    if (bStart)
                    {
                        foreach (DbParameter dp in cmdStart.Parameters)
                        {
                            // Keys are parameter names without '@'. The record's ID parameter is
                            // included as well, and the values already carry the substitutions
                            // above.
                            dictFieldsValues.Add(dp.ParameterName.TrimStart('@'), dp.Value);
                        }
                    }
                }

                // 记录流程历史；至此，actions完成了对流程的初始化工作（比如：避免草稿，开始步骤如果提交，就可以变为正式的流程）；
                insertSnapshot(trans, flow, objItem, dictFieldsValues, uid, flowId, 0, StartNodeID, "开始", now);

                //6 提交trans
                trans.Commit();
            }

            // Everything from here runs after the commit. A failure in logging or notification
            // does not undo the submission.
            Users.OperaLog("发起《" + templet.Name + "》流程：" + subject);

            Time.SetLastTaskChanged();

            //---------------- beginning of send notifications of flow creation ------------------------
            Notify fn = startNode.Notify;
            NotifyTarget NTarget;
            string sCurUser = Users.getDisplayName(uid);
            // The relative link is used in short-form messages; the full URL is used in mail
            // bodies.
            string shortFormUrl = "detail.aspx?tid=" + iTempletId.ToString() + "&rid=" + rid.ToString() + "&mode=flow";
            string fullFormUrl = Comm.getFullUrl(shortFormUrl, true);
            // Creation notices come from the start node's OnComplete targets, and nothing is sent
            // when it has no notify ways.
            if (fn.NotifyWays != NotifyWay.None && (NTarget = fn.OnComplete) != NotifyTarget.None)
            {
                // NotifyTarget is read as bit flags: FlowCreator and Handover the starter,
                // TaskExecutor this step's handlers, FlowParticipant all participants, which
                // overrides the others here.
                if ((NotifyTarget.FlowParticipant & NTarget) > 0)
                {//流程参与者
                    // The participant set is cached in dictNotify so the per-step notices and
                    // reminders below can reuse it.
                    dictNotify = dictMailTo = getFlowParticipator(lstTaskAttrs, uid);
                }
                else
                {
                    // In this branch only the starter can be added; the TaskExecutor flag is not
                    // checked for the creation notice.
                    dictMailTo = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                    if ((NotifyTarget.FlowCreator & NTarget) > 0 || (NotifyTarget.Handover & NTarget) > 0)
                    {//发起者
                        dictMailTo[uid.UserName] = uid.ID;
                    }
                }

                sIMTitle = sCurUser + "发起了流程“" + subject + "”";
                sIMContent = sCurUser + " " + now.ToString(Time.CN_Short) + " 发起了" + templet.Name + "流程“" + subject + "”";
                if (planEndTime.HasValue)
                    sIMContent += "，计划" + Time.getShortTimeText(planEndTime.Value, false) + "完成";
                // The text is HTML-encoded before the link markup is appended, so only the link
                // stays as markup.
                sShortFormContent = WebUtility.HtmlEncode(sIMContent) + "，请<a href='" + shortFormUrl + "'>点击此处查看详情</a>。";
                sMailBody = WebUtility.HtmlEncode(sIMContent) + "，请<a href='" + fullFormUrl + "'>登录系统查看详情</a>。";

                mailbody = Reminds.MakeRemindInfo("系统通知", sIMContent + "。", sShortFormContent, sMailBody, sShortFormContent);
                Reminds.Notify(fn.NotifyWays, new RemindTo(dictMailTo), sIMTitle, mailbody, null, Sys.Identity.UserName);
            }

            //通知下一步骤执行人
            foreach (TaskAttrs attrs in lstTaskAttrs)
            {
                // Each next step uses its own notify settings. A step with no notify ways skips
                // both the immediate notice and the timed reminders.
                fn = attrs.Node.Notify;
                if (fn.NotifyWays == NotifyWay.None)
                    continue;
                NTarget = fn.OnStart;
                if (NTarget != NotifyTarget.None)
                {
                    if ((NotifyTarget.FlowParticipant & NTarget) > 0)
                    {   //流程参与者
                        if (dictNotify == null)
                        {
                            dictNotify = getFlowParticipator(lstTaskAttrs, uid);
                        }
                        // A copy is taken so that changes to this step's recipients never alter
                        // the cached participant set.
                        dictMailTo = new Dictionary<string, int>(dictNotify, StringComparer.OrdinalIgnoreCase);
                    }
                    else
                    {
                        if ((NotifyTarget.TaskExecutor & NTarget) > 0)//本步骤执行者/本步骤执行人
                            dictMailTo = new Dictionary<string, int>(attrs.DictExers, StringComparer.OrdinalIgnoreCase);
                        else
                            dictMailTo = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                        if ((NotifyTarget.FlowCreator & NTarget) > 0 || (NotifyTarget.Handover & NTarget) > 0)
                        {//发起者/创建者
                            dictMailTo[uid.UserName] = uid.ID;
                        }
                    }

                    Dictionary<string, int> dictToExer = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                    Dictionary<string, int> dictToOthers = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                    // Recipients are split by user ID, not name. Those who handle this step get a
                    // to-do message, and everyone else gets a progress message.
                    foreach (var kv in dictMailTo)
                    {
                        if (attrs.DictExers.ContainsValue(kv.Value))
                        {
                            dictToExer.Add(kv.Key, kv.Value);
                        }
                        else
                        {
                            dictToOthers.Add(kv.Key, kv.Value);
                        }
                    }

                    if (dictToExer.Count > 0)
                    {
                        sIMTitle = "收到待办事项：" + subject + "｜" + attrs.Node.Name;
                        sIMContent = "收到 " + sCurUser + " 提交的待办事项“" + subject + "｜" + attrs.Node.Name + "”";
                        // Time.MaxTime means no deadline, so the planned-completion text is added
                        // only for a real deadline.
                        if (attrs.EndTime < Time.MaxTime)
                            sIMContent += "，计划" + Time.getShortTimeText(attrs.EndTime, false) + "完成";

                        sMailBody = WebUtility.HtmlEncode(sIMContent) + "，请<a href='" + fullFormUrl + "'>登录系统查看和处理</a>。";
                        sIMContent += "，请及时处理！";
                        sShortFormContent = WebUtility.HtmlEncode(sIMContent) + " <a href='" + shortFormUrl + "'>点此查看</a>。";

                        mailbody = Reminds.MakeRemindInfo("系统通知", sIMContent, sShortFormContent, sMailBody, sShortFormContent);
                        Reminds.Notify(fn.NotifyWays, new RemindTo(dictToExer), sIMTitle, mailbody, null, Sys.Identity.UserName);
                    }

                    if (dictToOthers.Count > 0)
                    {
                        sIMTitle = "流程“" + subject + "”已提交" + attrs.Node.Name;
                        sIMContent = sCurUser + "于 " + now.ToString(Time.CN_Short) + "发起的“" + subject + "”已提交“" + attrs.Node.Name + "”";
                        if (attrs.EndTime < Time.MaxTime)
                            sIMContent += "，计划" + Time.getShortTimeText(attrs.EndTime, false) + "完成";

                        sMailBody = WebUtility.HtmlEncode(sIMContent) + "，请<a href='" + fullFormUrl + "'>登录系统查看详情</a>。";
                        sIMContent += "。";
                        sShortFormContent = WebUtility.HtmlEncode(sIMContent) + " <a href='" + shortFormUrl + "'>点此查看</a>。";

                        mailbody = Reminds.MakeRemindInfo("系统通知", sIMContent, sShortFormContent, sMailBody, sShortFormContent);
                        Reminds.Notify(fn.NotifyWays, new RemindTo(dictToOthers), sIMTitle, mailbody, null, Sys.Identity.UserName);
                    }
                }

                #region 安排时点提醒
                // Timed reminders are scheduled only for a real deadline and only when a
                // before-deadline or timeout target is set.
                if (attrs.EndTime < Time.MaxTime && (fn.OnBefore != NotifyTarget.None || fn.OnTimeout != NotifyTarget.None))
                {
                    // Reads back the committed task for this flow and node by its highest ID. If
                    // no int is returned, no reminder is scheduled.
                    DbCommand par = db.GetSqlStringCommand("select max(ID) from Tasks where FlowID = " + flowId.ToString() + " and NodeID = @NodeID");
                    db.AddInParameter(par, "NodeID", DbType.String, attrs.Node.ID);
                    object id = db.ExecuteScalar(par);
                    if (id is int)
                    {
                        int taskId = (int)id;
                        if (fn.OnBefore != NotifyTarget.None)
                        {
                            // calcNotifyExers returns the recipient and excluded ID collections
                            // used as Exer and NotExer, and may fill dictNotify through ref. The
                            // reminder time is the deadline moved back by BeforeNumber units of
                            // BeforeTimeUnit.
                            excluded = calcNotifyExers(fn.OnBefore, ref dictNotify, lstTaskAttrs, attrs.DictExers.Values, uid, uid);

                            //记录流程环节到期前提醒；
                            Reminds.AddTimedNotify(new Notifier
                            {
                                TaskID = taskId,
                                Name = subject + "｜" + attrs.Node.Name + " 到期前提醒",
                                Exer = excluded.Key,
                                NotExer = excluded.Value,
                                NotifyWay = fn.NotifyWays,
                                NotifyTime = Time.addTimeSpan(attrs.EndTime, -fn.BeforeNumber, fn.BeforeTimeUnit)
                            });
                        }

                        if (fn.OnTimeout != NotifyTarget.None)
                        {
                            // The timeout reminder fires exactly at the task deadline and uses the
                            // OnTimeout targets.
                            excluded = calcNotifyExers(fn.OnTimeout, ref dictNotify, lstTaskAttrs, attrs.DictExers.Values, uid, uid);

                            //记录流程环节到期提醒；
                            Reminds.AddTimedNotify(new Notifier
                            {
                                TaskID = taskId,
                                Name = subject + "｜" + attrs.Node.Name + " 到期提醒",
                                Exer = excluded.Key,
                                NotExer = excluded.Value,
                                NotifyWay = fn.NotifyWays,
                                NotifyTime = attrs.EndTime
                            });
                        }
                    }
                }
                #endregion
            }
            //---------------- end of send notifications of flow creation ------------------------
            return sExtraTip;
        }

        /// <summary>
        /// Returns true when any parameter holds a Field object, which is how makeAction marks a
        /// $Exers$ mapping that needs handler names.
        /// </summary>
        private static bool InputHasExName(DbParameterCollection plist)
        {
            foreach (DbParameter para in plist)
            {
                if (para.Value is Field)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Uses options.SubjectTemplate when it is non-empty, otherwise the caller's subject.
        /// [field] tokens are filled first and $variable$ tokens second, and the last line supplies
        /// a default when the result is empty.
        /// </summary>
        public static string MakeFlowSubject(FlowOptions options, ObjItem objItem, string inputSubject, string templetName)
        {
            string val;

            string customSuject = (options == null || string.IsNullOrEmpty(options.SubjectTemplate)) ? null : options.SubjectTemplate;
            string subjectTemplate = customSuject ?? inputSubject;

            MatchCollection matches = null;
            List<Field> lstFields = new List<Field>();
            if (!string.IsNullOrEmpty(subjectTemplate))
            {
                // Only bracketed tokens of 4 to 20 word characters are candidates. Tokens naming
                // no field of the templet are left in the text unchanged.
                matches = Regex.Matches(subjectTemplate, @"\[\w{4,20}\]");
                if (matches.Count > 0)
                {
                    foreach (Match m in matches)
                    {
                        Field field = Fields.getField(objItem.TempletId, m.Value.Trim('[', ']'));
                        if (field != null)
                        {
                            lstFields.Add(field);
                        }
                    }
                }
            }

            // Each token is replaced case-insensitively. If a field appears twice, the first pass
            // replaces every occurrence and the second pass finds none.
            foreach (Field field in lstFields)
            {
                val = "";
                object objVal = Data.getFieldValue(objItem, field);
                // Null or empty values replace the token with an empty string.
                if (!Util.IsNullOrEmpty(objVal))
                {
                    switch (Fields.getDbtype(field))
                    {
                        case DbType.DateTime:
                            DateTime dt;
                            if (objVal is DateTime)
                            {
                                dt = (DateTime)objVal;
                            }
                            else
                            {
                                // Non-DateTime values are parsed from their text, and an
                                // unparseable value throws FormatException.
                                dt = DateTime.Parse(objVal.ToString());
                            }
                            val = Time.getTimeText(dt, Fields.getExpFormat(field));
                            break;
                        case DbType.Currency:
                        // Currency and Date share the plain-text path in the default branch.
                        case DbType.Date:
                        default:
                            val = objVal.AsText();
                            if (field.DataType == DataType.SpecialText)
                            {
                                // Multi-value text such as "|a|b|" becomes "a、b".
                                val = val.Trim('|').Replace('|', '、');
                            }
                            else if (field.IsRichText)
                            {
                                // Rich text has its tags stripped, its line breaks removed and is
                                // passed to Util.TrimStr with 12, keeping the subject short.
                                val = Util.ClearHtmlTags(val, false);
                                val = Regex.Replace(val, @"\r?\n", "");
                                val = Util.TrimStr(val, 12);
                            }
                            break;
                        case DbType.Decimal:
                            val = Comm.getDoubleTxt(System.Convert.ToDecimal(objVal), Fields.getNumFormat(field), true);
                            break;
                        case DbType.Boolean:
                            bool b;
                            // Only a true bool or a string that parses as true gives the yes text;
                            // anything else, including unparseable text, gives the no text.
                            if ((objVal is bool && ((bool)objVal)) || Util.TryParseBool(objVal.ToString(), out b) && b)
                            {
                                val = "是";
                            }
                            else
                            {
                                val = "否";
                            }
                            break;
                    }
                }
                else
                {
                    val = "";
                }
                subjectTemplate = Regex.Replace(subjectTemplate, @"\[" + field.FieldName + @"\]", val, RegexOptions.IgnoreCase);
            }

            // Tokens are uppercased before lookup. $TEMPLET$ becomes the templet name. An unknown
            // token comes back uppercased, so "$foo$" ends up as "$FOO$".
            subjectTemplate = Regex.Replace(subjectTemplate, @"\$\w+\$", delegate(Match match)
            {
                string v = match.Value.ToUpperInvariant();
                return v == "$TEMPLET$" ? templetName : word2var(v, v);
            });

            // Util.NoneAs receives a fallback built from the templet name, the current user's
            // display name and today's date text.
            return Util.NoneAs(subjectTemplate, templetName + "｜" + Users.getDisplayName(Util.getUserName()) + Time.getTimeText(DateTime.Now, ",M月d日"));
        }
    
        /// <summary>
        /// 把 $变量$ 换成系统变量的值（操作时间、操作者等）；不是系统变量时返回 defaultValue。
        /// </summary>
        private static string word2var(string word, string defaultValue)
        {
            // An unchanged result is taken to mean the word is not a system variable.
            string value = Data.ReplaceVarValue(word);
            return value == word ? defaultValue : value;
        }

        /// <summary>
        /// 按步骤对表单字段的设置（FlowNode.FieldMaps）生成更新记录的命令，没有设置时返回 null。
        /// 设置的值为“$NextNode$”时写入后续步骤的名称，为“$Exers$”时写入后续步骤处理者的姓名（参数值先放字段对象，
        /// 由调用者替换），为“$Signers$”时写入本任务已签批的人，为“$Opinion$”时按 MentFormat 在原值后追加处理意见；
        /// 其他文本替换其中的系统变量后写入。参数名为字段名，调用者据此记录步骤历史。
        /// </summary>
        /// <param name="unpassed">步骤未向后流转（开始、回退、转交）：不写处理意见</param>
        private static DbCommand makeAction(Templet templet, FlowNode node, ObjItem objItem, bool unpassed, Task? task, DateTime now, string opinion, Identity uid)
        {
            if (node == null || node.FieldMaps == null || node.FieldMaps.Count == 0) return null;
            Database db = Sys.db;
            // The command starts as the opening of an UPDATE; the SET list and WHERE clause are
            // appended after the loop.
            DbCommand cmd = db.GetSqlStringCommand("update [" + templet.TableName + "] set ");
            var sets = new StringBuilder();
            foreach (FieldMap map in node.FieldMaps)
            {
                Field field = Fields.getField(templet.ID, map.FieldName);
                // Fields that cannot be found or are dynamic-typed are skipped and add no SET
                // clause.
                if (field == null || field.IsDynamicType) continue;
                object value;
                switch (map.Value)
                {
                    case "$NextNode$":
                        // The marker string is written as the parameter value; the caller must
                        // replace it before running the command.
                        value = "$NextNode$";
                        break;
                    case "$Exers$":
                        value = field;
                        break;
                    case "$Signers$":
                        // Without a task, as at submission, the signer is the current user's
                        // display name.
                        value = task.HasValue ? GetExersText(task.Value.ID, uid) : Users.getDisplayName(uid);
                        break;
                    case "$Opinion$":
                        // continue drops the whole mapping, so the field is left unchanged rather
                        // than cleared.
                        if (unpassed || string.IsNullOrEmpty(opinion)) continue;
                        // The new value is the field's current text, then the ComposeValue result,
                        // then the opinion, so repeated calls keep appending.
                        value = Util.AsText(Data.getFieldValue(objItem, field)) + ComposeValue(map, uid, now) + opinion;
                        break;
                    default:
                        value = Data.ReplaceVarValue(map.Value);
                        break;
                }
                if (sets.Length > 0) sets.Append(",");
                sets.Append("[" + field.FieldName + "] = @" + field.FieldName);
                // A Field marker is typed as String because the caller swaps in plain text before
                // running the command.
                db.AddInParameter(cmd, field.FieldName, value is Field ? DbType.String : Fields.getDbtype(field), value);
            }
            // When every mapping was skipped, null is returned so the caller does not run an
            // UPDATE without a SET list.
            if (sets.Length == 0) return null;
            cmd.CommandText += sets + " where ID = @ID";
            // The ID parameter is added last. Its name also appears in the caller's recorded field
            // values.
            db.AddInParameter(cmd, "ID", DbType.Int32, objItem.ID);
            return cmd;
        }
}
}
