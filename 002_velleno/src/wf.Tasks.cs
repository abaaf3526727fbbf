/*
 * Reads workflow task records from the Tasks table joined to WorkFlows through the shared Sys.db
 * database, and turns them into Task summaries, TaskInstance objects and to-do lists. It also
 * tests whether a template and form pair is in a user's task or flow list, and finds the tasks
 * before and after a given one in that list's order. A stored Time.MaxTime deadline means no
 * deadline and is turned into null. Executors are matched by looking for '|' + user ID + '|'
 * inside the Exers column.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    public static partial class wf
    {
        #region 单条数据查询

        /// <summary>
        /// 查询任务的摘要
        /// </summary>
        /// <param name="taskid">任务ID</param>
        public static Task? getTask(int taskid)
        {
            Database db = Sys.db;

            // The two subqueries count History rows for this task: rows in EndStates, and rows in
            // the Rejected state. The reader gets them as ordinals 11 and 12.
            string sql = "select b.FlowID,b.NodeID,b.NodeName,b.State,b.ExersCount,b.StartTime,b.EndTime,b.FinishTime,b.Handover,b.Executor,a.Subject" +
                    ",(select count(*) from History where TaskID = b.ID and State in (" + EndStates + ")),(select count(*) from History where TaskID = b.ID and State = " + ((byte)NodeState.Rejected) + ")" +
                    " from Tasks as b, WorkFlows as a where b.FlowID = a.ID and b.ID = " + taskid;
            // Only the first row is read. When there is no row, the method falls through to return
            // null.
            using (IDataReader rd = db.ExecuteReader(CommandType.Text, sql)) {
                if (rd.Read()) {
                    Task task = new Task();
                    task.ID = taskid;
                    task.FlowID = rd.GetInt32(0);
                    task.NodeID = rd.GetString(1);
                    task.NodeName = rd.GetString(2);
                    task.State = (NodeState)rd.GetByte(3);
                    task.ExerCount = rd.GetInt32(4);
                    task.StartTime = rd.GetDateTime(5);
                    task.EndTime = rd.GetDateTime(6);
                    if (task.EndTime == Time.MaxTime)
                        task.EndTime = null;

                    // An unfinished task is overdue once now is past its deadline. A finished task
                    // is overdue if it finished after the deadline, so a deadline of 10:00 and a
                    // finish at 11:00 give IsExceed = true. With no deadline, IsExceed stays
                    // false.
                    if (rd.IsDBNull(7)) {
                        task.FinishTime = null;
                        task.IsExceed = task.EndTime.HasValue && DateTime.Now > task.EndTime.Value;
                    }
                    else {
                        task.FinishTime = rd.GetDateTime(7);
                        task.IsExceed = task.EndTime.HasValue && task.FinishTime > task.EndTime.Value;
                    }

                    task.Handover = getIdentity(rd.GetString(8));

                    // Reading with "as string" turns DBNull into null. Null and empty both leave
                    // ExecutorByPrev null, and any other text is XML-deserialized into an
                    // Executor.
                    string str = rd[9] as string;
                    if (string.IsNullOrEmpty(str))
                        task.ExecutorByPrev = null;
                    else
                        task.ExecutorByPrev = Util.XmlDeserialize<Executor>(str);

                    task.FlowSubject = rd.GetString(10);
                    task.Finished = rd.GetInt32(11);
                    task.Rejected = rd.GetInt32(12);

                    return task;
                }
            }

            return null;
        }
        #endregion

        public static int? getUnprocessedTask(int tid, int rid, UserInfo userInfo)
        {
            // Returns the smallest task ID still in an IngStates state, within flows of template
            // tid and form rid, where the user is an executor. Exers "|3|17|" matches user 17 but
            // not user 1. When nothing matches, min gives DBNull, and "as int?" turns it into
            // null.
            string sql = "select min(ID) from Tasks where State in (" + IngStates + ") and FlowID in (select ID from WorkFlows where TempletID = " + tid + " and FormID = " + rid + ") and Exers like '%|" + userInfo.ID + "|%'";
            return Sys.db.ExecuteScalar(CommandType.Text, sql) as int?;
        }

        /// <summary>
        /// 获取代办数据列表
        /// </summary>
        /// <param name="userInfo">用户</param>
        /// <param name="count">数量</param>
        public static TodoList getTodoList(UserInfo userInfo, int count)
        {
            // One FROM/WHERE clause is shared by the count query and the page query. It drops
            // tasks where this user already has a History row in any state other than Received.
            string flowsql = "from Tasks as b" + Comm.Nolock + " inner join WorkFlows as a" + Comm.Nolock + " ON b.FlowID = a.ID where a.[State] in (" + TodoFlowStates + ") and b.[State] in (" + IngStates
                + ") and b.Exers like '%|" + userInfo.ID + "|%' and not exists (select ID from History as c" + Comm.Nolock + " where TaskID = b.ID and [State] <> " + ((byte)NodeState.Received) + " and c.Exer = @UserName)";

            string sql1 = "select count(*) " + flowsql;

            DbCommand cmd1 = Sys.db.GetSqlStringCommand(sql1);
            // Each DbCommand has its own parameter collection, so @UserName is bound again for
            // cmd2 below.
            Sys.db.AddInParameter(cmd1, "@UserName", DbType.String, userInfo.UserName ?? "");
            int tc = (int)Sys.db.ExecuteScalar(cmd1);
            if (tc < 1)
                return new TodoList();

            // Returns the newest count tasks. b.ID desc breaks ties between tasks with the same
            // StartTime.
            string sql2 = "select top " + count + " b.ID,a.TempletID,a.FormID,a.Subject,b.NodeName,b.EndTime " + flowsql + " order by b.StartTime desc, b.ID desc";
            DbCommand cmd2 = Sys.db.GetSqlStringCommand(sql2);
            Sys.db.AddInParameter(cmd2, "@UserName", DbType.String, userInfo.UserName ?? "");
            List<TodoItem> lst = new List<TodoItem>();
            foreach (DataRow r in Sys.db.ExecuteDataSet(cmd2).Tables[0].Rows) {
                // The subject and node name are joined with a full-width bar. A Time.MaxTime
                // deadline never counts as overdue here.
                lst.Add(new TodoItem() {
                    TaskID = (int)r[0],
                    TempletID = (int)r[1],
                    FormID = (int)r[2],
                    Subject = r[3] as string + "｜" + r[4],
                    IsExceed = DateTime.Now > (DateTime)r[5]
                });
            }

            // Total is the full count, while List holds at most count items.
            return new TodoList { List = lst, Total = tc };
        }

        /// <summary>
        /// 把工作任务的数据记录转换为TaskInstance类型
        /// </summary>
        /// <param name="taskid">任务的ID号</param>
        public static TaskInstance getTaskInstance(int taskid)
        {
            // Column z sums Percent over this task's History rows that are not in an end state.
            // When there are no such rows, it is NULL.
            string sql = "select b.ID,b.FlowID,a.TempletID,a.FormID,a.Subject,b.NodeID,a.Flow,b.StartTime,b.EndTime,b.Handover,a.Builder,b.ExersCount,b.State,b.FinishTime" +
                ",(select count(*) from History where TaskID = b.ID and State in (" + EndStates + ")) as x" +
                ",(select count(*) from History where TaskID = b.ID and State = " + ((byte)NodeState.Rejected) + ") as y" +
                ",(select sum([Percent]) from History where TaskID = b.ID and State not in (" + EndStates + ")) as z" +
                ", a.State as fs, a.EndTime as et, a.FinishTime as ft from Tasks b" + Comm.Nolock + ", WorkFlows a" + Comm.Nolock + " where b.FlowID = a.ID and b.ID = " + taskid;

            using (IDataReader rd = Sys.db.ExecuteReader(CommandType.Text, sql)) {
                if (rd.Read()) {
                    TaskInstance inst = new TaskInstance();
                    inst.ID = rd.GetInt32(0);
                    inst.FlowID = rd.GetInt32(1);
                    inst.TempletID = rd.GetInt32(2);
                    inst.FormID = rd.GetInt32(3);
                    inst.Subject = rd.GetString(4);

                    String nodeid = (string)rd[5];
                    WorkFlow flow = Util.XmlDeserialize<WorkFlow>((string)rd[6]);
                    // The node is looked up in the flow definition deserialized from
                    // WorkFlows.Flow. A NodeID not found there makes the method return null, just
                    // as a missing row does.
                    inst.Node = flow.FindNode(nodeid);
                    if (inst.Node == null)
                        return null;

                    inst.StartTime = rd.GetDateTime(7);
                    // The raw endTime keeps a Time.MaxTime value, so the overdue test below never
                    // fires for a task without a deadline.
                    DateTime endTime = rd.GetDateTime(8);
                    if (endTime == Time.MaxTime)
                        inst.EndTime = null;
                    else
                        inst.EndTime = endTime;

                    inst.Handover = getIdentity(rd.GetString(9));
                    inst.FlowCreator = (string)rd[10];
                    inst.ExerCount = rd.GetInt32(11);

                    // The state column is read with GetByte, as getTask reads the same column.
                    inst.State = (velleno.Model.NodeState)rd.GetByte(12);

                    inst.FinishTime = toDateTime(rd[13]);
                    DateTime? finishTime = inst.FinishTime;

                    if (finishTime.HasValue) {
                        inst.IsExceed = finishTime.Value > endTime;
                    }
                    else {
                        inst.IsExceed = System.DateTime.Now > endTime;
                    }

                    inst.Passed = rd.GetInt32(14);
                    inst.Rejected = rd.GetInt32(15);
                    object ptp = rd[16];
                    if (ptp == DBNull.Value) {
                        // TotalPercent is ExerCount × 100 plus z. For example, ExerCount 3 with z
                        // = 150 gives 450, and with z NULL it gives 300.
                        inst.TotalPercent = (inst.ExerCount * 100);
                    }
                    else {
                        inst.TotalPercent = (Convert.ToInt32(ptp) + inst.ExerCount * 100);
                    }
                    // The flow's own state, deadline and finish time go to isFlowExceed, with a
                    // MaxTime deadline first turned into null.
                    inst.FlowState = (velleno.Model.FlowState)rd.GetByte(17);

                    DateTime? flowEndTime = toDateTime(rd[18]);
                    if (flowEndTime.HasValue && flowEndTime.Value == Time.MaxTime)
                        flowEndTime = null;

                    DateTime? flowFinishTime = toDateTime(rd[19]);
                    inst.FlowExceed = isFlowExceed(inst.FlowState, flowEndTime, flowFinishTime);
                    return inst;
                }
            }

            return null;
        }

        /// <summary>
        /// Dispatches on the finder type. A TaskFinder checks the task list and a FlowFinder checks
        /// the flow list. A null ps, or any other finder, returns false.
        /// </summary>
        public static bool InTransList(TransViewState ps, int tid, int rid, UserInfo me, bool isAdmin)
        {
            if (ps != null && ps.Finder is TaskFinder) {
                return inTaskTransList(me, isAdmin, ps.Whose, (TaskFinder)ps.Finder, ps.TransType, tid, rid);
            }
            else {
                FlowFinder ff = ps == null ? null : ps.Finder as FlowFinder;
                if (ff != null)
                    return inFlowTransList(me, isAdmin, ps.Whose, ff, tid, rid);

                return false;
            }
        }

        static bool inTaskTransList(UserInfo userinfo, bool isadmin, string whose, TaskFinder tf, TransType tt, int tid, int rid)
        {
            // Reuses the task list's query, selecting only "top 1 1", so any returned value means
            // a match.
            System.Data.Common.DbCommand cmd = getTaskCommand(userinfo, isadmin, whose, tf, tt, "top 1 1");
            if (cmd == null)
                return false;

            int windex = DbHelper.getSqlKeywordIndex(cmd.CommandText, "where");
            if (windex > 0) {
                // The template and form filter goes right after "where" and the character that
                // follows it, and ends with "and" so the existing conditions still apply. For
                // example, "where" at index 40 gives an insert at index 46.
                cmd.CommandText = cmd.CommandText.Insert(windex + 6, "a.TempletID = " + tid + " and a.FormID = " + rid + " and ");
            }
            else {
                cmd.CommandText = cmd.CommandText + " where a.TempletID = " + tid + " and a.FormID = " + rid;
            }

            return DbHelper.isExist(Sys.db.ExecuteScalar(cmd));
        }

        /// <summary>
        /// 获取前一记录和后一记录
        /// </summary>
        /// <param name="user">当前登录人</param>
        /// <param name="isAdmin">是否流程管理员</param>
        /// <param name="ps">历史状态</param>
        /// <param name="taskId">任务ID</param>
        /// <returns>索引记录</returns>
        public static KeyValuePair<TaskIndex?, TaskIndex?> getNearTasks(UserInfo user, bool isAdmin, TransViewState ps, int taskId)
        {
            DbCommand cmd;
            // The list of one's flows (TransType.Flow) has no tasks to step through.
            if (ps != null && ps.TransType != global::velleno.Model.TransType.Flow) {
                // The same query that backs the list page is rebuilt here, with its sort order
                // appended below, so that previous and next follow the rows as the user saw them.
                cmd = getTaskCommand(user, isAdmin, ps.Whose, ps.Finder as TaskFinder, ps.TransType, "b.ID, a.TempletID, a.FormID");
                if (cmd == null)
                    return new KeyValuePair<TaskIndex?, TaskIndex?>(null, null);

                string field = "";
                switch (ps.TransType) {
                    case global::velleno.Model.TransType.Pending:
                        switch (ps.Sort.SortField) {
                            case TransSortField.SubjectKey: field = "a.Subject"; break;
                            case TransSortField.Sender: field = "a.Builder"; break;
                            case TransSortField.Receiver: field = "b.Handover"; break;
                            case TransSortField.EndTime: field = "b.EndTime"; break;
                            case TransSortField.FState: field = "a.State"; break;
                            // A Pending sort field that is not listed falls back to StartTime. A
                            // Finished sort field that is not listed leaves field empty, so no
                            // ORDER BY is added.
                            default: field = "b.StartTime"; break;
                        }
                        break;
                    case global::velleno.Model.TransType.Finished:
                        switch (ps.Sort.SortField) {
                            case TransSortField.State: field = "b.State"; break;
                            case TransSortField.SubjectKey: field = "a.Subject"; break;
                            case TransSortField.Sender: field = "a.Builder"; break;
                            case TransSortField.Receiver: field = "b.Handover"; break;
                            case TransSortField.SendTime: field = "b.StartTime"; break;
                            case TransSortField.EndTime: field = "b.EndTime"; break;
                            // c.[Time] has to be provided by getTaskCommand's query, since no
                            // alias c is added here.
                            case TransSortField.ReceiveTime: field = "c.[Time]"; break;
                            case TransSortField.FState: field = "a.State"; break;
                        }
                        break;
                }

                if (!string.IsNullOrEmpty(field)) {
                    if (ps.Sort.SortDirection == SortDirection.Descending)
                        field += " desc";
                    cmd.CommandText = cmd.CommandText + " order by " + field;
                }
            }
            else {
                // With no view state, or a flow list, this falls back to the to-do query. It
                // matches getTodoList's filter, except that the flow state is fixed to Running,
                // and it uses the same newest-first order.
                string sql = "select b.ID,a.TempletID,a.FormID from Tasks as b" + Comm.Nolock + ", WorkFlows as a" + Comm.Nolock
                    + " where b.FlowID = a.ID and a.State = " + (byte)FlowState.Running + " and b.State in (" + IngStates + ") and b.Exers like '%|" + user.ID + "|%'"
                    + " and not exists (select ID from History as c" + Comm.Nolock + " where TaskID = b.ID and State <> " + (byte)NodeState.Received + " and c.Exer = @UserName) order by b.StartTime desc, b.ID desc";
                cmd = Sys.db.GetSqlStringCommand(sql);
                Sys.db.AddInParameter(cmd, "@UserName", DbType.String, user.UserName ?? "");
            }

            TaskIndex? preTask = null;
            TaskIndex? nextTask = null;
            TaskIndex? task = null;
            // task holds the row read just before the current one. When taskId is reached, that
            // row becomes preTask, and the next row read becomes nextTask and stops the loop. With
            // IDs 9, 7, 5 and taskId 7, this gives (9, 5). If taskId is first, preTask is null. If
            // it is not present at all, both are null.
            bool find = false;
            using (IDataReader rd = Sys.db.ExecuteReader(cmd)) {
                while (rd.Read()) {

                    int i = rd.GetInt32(0);
                    var ti = new TaskIndex { TaskID = i, TempletID = rd.GetInt32(1), FormID = rd.GetInt32(2) };
                    if (find) {
                        nextTask = ti;
                        break;
                    }

                    if (i == taskId) {
                        preTask = task;
                        find = true;

                    }

                    task = ti;
                }
            }

            return new KeyValuePair<TaskIndex?, TaskIndex?>(preTask, nextTask);
        }
    
        static bool inFlowTransList(UserInfo userinfo, bool isadmin, string whose, FlowFinder ff, int tid, int rid)
        {
            // The flow list's count query, narrowed to the one record's flow.
            System.Data.Common.DbCommand cmd = buildGetUserFlowsCommand(userinfo, isadmin, whose, ff);
            if (cmd == null)
                return false;
            // The extra conditions start with "and", so they rely on the built command text
            // already ending inside a WHERE clause. The scalar is read as a count.
            cmd.CommandText += " and TempletID = " + tid + " and FormID = " + rid;
            return Convert.ToInt32(Sys.db.ExecuteScalar(cmd)) > 0;
        }
}
}
