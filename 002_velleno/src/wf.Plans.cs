/*
 * Stores and runs scheduled plans that start a new workflow instance on a recurring period, and
 * performs automatic task processing. SavePlan, DelPlan, getPlans and getPlan read and write the
 * Plans table joined to WorkFlows; callers who are not system admins only reach rows whose Builder
 * matches their user name. AutoFlow is the periodic pass. It first launches each due plan by
 * saving the stored form data as a new record and submitting it into the plan's flow as the plan's
 * builder, then advances the plan's Times and NextTime or deletes it. It then handles in-progress
 * tasks with an Auto setting whose timeout or condition is met, passing, rejecting, completing or
 * sending them back, while the static autoFlowRunning flag keeps a new pass from starting while
 * one is marked running.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using Microsoft.Practices.EnterpriseLibrary.Data;
using Senparc.Weixin.Work.AdvancedAPIs;
using velleno.Model;

namespace velleno
{
    public static partial class wf
    {
        #region "定时任务"
        /// <summary>
        /// Edits an existing plan in place, or creates one after snapshotting the flow's form
        /// record; failures surface as exceptions with a user-facing message.
        /// </summary>
        public static void SavePlan(Model.Plan p)
        {
            string sql;
            Database db = Sys.db;
            ObjItem objItem;
            DbCommand dbCommand;
            object period;
            LoopPeriod oldLoop;
            // If the ID is positive but no row with that ID is found, Period is null and the
            // method falls through to the insert path below.
            if (p.ID > 0)
            {
                //修改时只判断起始时间是否被修改
                period = db.ExecuteScalar(CommandType.Text, "select Period from Plans where ID = " + p.ID);
                if (Util.NotNull(period))
                {
                    //检查次数
                    if (p.Times >= p.MaxTimes)
                    {
                        throw new Exception("最多执行次数必须大于当前已执行次数！");
                    }
                    oldLoop = Util.XmlDeserialize<LoopPeriod>(Util.AsText(period));
                    sql = "update Plans set MaxTimes = " + p.MaxTimes + ", Period = @Period";
                    // NextTime is reset only when the start time changes, so editing the period or
                    // count keeps the schedule that is already running.
                    if (p.Period.StartTime != oldLoop.StartTime)
                    {
                        sql += ", NextTime = " + Time.getSqlTime(p.Period.StartTime);
                    }
                    // The Builder condition limits edits to the plan's own creator; a plan owned
                    // by someone else affects zero rows and throws below.
                    sql += " where ID = " + p.ID + " and Builder = @Builder";
                    dbCommand = db.GetSqlStringCommand(sql);
                    db.AddInParameter(dbCommand, "Period", System.Data.DbType.String, Util.XmlSerialiaze(p.Period));
                    db.AddInParameter(dbCommand, "Builder", DbType.String, p.Builder);
                    if (db.ExecuteNonQuery(dbCommand) == 0)
                    {
                        throw new Exception("操作失败！");
                    }
                    return;
                }
            }
            //检查模板
            var templet = Templets.getTempletById(p.FlowForm.TempletID);
            if (templet == null)
            {
                throw new Exception("未找到流程的模板！");
            }
            // This form snapshot is binary-serialized into FormData and becomes the data each
            // scheduled run starts from.
            objItem = Data.getObjItem(templet, p.FlowForm.RecordID);
            //先删除已经结束的计划任务
            db.ExecuteNonQuery(CommandType.Text, "delete a from Plans a where Times >= MaxTimes or not exists (select ID from WorkFlows where ID = a.FlowID and StartTime is not null)");
            //检查是否重复添加
            if (db.ExecuteScalar(CommandType.Text, "select top 1 1 from Plans where FlowID = " + p.FlowID) != null)
            {
                throw new Exception("该流程已在计划任务中！");
            }
            // A new plan starts with Times = 0, NextTime equal to the period's start time and no
            // LastTime, so its first run happens at the start time.
            sql = "insert into Plans (FlowID, Builder, Period, MaxTimes, Times, NextTime, LastTime, CreatTime, FormData) values (@FlowID, @Builder, @Period, " + p.MaxTimes + ", 0, @NextTime, @LastTime, @CreatTime, @FormData)";
            dbCommand = db.GetSqlStringCommand(sql);
            db.AddInParameter(dbCommand, "FlowID", DbType.Int32, p.FlowID);
            db.AddInParameter(dbCommand, "Builder", DbType.String, p.Builder);
            db.AddInParameter(dbCommand, "Period", DbType.String, Util.XmlSerialiaze(p.Period));
            db.AddInParameter(dbCommand, "NextTime", DbType.DateTime, p.Period.StartTime.ToString(Time.Default));
            db.AddInParameter(dbCommand, "LastTime", DbType.DateTime, null);
            db.AddInParameter(dbCommand, "CreatTime", DbType.DateTime, DateTime.Now.ToString(Time.Default));
            db.AddInParameter(dbCommand, "FormData", DbType.Binary, Util.BinSerialiaze(objItem));
            if (db.ExecuteNonQuery(dbCommand) == 0)
            {
                throw new Exception("操作失败！");
            }
        }
        /// <summary>
        /// System admins may delete any plan; other users only plans they built. Zero deleted rows,
        /// whether the plan is missing or not owned, throws.
        /// </summary>
        public static void DelPlan(int planid, string curUser, bool sysAdmin)
        {
            string sql = "delete from Plans where ID = " + planid;
            if (!sysAdmin)
            {
                sql += " and Builder = @Builder";
            }
            DbCommand dbCommand = Sys.db.GetSqlStringCommand(sql);
            if (!sysAdmin)
            {
                Sys.db.AddInParameter(dbCommand, "Builder", DbType.String, curUser);
            }
            if (Sys.db.ExecuteNonQuery(dbCommand) < 1)
            {
                throw new Exception("删除失败！");
            }
        }
        /// <summary>
        /// Returns only plans with runs remaining, newest ID first; the inner join drops plans
        /// whose flow row no longer exists.
        /// </summary>
        public static List<Plan> getPlans(string userName, bool sysAdmin)
        {
            string sql = "select a.ID, a.FlowID, b.TempletID, b.FormID, b.Subject, a.Builder, a.Period, a.MaxTimes, a.Times from Plans a, WorkFlows b where a.Times < a.MaxTimes and a.FlowID = b.ID";
            if (!sysAdmin)
            {
                sql += " and a.Builder = @Builder";
            }
            sql += " order by a.ID desc";
            DbCommand dbCommand = Sys.db.GetSqlStringCommand(sql);
            if (!sysAdmin)
            {
                Sys.db.AddInParameter(dbCommand, "Builder", DbType.String, userName);
            }
            var result = new List<Plan>();
            using (var rdr = Sys.db.ExecuteReader(dbCommand))
            {
                while (rdr.Read())
                {
                    result.Add(new Plan
                    {
                        ID = rdr.GetInt32(0),
                        FlowID = rdr.GetInt32(1),
                        FlowForm = new ObjIndex(rdr.GetInt32(2), rdr.GetInt32(3)),
                        Subject = rdr[4] as string,
                        Builder = rdr.GetString(5),
                        Period = Util.XmlDeserialize<LoopPeriod>(rdr[6] as string),
                        MaxTimes = rdr.GetInt32(7),
                        Times = rdr.GetInt32(8)
                    });
                }
            }
            return result;
        }
        /// <summary>
        /// Unlike getPlans, exhausted plans are still returned; null means no such plan or, for
        /// non-admins, one built by another user.
        /// </summary>
        public static Model.Plan getPlan(int planid, string userName, bool sysAdmin)
        {
            string sql = "select a.ID, a.FlowID, b.TempletID, b.FormID, b.Subject, a.Builder, a.Period, a.MaxTimes, a.Times from Plans a, WorkFlows b where a.ID = " + planid + " and a.FlowID = b.ID";
            if (!sysAdmin)
            {
                sql += " and a.Builder = @Builder";
            }
            DbCommand dbCommand = Sys.db.GetSqlStringCommand(sql);
            if (!sysAdmin)
            {
                Sys.db.AddInParameter(dbCommand, "Builder", DbType.String, userName);
            }
            using (IDataReader rdr = Sys.db.ExecuteReader(dbCommand))
            {
                if (rdr.Read())
                {
                    Model.Plan plan = new Model.Plan
                    {
                        ID = rdr.GetInt32(0),
                        FlowID = rdr.GetInt32(1),
                        FlowForm = new ObjIndex(rdr.GetInt32(2), rdr.GetInt32(3)),
                        Subject = rdr[4] as string,
                        Builder = rdr.GetString(5),
                        Period = Util.XmlDeserialize<LoopPeriod>(rdr[6] as string)
                    };
                    plan.MaxTimes = rdr.GetInt32(7);
                    plan.Times = rdr.GetInt32(8);
                    return plan;
                }
            }
            return null;
        }
        #endregion
        #region "自动处理器、工作流自动化"
        public static void AutoFlow()
        {
            // A pass already marked running makes this call return at once without doing anything.
            if (autoFlowRunning)
            {
                return;
            }
            try
            {
                autoFlowRunning = true;
                // The pass starts under the system identity; each plan below switches to its
                // builder's identity before starting its flow.
                Util.SetPrincipal(Sys.Identity.UserName);
                DateTime now = DateTime.Now;
                string t = Time.getSqlTime(now), subject, senter, sql;
                ObjItem objItem;
                //启动定时任务
                sql = "select a.ID, a.FlowID, b.Flow, b.TempletID, b.FormID, b.Subject, b.Starter, b.StartTime, b.EndTime, a.Builder, a.Period, a.Times, a.MaxTimes, a.NextTime, a.FormData " +
                            "from Plans a, WorkFlows b where a.NextTime <= " + t + " and a.Times < a.MaxTimes and a.FlowID = b.ID and b.StartTime is not null";
                // Selected plans are due (NextTime not after now), have runs remaining and belong
                // to a flow that has been started.
                foreach (DataRow r in Sys.db.ExecuteDataSet(CommandType.Text, sql).Tables[0].Rows)
                {
                    int flowid, times;
                    DateTime nt;
                    WorkFlow flow;
                    DateTime startTime, endTime;
                    DateTime? limit;
                    //实现用户身份
                    senter = r["Builder"] as string;
                    subject = r["Subject"] as string;
                    // times is the number of this run; Times = 2 means this is run 3, so the
                    // subject gets the suffix "[3]" and 3 is stored afterwards.
                    times = (int)r["Times"] + 1;
                    try
                    {
                        Util.SetPrincipal(senter);
                        //检查模板
                        int templetid = (int)r["TempletID"];
                        Templet templet = Templets.getTempletById(templetid);
                        // A continue inside this try still runs the finally block, so a skipped
                        // plan still uses up one run and gets a new NextTime.
                        if (templet == null) continue;
                        flowid = (int)r["FlowID"];
                        // The original flow's tasks created from the start node supply the
                        // executors and time limits reused for the new instance.
                        DataTable dt = Sys.db.ExecuteDataSet(CommandType.Text, "select NodeID, Exers, EndTime from Tasks" + Comm.Nolock + " where FlowID = " + flowid + " and PrevNodeID = 'start'").Tables[0];
                        flow = Util.XmlDeserialize<WorkFlow>((string)r["Flow"]);
                        int formid = (int)r["FormID"];
                        Identity starter = getIdentity((string)r["Starter"]);
                        startTime = (DateTime)r["StartTime"];
                        endTime = (DateTime)r["EndTime"];
                        limit = null;
                        // A time limit is only carried over when the flow processes automatically
                        // and the original flow had a real end time; Time.AddTimeDiff derives it
                        // from now and the original start and end times.
                        if (flow.Options.AutoProcess && endTime < Time.MaxTime)
                        {
                            limit = Time.AddTimeDiff(now, endTime, startTime);
                        }
                        // The stored snapshot is preferred; the current form record is loaded only
                        // when no snapshot can be deserialized.
                        objItem = Util.BinDeserialize<ObjItem>(r["FormData"]) ?? Data.getObjItem(templetid, formid, true);
                        if (objItem == null)
                        {
                            continue;
                        }
                        // Keys are copied to a list first because values are reassigned while
                        // iterating, which would otherwise change the dictionary being enumerated.
                        objItem.Data.Keys.ToList().ForEach(fld =>
                        {
                            switch (fld.Type)
                            {
                                case DataType.Variable:
                                    var v = objItem.Data[fld] as Identity?;
                                    // Identity fields whose user or unit no longer exists are
                                    // replaced with Sys.Unknown before the new workflow starts.
                                    if (v == null || Users.getUserByID(v.Value.ID) == null || Users.getUnitName(v.Value.UnitID) == "")
                                    {
                                        objItem.Data[fld] = Sys.Unknown;
                                    }
                                    break;
                                case DataType.SingleList:
                                    // An empty single-choice field gets the first option of its
                                    // '|'-separated domain, e.g. "High|Low" gives "High".
                                    if (objItem.Data[fld] == null && fld.Domain.Split('|').Length > 0)
                                    {
                                        objItem.Data[fld] = fld.Domain.Split('|')[0];
                                    }
                                    break;
                            }
                        });
                        //检查自动主题生成
                        string flowSubject = flow.Options.AutoSubject ? null : subject + '[' + times + ']';
                        //保存表单数据
                        var attrs = new FormFlowAttrs
                        {
                            Subject = flowSubject,
                            EndTime = limit,
                            Identity = starter,
                        };
                        objItem.SetState(0);
                        // The saved record's ID becomes the new flow's form; flowSubject is null
                        // when the flow builds its own subject, else e.g. "Weekly report[3]".
                        // Reloading afterwards lets the next-node lookup see the stored values.
                        int tuid = Data.saveObjItem(objItem, flow, attrs, now, null, null);
                        objItem = Data.getObjItem(templetid, tuid, true);

                        //表单数据加载完毕
                        //开始提交表单入流程
                        var nodes = GetNextID(flow, flow.FindNode("start"), objItem, starter, dt);
                        // Both dictionaries are keyed by node ID and filled only for nodes whose
                        // executor or time limit comes from the previous step, copying what the
                        // original start tasks held.
                        var exers = new Dictionary<string, Executor>();
                        var limits = new Dictionary<string, DateTime>();
                        foreach (var n in nodes)
                        {
                            //加载预测处理人
                            if (n.Executor.ExecutorMode == ExecutorMode.AssignByPrev || n.Executor.ExecutorMode == ExecutorMode.AssignByPrev)
                            {
                                var rows = dt.Select("NodeID = '" + n.ID + "'");
                                if (rows.Length == 0)
                                {
                                    throw new Exception("无法确定\"" + n.Name + "\"的处理人。");
                                }
                                var ids = rows[0][1] as string;
                                // Executor IDs are stored '|'-delimited; e.g. "|12|34|" becomes
                                // "12,34" for the IN filter over the in-memory _Roles table.
                                ids = ids.Trim('|').Replace('|', ',');
                                if (ids.Length > 0)
                                {
                                    var names = new StringCollection();
                                    var rs = _Roles.Select("ID in (" + ids + ")");
                                    for (int i = 0; i < rs.Length; i++)
                                    {
                                        var r1 = rs[i];
                                        names.Add(r1["UserName"] as string);
                                    }
                                    // If no IDs remain after trimming, no executor entry is added
                                    // for the node.
                                    exers[n.ID] = new Executor { Users = names };
                                }
                            }
                            //处理时限
                            if (n.TimeLimit.TimeLimitMode != TimeLimitMode.AppointByPrev)
                            {
                                // Nodes whose time limit is not chosen by the previous step need
                                // no entry in limits.
                                continue;
                            }
                            var limitRows = dt.Select("NodeID = '" + n.ID + "'");
                            if (limitRows.Length == 0)
                            {
                                throw new Exception("无法确定\"" + n.Name + "\"的处理时限。");
                            }
                            var nodeLimit = (DateTime)limitRows[0]["EndTime"];
                            // An end time at or past Time.MaxTime means no limit and is copied
                            // unchanged; a real one is shifted relative to now and the original
                            // start time.
                            if (nodeLimit < Time.MaxTime)
                            {
                                nodeLimit = Time.AddTimeDiff(now, nodeLimit, startTime);
                            }
                            limits[n.ID] = nodeLimit;
                        }
                        //提交入流程
                        var result = SubmitFlow(starter, flow, tuid, flowSubject, limit, nodes, exers, limits);
                        // A non-empty message from SubmitFlow is logged against the plan's builder
                        // and subject.
                        if (!string.IsNullOrEmpty(result))
                        {
                            Users.SystemLog(Users.getDisplayName(senter) + "计划任务\"" + subject + "\":" + result);
                        }
                    }
                    catch (Exception ex)
                    {
                        // A failed run is only logged; the finally block still counts it and
                        // schedules the next run.
                        Users.SystemLog(Users.getDisplayName(senter) + "计划任务\"" + subject + "\"执行出错：" + ex.Message);
                    }
                    finally
                    {
                        // When this run reaches MaxTimes the plan is deleted, together with any
                        // other exhausted or orphaned plans.
                        if (times >= (int)r["MaxTimes"])
                        {
                            DbHelper.TryExecute(Sys.db, "delete a from Plans a where ID = " + r["ID"].ToString() + " or Times >= MaxTimes or not exists (select ID from WorkFlows where ID = a.FlowID)");
                        }
                        else
                        {
                            //获取下次执行计划任务时间
                            var loop = Util.XmlDeserialize<LoopPeriod>(r["Period"] as string);
                            nt = (DateTime)r["NextTime"];
                            var ont = nt;
                            // Missed runs are skipped, not replayed: NextTime Mon 09:00, 1-day
                            // period, now Thu 10:00 steps to Tue, Wed, Thu 09:00 (still earlier),
                            // then Fri 09:00.
                            while (nt < now)
                            {
                                nt = Time.addTimeSpan(nt, loop.Quantity, loop.Period);
                            }
                            if (loop.Period == TimeSpanUnit.Day)
                            {
                                // Day-based periods keep the original NextTime's time of day, so
                                // stepping cannot drift the clock time of runs.
                                nt = new DateTime(nt.Year, nt.Month, nt.Day, ont.Hour, ont.Minute, ont.Second);
                            }
                            // LastTime records this pass's time; Times stores the run number
                            // computed above.
                            DbHelper.TryExecute(Sys.db, "update Plans set LastTime = " + t + ", NextTime = " + Time.getSqlTime(nt) + ", Times = " + times + " where ID = " + r["ID"].ToString());
                        }
                    }
                }
                //处理自动化处理
                sql = "select b.ID, b.NodeID, b.Auto, b.EndTime, b.FlowID, b.PrevNodeID, a.TempletID, a.FormID, a.Flow from Tasks as b" + Comm.Nolock + " inner join WorkFlows as a" + Comm.Nolock + " ON b.FlowID = a.ID where b.[State] in (" + IngStates + ") and b.Auto > ''";
                // Only tasks in an in-progress state whose Auto column is non-empty are
                // considered.
                foreach (DataRow row in Sys.db.ExecuteDataSet(CommandType.Text, sql).Tables[0].Rows)
                {
                    int taskid, tid, fid;
                    WorkFlow workflow;
                    FlowNode node;
                    AutoProcess auto;
                    workflow = Util.XmlDeserialize<WorkFlow>((string)row["Flow"]);
                    // A task whose node is no longer in the flow definition is skipped and keeps
                    // its Auto setting.
                    node = workflow.FindNode((string)row["NodeID"]);
                    if (node == null)
                    {
                        continue;
                    }
                    taskid = (int)row["ID"];
                    try
                    {
                        auto = Util.XmlDeserialize<AutoProcess>((string)row["Auto"]);
                        tid = (int)row["TempletID"];
                        fid = (int)row["FormID"];
                        if (auto.Mode == AutoMode.ByTime)
                        {
                            //自动处理超时
                            DateTime etime = (DateTime)row["EndTime"];
                            // Timeout mode only acts once the task's EndTime has passed; otherwise
                            // the task waits for a later pass.
                            if (etime > now)
                            {
                                continue;
                            }
                        }
                        else
                        {
                            //自动处理审批申明(直到条件不满足)
                            Filter f = auto.Condition;
                            if (f != null)
                            {
                                // The condition is narrowed to this task's form record by ANDing
                                // ID = fid; the filter is freshly deserialized per row, so the
                                // addition is not stored.
                                f.Filters.Add(Data.BuildCondition("ID", CondOperator.等于, fid.ToString(), DataType.Numeric, null));
                                f.LogicOperators.Add(LogicOperator.And);
                                var templet = Templets.getTempletById(tid);
                                if (templet == null)
                                {
                                    continue;
                                }
                                var command = Data.getCommand(templet, null, f, true, false, null, null);
                                var dbCommand = command.DbCommand;
                                if (command.DynFields.Count > 0)
                                {
                                    Data.ProcessDynamicField(dbCommand, command.DynFields, true, false);
                                }
                                // The select list is replaced with count(*); zero rows means the
                                // condition does not hold yet and the task is left for later.
                                dbCommand.CommandText = Regs.SelectAll.Replace(dbCommand.CommandText, "select count(*)");
                                if ((int)Sys.db.ExecuteScalar(dbCommand) == 0)
                                {
                                    continue;
                                }
                            }
                        }
                        // Reject, Complete and Pass are converted by name to the matching
                        // ProcessAction and run as the system identity.
                        if (Util.Is(auto.Action, AutoAction.Reject, AutoAction.Complete, AutoAction.Pass))
                        {
                            objItem = Data.getObjItem(tid, fid, true);
                            var action = (ProcessAction)Enum.Parse(typeof(ProcessAction), auto.Action.ToString());
                            var result = ProcessTask(taskid, node, objItem, null, null, null, Sys.Identity, action, "<span class='gray'>[系统自动处理]</span>", Time.MaxTime, true);
                            // Messages containing "否决" are not logged.
                            if (!string.IsNullOrEmpty(result.Message) && !result.Message.Contains("否决"))
                            {
                                Users.SystemLog("自动处理\"" + node.Name + "\"：" + result.Message);
                            }
                        }
                        else
                        {
                            //自动处理退回
                            var snapshotCommand = Sys.db.GetSqlStringCommand("select max(ID) from Snapshot where FlowID = " + (int)row["FlowID"] + " and NodeID = @NodeID");
                            // The latest snapshot for the task's previous node is the point the
                            // flow is sent back to.
                            Sys.db.AddInParameter(snapshotCommand, "NodeID", DbType.String, (string)row["PrevNodeID"]);
                            var prevNodeID = Sys.db.ExecuteScalar(snapshotCommand);
                            // No snapshot yields a non-int result, which throws, and the catch
                            // below clears the task's Auto setting.
                            if (!(prevNodeID is int))
                            {
                                throw new Exception("自动退回时，未找到上一步的流程快照");
                            }
                            // Back_TimeBack uses time-back mode; every other back action uses the
                            // minimal-affect mode.
                            BackFlow(getFlowInstance(tid, fid), (int)prevNodeID, node.ID, auto.Action == AutoAction.Back_TimeBack ? BackMode.TimeBack : BackMode.MinAffect, "<span class='gray'>[系统自动退回]</span>", new UserInfo(0, 0, "System", "系统"));
                        }
                    }
                    catch (Exception ex)
                    {
                        // Clearing Auto stops the same failing task from being retried on every
                        // later pass.
                        Sys.db.ExecuteNonQuery(CommandType.Text, "update Tasks set Auto = null where ID = " + taskid);
                        Users.SystemLog("自动处理\"" + node.Name + "\"出错：" + ex.Message);
                    }
                }
            }
            catch (Exception ex)
            {
                // Errors outside the per-plan and per-task handlers end the pass and are logged
                // once.
                Users.SystemLog("流程自动化处理出错：" + ex.Message);
            }
            finally
            {
                // The flag is cleared even after an error so that later passes can run.
                autoFlowRunning = false;
            }
        }
        #endregion
    
        /// <summary>
        /// 自动处理正在进行中
        /// </summary>
        static bool autoFlowRunning;
}
}
