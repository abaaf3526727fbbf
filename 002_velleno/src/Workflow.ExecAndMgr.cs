/*
 * Reads workflow task state and per-user execution status from the Tasks, History, WorkFlows and
 * UserExInfo tables through Sys.db, and records a user's progress in History. Each query is built
 * as SQL text with ids and lists inlined. Executor lists stored with '|' separators are turned
 * into comma lists for IN clauses. getExecDetails and getTaskDetails share one task query shape,
 * then run a second per-task query in which listed executors that have no History row appear as
 * Received. For tasks whose NodeID marks them as common, once the task is Completed every user not
 * Completed is reported as Abort.
 */
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Linq;
using System.Text;

namespace velleno
{
    public static partial class wf
    {
		/// <summary>
		/// Returns each distinct NodeID of the flow that has a task in the Partially or Received
		/// state, or an empty collection if there is none.
		/// </summary>
		public static StringCollection getCurrentNodeIds(int flowid)
		{
			StringCollection currentNodes;
			// Both enum values are cast to byte and joined with a comma to fill the IN list,
			// because State is compared as a byte value.
			string executivePhase = ((byte)NodeState.Partially).ToString() + "," + ((byte)NodeState.Received).ToString();

			currentNodes = new StringCollection();

			string strSql = "select distinct NodeID from Tasks where FlowID = " + flowid + " and State in  (" + executivePhase + ")";
			using (IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, strSql))
			{
				while (reader.Read())
				{
					currentNodes.Add(reader.GetString(0));
				}
			}

			return currentNodes;
		}

		/// <summary>
		/// 获取指定流程下所有的任务节点及其当前状态
		/// </summary>
		/// <param name="flowid"></param>
		/// <returns></returns>
		public static Dictionary<string, NodeState> getTaskStatus(int flowid)
		{
			Dictionary<string, NodeState> taskStatus;

			taskStatus = new Dictionary<string, NodeState>();
			// Rows are read oldest first by StartTime and the indexer overwrites earlier entries,
			// so a node with several tasks ends up with the state of its latest-started task.
			string strSql = "select NodeID, State from Tasks where FlowID = " + flowid + " order by StartTime";
			using (IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, strSql))
			{
				while (reader.Read())
				{
					taskStatus[reader.GetString(0)] = (NodeState)reader.GetByte(1);
				}
			}

			return taskStatus;
		}

		/// <summary>
		/// 获取一个流程或任务的执行经过，包括某任务的执行人，某执行人针对某任务的执行状态和进度，及指定执行人的状态
		/// </summary>
		/// <param name="id">流程或任务ID</param>
		/// <param name="forFlow">第一个参数的含义</param>
		/// <returns></returns>
		public static List<TaskOverView> getExecDetails(int id, bool forFlow)
		{
			List<TaskOverView> nodeExecs = new List<TaskOverView>();

			// Columns 0–10 come from the task and 11–12 from its flow; 13 counts History rows in
			// an end state and 14 counts Rejected rows, both leaving out rows whose Exer is
			// 'System'.
			string strSql = "select b.ID,b.NodeID,b.NodeName,b.State,b.ExersCount,b.StartTime,b.EndTime,b.FinishTime,b.Handover,b.Exers,b.Executor,"
							+ "a.ID,a.Subject,(select count(*) from History where TaskID = b.ID and State in (" + EndStates + ") and Exer <> 'System'),"
							+ "(select count(*) from History where TaskID = b.ID and State = " + ((byte)NodeState.Rejected).ToString() + " and Exer <> 'System') "
							+ "from Tasks as b, WorkFlows as a where b.FlowID = a.ID and b.";

			// forFlow decides whether id is matched against FlowID, which gives every task of a
			// flow, or against the task ID, which gives one task; rows come back ordered by task
			// ID.
			strSql += (forFlow ? "FlowID" : "ID") + " = " + id + " order by b.ID";
			using (IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, strSql))
			{
				while (reader.Read())
				{
					Task task = new Task()
					{
						ID = reader.GetInt32(0),        //任务ID
						NodeID = reader.GetString(1),   //工件节点ID
						NodeName = reader.GetString(2), //任务名称
						State = (NodeState)reader.GetByte(3),   //任务状态
						ExerCount = reader.GetInt32(4),         //执行人总数
						StartTime = reader.GetDateTime(5),      //任务开始时间
						EndTime = reader.GetDateTime(6),  //任务处理截止期限
					};

					// Time.MaxTime in EndTime stands for no deadline and is mapped to null, which
					// makes IsExceed false below.
					if (task.EndTime == Time.MaxTime)
						task.EndTime = null;

					if (reader.IsDBNull(7))
					{
						task.FinishTime = null;
						// An unfinished task is overdue when now is past the deadline, and a
						// finished one when it finished after the deadline.
						task.IsExceed = task.EndTime.HasValue && (DateTime.Now > task.EndTime.Value);
					}
					else
					{
						task.FinishTime = reader.GetDateTime(7);  //任务完成时间
						task.IsExceed = task.EndTime.HasValue && (task.FinishTime > task.EndTime.Value);
					}

					task.Handover = getIdentity(reader.GetString(8));    //移交者
					string strExecutors = reader.GetString(9);  //任务执行者
					// The '|' separators become commas and outer commas are trimmed, e.g. "|3|7|"
					// becomes "3,7", ready for an IN list.
					strExecutors = strExecutors.Replace('|', ',').Trim(",".ToCharArray());
					// A null or empty column 10 means no Executor was passed from the previous
					// node; otherwise it holds XML that is deserialized into an Executor.
					string str = reader[10] as string;       //上一个任务节点为某执行者传递的参数
					if (string.IsNullOrEmpty(str))
						task.ExecutorByPrev = null;
					else
						task.ExecutorByPrev = Util.XmlDeserialize<Executor>(str);

					task.FlowID = reader.GetInt32(11);      //所属流程ID
					task.FlowSubject = reader.GetString(12);//所属流程的标题
					task.Finished = reader.GetInt32(13);    //已处理的用户数
					task.Rejected = reader.GetInt32(14);    //驳回人数

					string execSql;
					if (IsCompleted(task.State))
					{
						// With more than 20 executors only the first 10 and last 10 History rows
						// by ID are read, tagged sortby 0 and 1; with 20 or fewer, every History
						// row is read plus each listed executor without a History row.
						if (task.ExerCount > 20)
						{
							execSql = "select * from (select top 10 Exer,State,[Percent],[Time],ID,[Ment],0 as sortby from History where TaskID = "
						+ task.ID + " order by ID) t1";
							execSql += " UNION select * from (select top 10 Exer,State,[Percent],[Time],ID,[Ment],1 as sortby from History where TaskID = "
								+ task.ID + " order by ID desc) t2 order by ID";
						}
						else
						{
							execSql = "select Exer,State,[Percent],[Time],ID,[Ment],0 as sortby from History where TaskID = " + task.ID;
							// Executors without a History row are produced as Received with 0
							// percent, null time and ID 0, tagged sortby 1; an empty list puts
							// "null" in the IN clause so it stays valid and matches nothing.
							execSql += " UNION select UserName," + ((byte)NodeState.Received).ToString() + " as State,0 as [Percent],null as [Time],0 as ID,null as [Ment],1 as sortby from UserExInfo as a where ID in ("
								+ (strExecutors.Length > 0 ? strExecutors : "null") + ") and not exists (select ID from History where TaskID = " + task.ID + " and Exer = a.UserName) order by sortby,ID";
						}
					}
					else
					{
						// For a task that is not completed, up to 10 History rows and up to 10
						// still-pending executors are read, so each part holds at most 10 entries.
						execSql = "select * from (select top 10 Exer,State,[Percent],[Time],ID,[Ment],0 as sortby from History where TaskID = "
							+ task.ID + " order by ID) t1";
						execSql += " UNION select * from (select top 10 UserName," + ((byte)NodeState.Received).ToString() + " as State,0 as [Percent],null as [Time],0 as ID,null as [Ment],1 as sortby from UserExInfo as a where ID in ("
							+ (strExecutors.Length > 0 ? strExecutors : "null") + ") and not exists (select ID from History where TaskID = " + task.ID + " and Exer = a.UserName) order by ID) t2 order by sortby,ID";
					}

					// Rows tagged sortby 0 go to firstPart and rows tagged 1 go to secondPart, and
					// both are handed to TaskOverView separately.
					List<UserExecStatus> firstPart = new List<UserExecStatus>();
					List<UserExecStatus> secondPart = new List<UserExecStatus>();
					// A NodeID starting with '_' marks a common task, whose remaining users are
					// shown as Abort once the task is Completed.
					bool isCommTask = task.NodeID.StartsWith("_");
					using (IDataReader rdExecs = Sys.db.ExecuteReader(CommandType.Text, execSql))
					{
						while (rdExecs.Read())
						{
							UserExecStatus exec = new UserExecStatus { IsCommTask = isCommTask };
							exec.UserName = rdExecs.GetString(0);   //执行者
							exec.ExecStatus = (NodeState)Convert.ToByte(rdExecs[1]);//执行状态
							if (isCommTask && task.State == NodeState.Completed && exec.ExecStatus != NodeState.Completed)
								exec.ExecStatus = NodeState.Abort;

							exec.Percent = rdExecs.GetInt32(2);
							//处理时间，如果此人尚未提交处理结果，则处理时间为空
							if (rdExecs.IsDBNull(3))
							{
								exec.ExecTime = null;
								exec.IsExceed = task.EndTime.HasValue && (DateTime.Now > task.EndTime.Value);
							}
							else
							{
								exec.ExecTime = rdExecs.GetDateTime(3);
								exec.IsExceed = task.EndTime.HasValue && (exec.ExecTime > task.EndTime.Value);
							}
							exec.Opinion = rdExecs[5] as string;//执行意见

							//按首尾部分分两个List保存
							if (rdExecs.GetInt32(6) == 0)  //首部的为正排序的部分
								firstPart.Add(exec);
							else
								secondPart.Add(exec);
						}
					}

					// When fewer than 20 History rows exist, the first and last 10 overlap; e.g.
					// 15 rows give IDs 1–10 and 6–15, and removing second-part users already
					// present in the first part leaves 5 in secondPart.
					secondPart.RemoveAll(o => firstPart.Exists(x => x.UserName == o.UserName));//去掉末尾中与首部相重叠的部分

					nodeExecs.Add(new TaskOverView(task, firstPart, secondPart));
				}
			}

			return nodeExecs;
		}

		/// <summary>
		/// Loads one task with the same columns as getExecDetails, all of its History rows as logs,
		/// and the pending executor names; it throws when the task id has no row.
		/// </summary>
		public static TaskDetail getTaskDetails(int taskid)
		{
			string strSql = "select b.ID,b.NodeID,b.NodeName,b.State,b.ExersCount,b.StartTime,b.EndTime,b.FinishTime,b.Handover,b.Exers,b.Executor,"
					+ "a.ID,a.Subject,(select count(*) from History where TaskID = b.ID and State in (" + EndStates + ") and Exer <> 'System'),"
					+ "(select count(*) from History where TaskID = b.ID and State = " + ((byte)NodeState.Rejected).ToString()
					+ " and Exer <> 'System') from Tasks as b, WorkFlows as a where b.FlowID = a.ID and b.ID = " + taskid + " order by b.ID";

			// The reader is disposed in finally, so it is released both on return and when the
			// not-found exception is thrown.
			IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, strSql);
			try
			{
				if (reader.Read())
				{
					Task task = new Task();
					task.ID = reader.GetInt32(0);
					task.NodeID = reader.GetString(1);
					task.NodeName = (string)reader[2];
					task.State = (NodeState)((byte)reader[3]);
					task.ExerCount = reader.GetInt32(4);
					task.StartTime = reader.GetDateTime(5);
					task.EndTime = reader.GetDateTime(6);
					if (task.EndTime == Time.MaxTime)
						task.EndTime = null;

					if (reader.IsDBNull(7))
					{
						task.FinishTime = null;
						if (task.EndTime != null)
							task.IsExceed = DateTime.Now > (DateTime)task.EndTime;
						else
							task.IsExceed = false;
					}
					else
					{
						task.FinishTime = reader.GetDateTime(7);
						if (task.EndTime != null)
							task.IsExceed = (DateTime)task.FinishTime > (DateTime)task.EndTime;
						else
							task.IsExceed = false;
					}

					task.Handover = getIdentity(reader.GetString(8));
					string strExecutors = (string)reader[9];
					strExecutors = strExecutors.Replace('|', ',').Trim(",".ToCharArray());
					string str = reader[10] as string;
					if (string.IsNullOrEmpty(str))
						task.ExecutorByPrev = null;
					else
						task.ExecutorByPrev = Util.XmlDeserialize<Executor>(str);

					task.FlowID = reader.GetInt32(11);
					task.FlowSubject = reader.GetString(12);
					task.Finished = Convert.ToInt32(reader[13]);
					task.Rejected = Convert.ToInt32(reader[14]);

					//查询该任务的所有执行记录
					strSql = @"select c.Exer,c.[Time],c.[State],c.[Percent],c.[Ment],b.ID,b.NodeID from History c" + Comm.Nolock + " left join Tasks b"
						+ Comm.Nolock + " on c.TaskID = b.ID where c.TaskID = " + taskid + " order by c.[Time]";
					// History is left-joined to Tasks with the Comm.Nolock hint, and ordering by
					// Time gives the log in time order.
					List<FlowLog> logs = new List<FlowLog>();
					using (IDataReader log_reader = Sys.db.ExecuteReader(CommandType.Text, strSql))
					{
						while (log_reader.Read())
						{
							logs.Add(new FlowLog
							{
								UserName = log_reader.GetString(0),
								ExecTime = log_reader.GetDateTime(1),
								ExecStatus = (NodeState)log_reader.GetByte(2),
								Percent = log_reader.GetInt32(3),
								Opinion = log_reader[4] as string,
								TaskID = log_reader.GetInt32(5),
								NodeID = (string)log_reader[6],
							});
						}
					}

					//查询待办用户名称
					List<string> execUsers = null;
					if (Util.Is(task.State, NodeState.Received, NodeState.Partially))
					{
						execUsers = new List<string>();
						strSql = "select UserName from UserExInfo as a where ID in (" + (strExecutors.Length > 0 ? strExecutors : "null") + ") and not exists (select ID from History where TaskID = "
							+ task.ID + " and Exer = a.UserName)";
						using (IDataReader rdExecs = Sys.db.ExecuteReader(CommandType.Text, strSql))
						{
							while (rdExecs.Read())
								execUsers.Add(rdExecs.GetString(0));
						}
					}


					return new TaskDetail { Task = task, ProcessLogs = logs, TodoExers = execUsers };
				}
				else
					throw new Exception("未找到该任务，可能已被删除！");
			}
			finally
			{
				reader.Dispose();
			}
		}

		/// <summary>
		/// 查询某任务中姓名或用户名与关键字相符的执行者及其执行状态，最多返回20条；未指定关键字时返回任务详情。
		/// 如果是公共任务且任务已完成，未完成的执行者状态设置为Ignored。
		/// </summary>
		/// <param name="taskid"></param>
		/// <param name="keyWord"></param>
		/// <returns></returns>
		public static object findExecDetails(int taskid, string keyWord)
		{
			// Without a keyword the call returns getTaskDetail's result; otherwise it returns a
			// List<UserExecStatus>, so callers get different types in the two cases.
			if (string.IsNullOrEmpty(keyWord))
				return getTaskDetail(taskid);

			List<UserExecStatus> execUsers = new List<UserExecStatus>();
			Database db = Sys.db;

			//查询该任务的信息
			DateTime endTime = Time.MaxTime;
			bool isCommTask = false;
			string users = null;       //任务执行者
			NodeState state = NodeState.Rejected;    //任务状态
			string strSql = "select Exers,EndTime,NodeID,State from Tasks where ID = " + taskid;
			using (IDataReader reader = db.ExecuteReader(CommandType.Text, strSql))
			{
				if (reader.Read())
				{
					endTime = reader.GetDateTime(1);
					// Here a common task is detected by an underscore anywhere in NodeID.
					isCommTask = reader.GetString(2).Contains("_");
					users = (string)reader[0];
					state = (NodeState)reader.GetByte(3);
				}
			}

			// If the task row is missing, users stays null and an empty list is returned.
			if (string.IsNullOrEmpty(users))
				return execUsers;

			users = users.Replace('|', ',').Trim(",".ToCharArray());
			// The keyword passes through Util.filterForLikeSQL and is wrapped in % so it matches
			// anywhere in RealName or UserName.
			string paramKeyWord = "'%" + Util.filterForLikeSQL(keyWord) + "%'";

			// The left join keeps matching executors that have no History row for this task, and
			// their History columns come back null.
			strSql = "select a.UserName,b.State,b.[Percent],b.[Time],b.[Ment] from UserExInfo a left join History b on (a.UserName = b.Exer and b.TaskID = " + taskid + ") where a.ID in (" + users + ") and (a.RealName like " + paramKeyWord + " or a.UserName like " + paramKeyWord + ")";
			using (IDataReader reader = db.ExecuteReader(CommandType.Text, strSql))
			{
				while (reader.Read())
				{
					UserExecStatus execStatus = new UserExecStatus();
					execStatus.IsCommTask = isCommTask;
					execStatus.UserName = reader.GetString(0);

					object os = reader[1];
					// A null State means the user has no History row, and that user is reported as
					// Received.
					if (!Convert.IsDBNull(os))
						execStatus.ExecStatus = (NodeState)Convert.ToByte(os);
					else
						execStatus.ExecStatus = NodeState.Received;

					if (isCommTask && state == NodeState.Completed && execStatus.ExecStatus != NodeState.Completed)
						execStatus.ExecStatus = NodeState.Abort;

					object percent = reader[2];
					// Percent falls back to 0 when the column is null or is not an int.
					execStatus.Percent = percent is int ? (int)percent : 0;

					//如果此人尚未提交处理结果，则处理时间为空
					object execTime = reader[3];
					if (Convert.IsDBNull(execTime))
					{
						execStatus.ExecTime = null;
						// endTime keeps the raw column value, so a deadline stored as Time.MaxTime
						// makes both comparisons false without special handling.
						execStatus.IsExceed = DateTime.Now > endTime;
					}
					else
					{
						execStatus.ExecTime = (DateTime)execTime;
						execStatus.IsExceed = (DateTime)execStatus.ExecTime > endTime;
					}
					execStatus.Opinion = reader[4] as string;

					execUsers.Add(execStatus);

					// Reading stops after 20 matches; the query has no ORDER BY, so the database
					// decides which 20 are returned.
					if (execUsers.Count >= 20)
						return execUsers;
				}
			}

			return execUsers;
		}


		/// <summary>
		/// 获取某个执行者的执行状态，如果该执行者没有在该任务的执行记录，则将执行状态设置为空
		/// </summary>
		/// <param name="curTask"></param>
		/// <param name="userBase"></param>
		/// <returns></returns>
		public static UserExecStatus getUserExecStatus(Task curTask, UserInfo userBase)
		{
			// A missing deadline is replaced by Time.MaxTime so that the overdue comparisons below
			// come out false.
			DateTime endTime = curTask.EndTime ?? Time.MaxTime;
			bool isCommTask = curTask.NodeID.StartsWith("_");
			UserExecStatus execStatus;

			// Single quotes in the user name are doubled so it fits inside the SQL string literal,
			// and a null name becomes an empty string.
			string strSql = "select State,[Time],[Percent] from History where TaskID = " + curTask.ID + " and Exer = '" + (userBase.UserName ?? "").Replace("'", "''") + "'";
			using (IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, strSql))
			{
				// Only the first History row is used if several match the task and user.
				if (reader.Read())
				{
					execStatus = new UserExecStatus
					{
						UserName = userBase.UserName,
						ExecStatus = (NodeState)reader.GetByte(0),
						ExecTime = reader.GetDateTime(1),
						IsExceed = reader.GetDateTime(1) > endTime,
						Percent = reader.GetInt32(2),
					};
				}
				else
				{
					// A user with no History row for the task is reported as Received with 0
					// percent and no time.
					execStatus = new UserExecStatus
					{
						UserName = userBase.UserName,
						ExecStatus = NodeState.Received,
						ExecTime = null,
						IsExceed = DateTime.Now > endTime,
						Percent = 0,
					};
				}
			}

			if (isCommTask && curTask.State == NodeState.Completed)
			{
				if (execStatus.ExecStatus != NodeState.Completed)
					execStatus.ExecStatus = NodeState.Abort;
			}

			return execStatus;
		}


        /// <summary>
        /// Records a user's progress on a task in History with State Received and the current UTC
        /// time, updating the user's existing row and inserting a new one only when the update
        /// touches no row.
        /// </summary>
        public static void ReportProgress(int flowid, int taskId, int intPercent, Identity uid)
        {
            Database db = Sys.db;

			// The server evaluates the time expression, which is sys_extract_utc(systimestamp) on
			// Oracle and getUTCDate() otherwise.
			string timeOfNow = Sys.Oracle ? "sys_extract_utc(systimestamp)" : "getUTCDate()";
			string userName = (uid.UserName ?? "").Replace("'", "''");

			// ExecuteNonQuery returns the number of affected rows; a value below 1 means the user
			// has no row for this task yet.
			if (db.ExecuteNonQuery(CommandType.Text, "update History set State = " + (byte)NodeState.Received + ", [Time] = "
				+ timeOfNow + ", [Percent] = " + intPercent + " where TaskID = " + taskId + " and Exer = '" + userName + "'") < 1)
            {
                //设置执行状态和进度
                db.ExecuteNonQuery(CommandType.Text, "insert into History (FlowID,TaskID,State,[Percent],Exer,Uid,[Time]) values ("
                    + flowid + "," + taskId + "," + (byte)NodeState.Received + "," + intPercent + ",'" + userName + "','" + (uid.ToString() ?? "").Replace("'", "''") + "',"+ timeOfNow+")");
            }
        }
    }
}
