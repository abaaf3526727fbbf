/*
 * Manages "communication" on running workflow tasks and queries a flow instance's history, pending
 * tasks and communication tasks. A communication is stored as an extra row in Tasks whose NodeID
 * is "_" + original task ID + "_" + original node ID, and every opinion in it is a History row
 * pointing at that row. StartCommunicate creates such a row, AddComm appends opinions to the
 * newest one, EndComm closes it by setting it to Passed, and InCommunicate reports whether one is
 * still open. Queries tell the two kinds apart with LIKE '[_]%', where the brackets make the
 * underscore literal instead of a one-character wildcard: getHistory and getDoing leave
 * communication rows out, while getCommTasks and getCommList read them.
 */
using System;
using System.Data;
using System.Collections.Generic;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Utility;
using System.Data.Common;
using System.Linq;

namespace velleno
{
    /// <summary>
    /// ims工作流的实例API
    /// </summary>
    public static partial class wf
    {
		/// <summary>
		/// 获得不包含任务节点的所有类型的节点名的sql in 字符串
		/// </summary>
		/// <param name="flow">指定的流程</param>
		/// <returns>不包含任务的sql in 字符串</returns>
		static string NotTask(WorkFlow flow)
		{
			// Builds an SQL fragment listing the IDs of every node whose type is not Transaction;
			// for nodes A (Transaction), B and C it returns " and NodeID not in ('B','C')".
			string not = "";
            foreach (var item in flow.FlowNodes)
            {
                if (item.NodeType == TaskType.Transaction) continue;
                not += "'" + item.ID + "',";
            }
            // With no such nodes, an empty string is returned so the caller appends nothing,
            // rather than "not in ()", which SQL Server rejects.
            if (not.Length == 0) return "";
			return " and NodeID not in (" + not.TrimEnd(',') + ")";
		}

		/// <summary>
        /// 沟通的发起：流程的发起人和任务的当前处理人可以发起沟通 流程进行中为了方便驳回等操作，
        /// 必须创建一个特殊的任务用于记录当前的沟通情况。名字前加一个下划线，正常流程不会有此前缀。
        /// 在查询中进行各种处理时，都需要进行特殊处理
        /// </summary>
        /// <param name="tid">提交流程所在的表</param>
        /// <param name="rid">提交流程所在的ID</param>
        /// <param name="taskid">当前正沟通的任务ID</param>
        /// <param name="user">发起沟通的人</param>
        /// <param name="exer">沟通的处理人</param>
        /// <param name="subject">沟通的标题</param>
        /// <param name="opinion">处理意见</param>
        /// <returns>沟通任务的ID值</returns>
		public static int StartCommunicate(int tid, int rid, int taskid, UserInfo user, Executor exer, string subject, string opinion)
		{
			FlowInstance flow = wf.getFlowInstance(tid, rid);
            if (flow == null)
                throw new Exception("未找到指定流程，可能已被删除。");
            // A null or empty opinion passes; only text longer than 4000 characters is rejected.
            if (!string.IsNullOrEmpty(opinion) && opinion.Length > 4000)
                throw new Exception("处理意见内容过长！");
            Task? task = getTask(taskid);
            if (!task.HasValue)
                throw new Exception("当前任务已被删除！");

            Task curTask = task.Value;
            // Only tasks in state Received or Partially can start a communication.
            if (!Util.Is(curTask.State, NodeState.Received, NodeState.Partially))
                throw new Exception("只有进行中的任务能发起沟通！");
            // A task can have at most one open communication, meaning one communication row not
            // yet in state Passed.
            if (InCommunicate(taskid))
                throw new Exception("当前任务处于沟通状态，不能再次发起沟通！");
            FlowNode node = flow.FlowDefine.FindNode(curTask.NodeID);

            // The context lets getExerUsers resolve the chosen executor relative to this flow's
            // creator, the task's handover and the executor assigned by the previous node.
            NodeContext ctx = new NodeContext()
            {
                FlowCreator = flow.Creator,
                Handover = curTask.Handover,
                ExecutorAssignedByPrev = curTask.ExecutorByPrev,
                Record = new ObjIndex(tid, rid),
            };

            // The initiator must be a real executor of the current task's node only, not of any
            // other node in the flow.
            if (IsRealExecutor(flow, user, new List<FlowNode>() { node }) == false)
                throw new Exception("只有任务处理者可发起沟通！");

            // The user's first identity is recorded as the communication's Handover and as the
            // author of the opening History entry.
            Identity exer1 = user.Identities[0];
            // The dictionary values are the resolved user IDs; their count becomes ExersCount and
            // their joined form becomes Exers.
            Dictionary<string, int> exers = getExerUsers(exer, ctx);
			DateTime now = DateTime.Now;
			int commId = 0;

			string nowStr = now.ToString(Time.Default);
            string nowSql = Time.getSqlTime(now);
            // For task 57 on node "N3" this gives "_57_N3"; getCommList later splits on '_' to
            // recover 57.
            string commNodeId = "_" + taskid.ToString() + "_" + curTask.NodeID;

			/*为通讯查新创建一条Task记录，前面加下划线表示沟通记录*/
			Database db = Sys.db;
			DbCommand cmd = db.GetSqlStringCommand("insert into Tasks (FlowID, NodeID, NodeName, PrevNodeID, State, StartTime, EndTime, Executor, ExersCount, Exers, Handover) values (@FlowID, @NodeID, @NodeName, @PrevNodeID, @State, @StartTime, @EndTime, @Executor, @ExersCount, @Exers, @Handover)");
            db.AddInParameter(cmd, "FlowID", DbType.Int32, flow.ID);
            db.AddInParameter(cmd, "NodeID", DbType.String, commNodeId);
            db.AddInParameter(cmd, "NodeName", DbType.String, "【" + node.Name + "】沟通");
            db.AddInParameter(cmd, "PrevNodeID", DbType.String, node.ID);
            db.AddInParameter(cmd, "State", DbType.Byte, (byte)NodeState.Received);
			db.AddInParameter(cmd, "StartTime", DbType.DateTime, nowStr);
			// Time.MaxTime serves as "no deadline", the same value getDoing turns back into a null
			// EndTime.
			db.AddInParameter(cmd, "EndTime", DbType.DateTime, Time.MaxTime.ToString(Time.Default));
			db.AddInParameter(cmd, "Executor", DbType.String, Util.XmlSerialiaze(exer));
			db.AddInParameter(cmd, "ExersCount", DbType.Int32, exers.Count());
			// InCommunicate(taskid, user) later finds a participant by matching "|" + user ID +
			// "|" inside this string.
			db.AddInParameter(cmd, "Exers", DbType.String, Util.IntsToString(exers.Values));
			db.AddInParameter(cmd, "Handover", DbType.String, exer1.ToString());
			using (DbConnection conn = db.CreateConnection())
			{
				conn.Open();
				// Commit is the last step, so the task row and its History row are saved together
				// or not at all.
				DbTransaction trans = conn.BeginTransaction();
				db.ExecuteNonQuery(cmd, trans);
				// The new ID is read back with @@IDENTITY on the same connection and transaction,
				// so the History row below points at this discussion task and both inserts commit
				// or roll back together.
				commId = Convert.ToInt32(db.ExecuteScalar(trans, CommandType.Text, Comm.SqlGetLastID));

				// The opening opinion is logged as a Passed History entry on the new communication
				// task, so it becomes the first entry getCommList returns.
				string sql = "insert into History (FlowID,TaskID,State,Exer,Uid,[Time],[Ment]) values (" + flow.ID + "," + commId + "," + (byte)NodeState.Passed + ",@Exer,@Uid," + nowSql + ",@Ment)";
				DbCommand logcmd = db.GetSqlStringCommand(sql);

				db.AddInParameter(logcmd, "Exer", DbType.String, exer1.UserName);
				db.AddInParameter(logcmd, "Uid", DbType.String, exer1.ToString());
				db.AddInParameter(logcmd, "Ment", DbType.String, opinion);
				db.ExecuteNonQuery(logcmd, trans);
                trans.Commit();
			}

            // The rows are already committed here, so an exception while notifying reaches the
            // caller even though the communication exists.
            if (node.Notify.NotifyWays != NotifyWay.None)
			{
                // The relative detail link is used in the in-app message, its full URL in the
                // message for outside channels, and the HTML-free opinion as plain text.
                string taskDetail = "detail.aspx?tid=" + tid + "&rid=" + rid + "&task=" + taskid + "&mode=flow";
                string opinionPure = Util.ClearHtmlTags(opinion);
                string opinionApp = opinion + "<hr><p><a href='" + taskDetail + "'>进入沟通</a></p>";
                string opinionOuter = opinion + "<hr><p>请<a href='" + Comm.getFullUrl(taskDetail, true) + "'>登录系统进入沟通</a></p>";
                var msg = Reminds.MakeRemindInfo(Users.getDisplayName(user) + " 发起沟通", opinionPure, opinionApp, opinionOuter, opinionApp);

                string flowName = flow.Subject;
                // Without a subject the flow subject plus the node name is used.
                if (string.IsNullOrEmpty(subject))
                    subject = flowName + "【" + node.Name + "】发起沟通";
                // Only the users resolved from the executor are notified, and the sender is
                // Sys.Identity rather than the initiating user.
                Reminds.Notify(node.Notify.NotifyWays, new RemindTo(exers), subject, msg, null, Sys.Identity.UserName);
			}
			return commId;
		}

        /// <summary>
        /// 获得沟通历史记录
        /// </summary>
        /// <param name="taskid">正在沟通的任务id</param>
        /// <returns>沟通日志列表</returns>
		public static List<UserExecStatus> getCommList(int taskid)
		{
			string sql;
			string tasks = taskid.ToString();
			// A value comes back only when the task itself is a communication row; for an ordinary
			// task the result is null.
			string nextTask = Sys.db.ExecuteScalar(CommandType.Text, "select NodeID from Tasks where ID = " + taskid + " and NodeID like '[_]%'") as string; //当前任务本身是沟通记录时，取得其节点ID
			if (nextTask != null)
			{
				// For NodeID "_57_N3" the split gives "", "57", "N3", so element 1 is the original
				// task ID 57.
				string subTask = nextTask.Split('_')[1];		//沟通所属的原任务ID
				tasks += "," + subTask;
				// Merges entries of the given communication task, its original task and every
				// communication row of that original task, ordered by time.
				sql = "select Exer,[Time],[Ment] from History" + Comm.Nolock + " where TaskID in ("
					+ tasks + ") or TaskID in (select ID from Tasks" + Comm.Nolock + " where NodeID like '[_]" + subTask + "[_]%') order by [Time]";
			}
			else
			{
				// For an ordinary task, merges its own entries with those of all its communication
				// rows.
				sql = "select Exer,[Time],[Ment] from History" + Comm.Nolock + " where TaskID = "
						 + taskid + " or TaskID in (select ID from Tasks" + Comm.Nolock + " where NodeID like '[_]"
						 + taskid + "[_]%') order by [Time]";
			}

            List<UserExecStatus> userStatus = new List<UserExecStatus>();
			using( IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, sql))
			{
				while (reader.Read())
				{
                    // A NULL Time or Ment column becomes null through the "as" casts instead of
                    // throwing.
                    userStatus.Add(new UserExecStatus()
					{
						UserName = reader.GetString(0),
						ExecTime = reader[1] as DateTime?,
						Opinion = reader[2] as string
					});
				}
			}
			return userStatus;
		}

        /// <summary>
        /// 向沟通链表添加沟通记录
        /// </summary>
        /// <param name="flowid">正在沟通的流程ID</param>
        /// <param name="taskid">正在沟通的任务ID</param>
        /// <param name="opinion">添加的沟通意见</param>
        /// <param name="user">添加意见的处理人</param>
		public static void AddComm(int flowid, int taskid, string opinion, UserInfo user)
		{
			Identity from = user.Identities[0];
			Database db = Sys.db;
			object taskidObj;
            // Redirects to the newest communication row of the task: for task 57 with rows 80
            // "_57_N3" and 95 "_57_N3", 95 is used. With none, max returns DBNull, the "is int"
            // test fails, and the entry goes to task 57 itself.
            taskidObj = db.ExecuteScalar(CommandType.Text, "select max(ID) from Tasks where ID > " + taskid + " and NodeID like '[_]" + taskid + "[_]%'");
            if (taskidObj is int)
                taskid = (int)taskidObj;
			string nowStr = Time.getSqlTime(System.DateTime.Now);
            DbCommand log = db.GetSqlStringCommand("insert into History (FlowID,TaskID,State,Exer,Uid,[Time],[Ment]) values (" + flowid + "," + taskid + "," + (byte)NodeState.Passed + ",@Exer,@Uid," + nowStr + ",@Ment)");
            db.AddInParameter(log, "Exer", DbType.String, from.UserName);
            db.AddInParameter(log, "Uid", DbType.String, from.ToString());
            db.AddInParameter(log, "Ment", DbType.String, opinion);
			// Zero affected rows is reported as a failure.
			if (db.ExecuteNonQuery(log) < 1)
                throw new Exception("提交失败！");
		}

        /// <summary>
        /// 结束沟通
        /// </summary>
        /// <param name="flowid">沟通的流程ID</param>
        /// <param name="taskid">正在沟通的节点ID</param>
        /// <param name="user">发起结束沟通的人</param>
		public static void EndComm(int flowid, int taskid, UserInfo user)
		{
			Identity from = user.Identities[0];
			Database db = Sys.db;
			string nowSql = Time.getSqlTime(System.DateTime.Now);
			using (DbConnection conn = db.CreateConnection())
			{
				conn.Open();
				DbTransaction trans = conn.BeginTransaction();
				DbCommand log = null;

				// Same lookup as AddComm, run inside the transaction so the row found is the row
				// closed.
				object taskidObj = db.ExecuteScalar(trans, CommandType.Text, "select max(ID) from Tasks where ID > " + taskid + " and NodeID like '[_]" + taskid + "[_]%'");
				if (taskidObj is int)
				{
					taskid = (int)taskidObj;
				}

				// Setting state Passed with a FinishTime is what makes both InCommunicate
				// overloads stop treating this row as open; if no communication row was found,
				// this updates the given task ID itself.
				db.ExecuteNonQuery(trans, CommandType.Text, "update Tasks set State = " + (byte)NodeState.Passed + ", FinishTime = " + nowSql + " where ID = " + taskid);
				log = db.GetSqlStringCommand("insert into History (FlowID,TaskID,State,Exer,Uid,[Time],[Ment]) values (" + flowid + "," + taskid + "," + (byte)NodeState.Passed + ",@Exer,@Uid," + nowSql + ",@Ment)");
				db.AddInParameter(log, "Exer", DbType.String, from.UserName);
				db.AddInParameter(log, "Uid", DbType.String, from.ToString());
				// A fixed marker text records the closing in the communication log.
				db.AddInParameter(log, "Ment", DbType.String, "[结束沟通]");

				// The state change and the log entry commit together.
				db.ExecuteNonQuery(log, trans);
				trans.Commit();
			}
		}

		/// <summary>
		/// 有任务是否在沟通
		/// </summary>
		/// <param name="taskid">任务ID</param>
		/// <returns>沟通返回true</returns>
		public static bool InCommunicate(int taskid)
		{
			// True when any communication row of the task is in a state other than Passed.
			return Util.NotNull(Sys.db.ExecuteScalar(CommandType.Text, "select top 1 1 from Tasks" + Comm.Nolock + " where NodeID like '[_]" + taskid + "[_]%' and State <> " + (byte)NodeState.Passed));
		}

		/// <summary>
		/// 用户当前是否在沟通中
		/// </summary>
		/// <param name="taskid">任务ID</param>
		/// <param name="user">用户</param>
		/// <returns>是返回true</returns>
		public static bool InCommunicate(int taskid, UserInfo user)
		{
			// True when the task itself or one of its communication rows is not Passed and lists
			// the user among its Exers.
			return Util.NotNull(Sys.db.ExecuteScalar(CommandType.Text, "select top 1 1 from Tasks" + Comm.Nolock + " where (ID = " + taskid + " or NodeID like '[_]" + taskid + "[_]%') and State <> " + (byte)NodeState.Passed + " and Exers like '%|" + user.ID + "|%'"));
		}

		/// <summary>
		/// 获得历史活动记录
		/// </summary>
		/// <param name="flowid">流程ID</param>
		/// <returns>历史记录列表</returns>
		public static List<FlowLog> getHistory(int flowid)
		{
			// Communication entries are left out. Because the filter is on the joined Tasks
			// column, History rows whose task no longer exists are dropped as well, since NULL
			// fails NOT LIKE. Order follows History ID, which is insertion order.
			string sql = "select c.Exer,c.[Time],c.[State],c.[Percent],c.[Ment],b.ID,b.NodeID from History c" + Comm.Nolock + " left join Tasks b" + Comm.Nolock + " on c.TaskID = b.ID where c.FlowID = " + flowid + " and b.NodeID not like '[_]%' order by c.ID";
            var logs = new List<FlowLog>();
			using( IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, sql))
			{
				while (reader.Read())
				{
					logs.Add(new FlowLog()
					{
						UserName = reader.GetString(0),
						ExecTime = reader.GetDateTime(1),
						ExecStatus = (NodeState)reader.GetByte(2),
						Percent = reader.GetInt32(3),
						Opinion = reader[4] as string,
						TaskID = reader.GetInt32(5),
						NodeID = reader.GetString(6)
					});
				}
			}
			return logs;
		}


        /// <summary>
		/// 获得流程正在等待执行的任务
		/// </summary>
		/// <param name="flowid">流程ID</param>
		/// <returns>任务列表</returns>
		public static List<Task> getDoing(int flowid)
		{
			// The two subqueries count each task's History entries in an end state and in state
			// Rejected. The join with WorkFlows keeps only tasks whose flow row still exists.
			string sql = "select b.ID,b.NodeID,b.NodeName,b.State,b.ExersCount,b.StartTime,b.EndTime,b.FinishTime,b.Handover,(select count(*) from History where TaskID = b.ID and State in (" + EndStates
				+ ")),(select count(*) from History where TaskID = b.ID and State = " + (byte)NodeState.Rejected + ") from Tasks as b, WorkFlows as a where b.FlowID = a.ID and b.FlowID = " + flowid + " and b.State in (" + IngStates + ") and b.NodeID not like '[_]%' order by b.ID";

            List<Task> tasks = new List<Task>();
            using( IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, sql))
			{
                while (reader.Read())
				{
					Task task = new Task();
					task.ID = reader.GetInt32(0);
					task.NodeID = reader.GetString(1);
					task.NodeName = reader.GetString(2);
					task.State = (NodeState)reader.GetByte(3);
					task.ExerCount = reader.GetInt32(4);
					task.StartTime = reader.GetDateTime(5);
					
					task.EndTime = reader.GetDateTime(6);
					// An end time at or beyond MaxTime means no deadline and is exposed as null.
					if (task.EndTime >= Time.MaxTime)
						task.EndTime = null;

					// Unfinished tasks are overdue once the current time passes EndTime; finished
					// ones are overdue if FinishTime came after it. A task due 10:00 and finished
					// at 10:05 is overdue.
					if(reader.IsDBNull(7))
					{
						task.FinishTime = null;
						//如果当前时间已经超期
						task.IsExceed = task.EndTime.HasValue && DateTime.Now > task.EndTime.Value;
					}
					else
					{
						task.FinishTime = reader.GetDateTime(7);
						//是否已经超期
						task.IsExceed = task.EndTime.HasValue && task.FinishTime > task.EndTime.Value;
					}
					task.Handover = getIdentity(reader.GetString(8));
					// Finished and Rejected come from the two count columns in the query.
					task.Finished = reader.GetInt32(9);
					task.Rejected = reader.GetInt32(10);
					task.FlowID = flowid;
					tasks.Add(task);
				}
			}
			return tasks;
		}

		/// <summary>
		/// 获得流程的沟通Task
		/// </summary>
		/// <param name="flowid">流程ID</param>
		/// <returns>返回沟通列表</returns>
		public static List<Task> getCommTasks(int flowid)
		{
			// Returns every communication row of the flow, open or closed, in creation order;
			// FinishTime stays null until EndComm sets it.
			string sql = "select ID,NodeID,NodeName,State,ExersCount,StartTime,FinishTime,Handover from Tasks where FlowID = " + flowid + " and NodeID like '[_]%' order by ID";

            List<Task> comms = new List<Task>();
            using( IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, sql))
			{
                while (reader.Read())
				{
					comms.Add(new Task()
					{
						ID = reader.GetInt32(0),
						NodeID = reader.GetString(1),
						NodeName = reader.GetString(2),
						State = (NodeState)reader.GetByte(3),
						ExerCount = reader.GetInt32(4),
						StartTime = reader.GetDateTime(5),
						FinishTime = reader[6] as DateTime?,
						Handover = getIdentity(reader.GetString(7)),
						FlowID = flowid
					});
				}
			}
			return comms;
		}

    }
}
