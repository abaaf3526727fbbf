/*
 * Decides whether a user may withdraw the latest hand-off of a running flow, and carries out that
 * withdrawal in one database transaction. The withdrawal restores the form row from the previous
 * node's snapshot, removes the tasks, history and snapshots created after that node, reopens the
 * earlier task and records a BackHistory row. getWithdrawable runs the same eligibility query that
 * Withdraw repeats inside its transaction, so the two must change together. Other helpers read
 * back records, look up node names, walk reachable nodes, decide auto-skip by unit level, rebuild
 * field ID-to-name maps and check whether a user builds flows or plans.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;

namespace velleno
{
	public static partial class wf
	{
		#region 撤回
		/// <summary>
		/// 返回是否能够撤回
		/// </summary>
		public static string getWithdrawable(FlowInstance flow, Templet t, string userName)
		{
			// Yields PrevNodeID only when the newest task (max ID) is Working, its Handover starts
			// with the user name, no History row is newer than its StartTime, and it started no
			// earlier than the form's LastModified; otherwise null.
			if (flow.State != FlowState.Running)
				return null;
			// 只允许撤回上一个节点，且后续节点未处理也未被派发；且当前节点不能是确认节点（通过单据修订来触发的流程）
			string sql = "select PrevNodeID from Tasks as b where ID in (select max(ID) from Tasks where FlowID = " + flow.ID
				+ ") and [State] = " + (byte)TaskState.Working
				+ " and Handover like @Handover and not exists (select ID from History where FlowID = " + flow.ID // 排除有跳转的节点
				+ " and [Time] > b.StartTime) and StartTime >= (select LastModified from ["
				+ t.TableName + "] where ID = " + flow.FormID + ")";
			DbCommand cmd = Sys.db.GetSqlStringCommand(sql);
			// The pattern is the user name plus "|%", so "alice" matches a Handover of "alice|..."
			// but not "alicex|...".
			Sys.db.AddInParameter(cmd, "Handover", DbType.String, userName + "|%");
			return Sys.db.ExecuteScalar(cmd) as string;
		}

		/// <summary>
		/// 撤回操作
		/// </summary>
		/// <param name="flow">流程实例</param>
		/// <param name="userName">发起撤回操作的用户</param>
		/// <param name="content">撤回原因</param>
		/// <param name="way">消息发送方式</param>
		/// <returns>撤回到的节点</returns>
		public static string Withdraw(FlowInstance flow, Templet t, string userName, string content, NotifyWay way)
		{
			if (flow.State != FlowState.Running)
				throw new Exception("当前不允许撤回！");
			Database db = Sys.db;
			string flowid = flow.ID.ToString();
			string prevNodeID;
			// History-based notification happens only when a delivery way is chosen and a reason
			// is given; otherwise notify stays empty.
			bool writeBackHistory = way != NotifyWay.None && !String.IsNullOrEmpty(content);
			// Maps user name (case-insensitive) to UserExInfo ID, filled from the withdrawn tasks'
			// executors.
			var notify = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
			DateTime now = DateTime.Now;
			using (DbConnection conn = db.CreateConnection())
			{
				conn.Open();
				DbTransaction trans = conn.BeginTransaction();
				string sql;
				object o;
				/***** 修改单据表单的值表 *****/
				DbCommand cmd1 = db.GetSqlStringCommand("select PrevNodeID from Tasks as b where ID in (select max(ID) from Tasks where FlowID = " + flowid
					+ ") and [State] = " + (byte)TaskState.Working + " and Handover like @Handover"
					+ " and not exists (select ID from History where FlowID = " + flowid // 排除有跳转的节点
					+ " and [Time] > b.StartTime) and StartTime >= (select LastModified from ["
					+ t.TableName + "] where ID = " + flow.FormID + ")");
				db.AddInParameter(cmd1, "Handover", DbType.String, userName + "|%");
				// Eligibility is rechecked inside the transaction, so a change since
				// getWithdrawable makes this throw instead of withdrawing.
				prevNodeID = db.ExecuteScalar(cmd1, trans) as string; // 上一个节点ID
				if (String.IsNullOrEmpty(prevNodeID)) throw new Exception("当前不允许撤回！");
				// ExecuteScalar takes the first row, which is the newest snapshot of the previous
				// node because of the descending ID order.
				o = db.ExecuteScalar(trans, CommandType.Text, "select FormData from Snapshot where FlowID = " + flowid + " and NodeID = '" + prevNodeID + "' order by ID desc");
				if (Util.NotNull(o))
				{
					ObjItem oldItem = Util.BinDeserialize<SnapshotData>(o).FormData, curItem = Data.getObjItem(flow.TempletID, flow.FormID, true, null);
					// The form row is rewritten only when the value hashes differ, so an unchanged
					// form keeps its LastModified.
					if (curItem.GetValuesHash() != oldItem.GetValuesHash()) // 如果当前的数据与历史的不一致
					{
						// The SET list is built with a trailing comma per column and trimmed
						// before the WHERE clause is appended.
						sql = "update [" + t.TableName + "] set DirID=@DirID,SecLevel=@SecLevel,LastMender=@LastMender,LastModified=@LastModified,";
						DbCommand cmd = db.GetSqlStringCommand(sql);
						db.AddInParameter(cmd, "DirID", DbType.Int32, oldItem.DirId);
						db.AddInParameter(cmd, "SecLevel", DbType.Byte, oldItem.SecLevel);
						db.AddInParameter(cmd, "LastMender", DbType.String, Util.getUserName());
						db.AddInParameter(cmd, "LastModified", DbType.DateTime, oldItem.LastModified);
						foreach (KeyValuePair<Field, object> kvp in oldItem.Data)
						{
							Field f = kvp.Key;
							// Dynamic, auto-number and signature fields are not restored from the
							// snapshot.
							if (f.IsDynamicType || f.DataType == DataType.AutoNumber) continue;
							if (f.DataType == DataType.Signature) continue;
							// Each column binds to a parameter named from its field ID, e.g. field
							// 17 becomes @f17.
							sql = sql + f.FieldName + "=@" + fdTempP(f) + ",";
							db.AddInParameter(cmd, fdTempP(f), Fields.getDbtype(f), kvp.Value);
						}
						cmd.CommandText = sql.TrimEnd(',') + " where ID = " + flow.FormID;

						// For relations marked SynUpdate, a changed key value is reverted in the
						// related table too: if the key was "A" in the snapshot and is "B" now,
						// rows holding "B" are set back to "A". Equal or empty values are left
						// alone.
						if (t.Relations != null && t.Relations.Count > 0)
						{
							foreach (Relation r in t.Relations)
							{
								if (!r.SynUpdate || Templets.getTemplet(r.TempletTable) == null)
									continue;
								Field foreignField = Fields.getField(t.ID, r.KeyField);
								object curValue, oldValue;
								if (foreignField == null || foreignField.DataType == DataType.AutoNumber
									|| !curItem.Data.TryGetValue(foreignField, out curValue) || !oldItem.Data.TryGetValue(foreignField, out oldValue))
								{
									continue;
								}
								string oldForeignValue = Util.AsText(oldValue), curForeignValue = Util.AsText(curValue);
								if (curForeignValue != oldForeignValue && !String.IsNullOrEmpty(oldForeignValue) && !String.IsNullOrEmpty(curForeignValue))
								{
									DbCommand cmd2 = db.GetSqlStringCommand("update [" + r.TempletTable + "] set [" + r.ForeignKeyField + "] = @newValue where [" + r.ForeignKeyField + "] = @oldValue");
									db.AddInParameter(cmd2, "newValue", Fields.getDbtype(foreignField), oldValue);
									db.AddInParameter(cmd2, "oldValue", Fields.getDbtype(foreignField), curValue);
									db.ExecuteNonQuery(cmd2, trans);
								}
							}
						}
						// The form update runs after the related-table updates, in the same
						// transaction.
						db.ExecuteNonQuery(cmd, trans);
					}
				}

				// Executors are read from the tasks spawned by prevNodeID in its latest batch (max
				// StartTime), i.e. the tasks being withdrawn.
				if (writeBackHistory)
				{
					StringBuilder builder = new StringBuilder();
					using (IDataReader dr = db.ExecuteReader(trans, CommandType.Text, "select Exers from Tasks where FlowID = "
						+ flowid + " and PrevNodeID = '" + prevNodeID + "' and StartTime in (select max(StartTime) from Tasks where FlowID = "
						+ flowid + " and PrevNodeID = '" + prevNodeID + "')"))
					{
						while (dr.Read())
						{
							builder.Append(dr.GetString(0));
						}
					}
					var set = new HashSet<string>();
					// Exers holds pipe-separated IDs; the set removes duplicates before they are
					// joined into an IN list.
					string[] arr = builder.ToString().Split("|".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
					for (int i = 0; i < arr.Length; ++i)
					{
						string exer = arr[i];
						set.Add(exer);
					}
					string union = Util.ListToString(set, ",", false);
					if (!String.IsNullOrEmpty(union))
					{
						using (IDataReader dr = db.ExecuteReader(trans, CommandType.Text, "select UserName,ID from UserExInfo where ID in (" + union + ")"))
						{
							while (dr.Read())
							{
								notify.Add(dr.GetString(0), dr.GetInt32(1));
							}
						}
					}
				}

				/***** 修改任务、历史表、流程本身的值表 *****/
				int lastTaskID = 0;
				// Withdrawing back to the start node wipes all history, tasks and snapshots and
				// resets the flow to Inited; lastTaskID stays 0 and is stored as BackTo.
				if (prevNodeID == StartNodeID)
				{
					db.ExecuteNonQuery(trans, CommandType.Text, "delete from History where FlowID = " + flowid);
					db.ExecuteNonQuery(trans, CommandType.Text, "delete from Tasks where FlowID = " + flowid);
					db.ExecuteNonQuery(trans, CommandType.Text, "delete from Snapshot where FlowID = " + flowid);
					db.ExecuteNonQuery(trans, CommandType.Text, "update WorkFlows set State = " + (int)FlowState.Inited + ", StartTime = null where ID = " + flowid);
				}
				else
				{
					// The newest task at prevNodeID is the one reopened below.
					o = db.ExecuteScalar(trans, CommandType.Text, "select max(ID) from Tasks where FlowID = " + flowid + " and NodeID = '" + prevNodeID + "'");
					if (Util.IsDbNullOrNull(o))
						throw new Exception("当前不允许撤回！");
					lastTaskID = (int)o;
					// Selects the tasks created from prevNodeID in its latest batch; this subquery
					// is reused by the deletes below.
					sql = "select ID from Tasks where FlowID = " + flowid + " and PrevNodeID = '" + prevNodeID
						+ "' and StartTime in (select max(StartTime) from Tasks where FlowID = " + flowid + " and PrevNodeID = '" + prevNodeID + "')";
					db.ExecuteNonQuery(trans, CommandType.Text, "delete from Snapshot where FlowID = " + flowid + " and [Time] >= (select max(StartTime) from Tasks where FlowID = "
						+ flowid + " and PrevNodeID = '" + prevNodeID + "')");
					// Removes the withdrawn tasks' history plus the withdrawing user's own entry
					// on the reopened task. It must run before the Tasks delete, since the
					// subquery reads Tasks.
					DbCommand cmd4 = db.GetSqlStringCommand("delete from History where TaskID in (" + sql + ") or (TaskID = " + lastTaskID + " and Exer = @Exer)");
					db.AddInParameter(cmd4, "Exer", DbType.String, userName);
					db.ExecuteNonQuery(cmd4, trans);
					// Withdrawn tasks are deleted only after their history, for the reason above.
					db.ExecuteNonQuery(trans, CommandType.Text, "delete from Tasks where ID in (" + sql + ")");
					// The reopened task goes back to Working with FinishTime cleared, as if never
					// handled.
					db.ExecuteNonQuery(trans, CommandType.Text, "update Tasks set State = " + (int)TaskState.Working
						+ ", FinishTime = null where ID = " + lastTaskID); // 状态设置为已初始化，而非Handling，毕竟还未审批
				}

				/***** 写回退历史 *****/
				DbCommand cmd3 = db.GetSqlStringCommand("insert into BackHistory (FlowID, BackTo, BackType, FromNode, UserName, Comment, [Time]) values ("
						+ flowid + ", @BackTo, @BackType, @FromNode, @UserName, @Comment, @Time)");
				db.AddInParameter(cmd3, "BackTo", DbType.Int32, lastTaskID); // 这条历史将要回退到的节点即这个历史以后的节点都将被删掉
				db.AddInParameter(cmd3, "BackType", DbType.Int32, (int)BackMode.Withdraw);
				db.AddInParameter(cmd3, "FromNode", DbType.String, prevNodeID);
				db.AddInParameter(cmd3, "UserName", DbType.String, userName);
				db.AddInParameter(cmd3, "Comment", DbType.String, "【撤回】");
				// Time is bound as a string formatted with Time.Default, not as a DateTime.
				db.AddInParameter(cmd3, "Time", DbType.String, now.ToString(Time.Default));
				db.ExecuteNonQuery(cmd3, trans);
				// Any exception before this point leaves the transaction uncommitted, so no
				// partial withdrawal is saved.
				trans.Commit();
			}

			// Notifications are sent only after commit, so a failure here does not undo the
			// withdrawal.
			if (writeBackHistory && notify.Count > 0)
			{
				string name = Users.getDisplayName(userName);
				string title = name + "撤回了\"" + flow.Subject + "\"";
				string body = name + " " + now.ToString(Time.CN_Short) + " 撤回了" + t.Name + "流程\"" + flow.Subject + "\"：" + content;
				// A full stop is appended unless the reason already ends in one of the listed
				// punctuation marks.
				if (!Regex.IsMatch(content, "[!！。\\.?\\？…]$"))
					body += "。";
				// The relative link is used in system messages and the absolute one from
				// getFullUrl in the wx variant; both bodies are HTML-encoded before the link is
				// added.
				const string url = "trans.aspx?tab=pending";
				string wx = Comm.getFullUrl(url, true);
				string htmlBody = WebUtility.HtmlEncode(body);
				string sysPlusUrl = htmlBody + " <a href='" + url + "'>查看待办事项</a>";
				string wxPlusUrl = htmlBody + " <a href='" + WebUtility.HtmlEncode(wx) + "'>查看待办事项</a>";
				RemindContent content2 = new RemindContent("系统通知", body, sysPlusUrl, wxPlusUrl, sysPlusUrl);
				Reminds.Notify(way, new RemindTo(notify), title, content2, null, Sys.Identity.UserName);
			}

			return prevNodeID;
		}
		#endregion

		/// <summary>
		/// 返回回退历史
		/// </summary>
		public static List<BackRecord> getBackRecord(int flowid, int? taskId)
		{
			// ToNode comes from the task named by BackTo; for start-node withdrawals BackTo is 0,
			// the subquery yields null and AsText converts it. taskId, when given, limits rows to
			// that target.
			string sql = "select BackType, FromNode, UserName, Comment, [Time], BackTo, (select NodeID from Tasks where ID = a.BackTo) as ToNode from BackHistory a"
				+ " where FlowID = " + flowid + (taskId.HasValue ? " and BackTo = " + taskId.Value : "") + " order by ID";
			List<BackRecord> records = new List<BackRecord>();
			using (IDataReader dr = Sys.db.ExecuteReader(CommandType.Text, sql))
			{
				while (dr.Read())
				{
					records.Add(new BackRecord
					{
						BackType = (BackMode)dr.GetInt32(0),
						FromNode = dr.GetString(1),
						UserName = dr.GetString(2),
						Comment = dr[3] as string,
						Time = dr.GetDateTime(4),
						TargetTask = dr.GetInt32(5),
						ToNode = Util.AsText(dr[6])
					});
				}
			}
			return records;
		}

		/// <summary>
		/// 获取节点名称
		/// </summary>
		public static string getNodeName(WorkFlow workFlow, string nodeId)
		{
			var node = workFlow.FindNode(nodeId);
			return node != null ? node.Name : "";
		}

		/// <summary>
		/// 获取所有之后节点
		/// </summary>
		private static void collectNextNodes(WorkFlow workFlow, FlowNode node, HashSet<string> merge)
		{
			// Depth-first walk; merge.Add returning false for a visited node stops recursion on
			// cycles, and targets FindNode cannot resolve are skipped.
			foreach (Next next in node.Nexts)
			{
				FlowNode nextNode = workFlow.FindNode(next.NextID);
				if (nextNode != null && merge.Add(next.NextID))
				{
					collectNextNodes(workFlow, nextNode, merge);
				}
			}
		}

		/// <summary>
		/// 返回我是否应该跳过该节点
		/// </summary>
		public static bool ShouldSkip(Identity me, Identity creator, FlowNode node)
		{
			// The executor's units are taken from the creator or from me depending on RelatedUser;
			// lv1 is my unit level, lv2 the node's configured level.
			if (!node.AutoSkip)
				return false;
			var o = node.Executor.RelatedUser == RelatedUser.Creator ? creator : me;
			int lv1 = Users.getUnitLevel(me.UnitID), lv2 = node.Executor.DirectLevelMember.LevelIndex;
			// When my level index is below the node's, my unit must be the reference user's unit
			// at my level. A rector then skips; anyone else skips only if a unit they manage
			// contains one of the reference user's level-lv2 units.
			if (lv1 < lv2)
			{
				if (!Users.getDirectLevelUnits(o, lv1).Contains(me.UnitID))
					return false;
				if (me.IsRector)
					return true;
				if (me.ManagedUnits == null || me.ManagedUnits.Count <= 0)
					return false;
				List<int> units = Users.getDirectLevelUnits(o, lv2);
				foreach (int unitId in me.ManagedUnits)
				{
					foreach (int unit in units)
					{
						if (Users.InUnit(unit, unitId))
							return true;
					}
				}
				return false;
			}
			// With a higher index than the node's, no skip happens.
			if (lv1 != lv2)
				return false;
			if (!Users.getDirectLevelUnits(o, lv2).Contains(me.UnitID))
				return false;
			// At the same level, skipping depends on the node's member flags including Rector for
			// rectors or Directly for others.
			if (me.IsRector)
				return (node.Executor.DirectLevelMember.Member & UnitMemberType.Rector) > 0;
			return (node.Executor.DirectLevelMember.Member & UnitMemberType.Directly) > 0;
		}

		/// <summary>
		/// 更新字段映射表
		/// Maps字典映射表的键是字段ID，值是字段名Name
		/// </summary>
		public static void UpdateFieldMaps(WorkFlow workFlow)
		{
			// The map is rebuilt from scratch, so IDs no longer editable or hidden in any node
			// drop out. The first occurrence wins, and IDs with no field name are left out.
			SerializableDictionary<int, string> maps = new SerializableDictionary<int, string>();
			string name;
			foreach (FlowNode node in workFlow.FlowNodes)
			{
				if (node.Power.EditableFieldIds != null)
				{
					foreach (int item in node.Power.EditableFieldIds)
					{
						if (maps.ContainsKey(item))
							continue;
						name = Fields.getFieldNameByID(item);
						if (String.IsNullOrEmpty(name))
							continue;
						maps.Add(item, name);
					}
				}
				if (node.Power.HiddenFieldIds != null)
				{
					foreach (int item in node.Power.HiddenFieldIds)
					{
						if (maps.ContainsKey(item))
							continue;
						name = Fields.getFieldNameByID(item);
						if (String.IsNullOrEmpty(name))
							continue;
						maps.Add(item, name);
					}
				}
			}
			workFlow.FieldMaps = maps;
		}

		/// <summary>
		/// 返回是否可以调整
		/// </summary>
		public static bool Planable(string userName)
		{
			// True when the user is the Builder of any WorkFlows or Plans row.
			string sql = "select 1 from Vars where exists (select ID from WorkFlows where Builder = @Builder) or exists (select ID from Plans where Builder = @Builder)";
			DbCommand cmd = Sys.db.GetSqlStringCommand(sql);
			Sys.db.AddInParameter(cmd, "Builder", DbType.String, userName);
			return Util.NotNull(Sys.db.ExecuteScalar(cmd));
		}
	
		/// <summary>
		/// 字段在命令中的参数名：字段名可能含有参数名中不允许的字符，用字段ID
		/// </summary>
		private static string fdTempP(Field f)
		{
			// Field ID 42 gives "f42", keeping parameter names valid whatever characters the field
			// name holds.
			return "f" + f.ID;
		}
}
}
