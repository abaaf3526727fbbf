/*
 * Rolls a running flow back to an earlier snapshot, then tells the affected users. The caller must
 * hold a working or waiting task on the current node, unless they are the system identity. The
 * chosen snapshot fixes the target node. A second snapshot, which is the chosen one itself or an
 * earlier one from the node its task came from, supplies the state to restore. One transaction
 * then optionally writes the saved form data back and deletes or resets History, Tasks and
 * Snapshot rows, in one of three ways, before logging a BackHistory row. Only after commit are
 * notices built, using participant sets read before the transaction.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Net;

using velleno.Model;
using Util = velleno.Utility.Util;

namespace velleno
{
    public static partial class wf
    {
        /// <summary>
        /// snapshotId is the snapshot the user picked and is later overwritten with the ID of the
        /// snapshot actually restored; mode selects whether form data is restored as well as flow
        /// state; backMent is the user's reason and goes into the log and notices.
        /// </summary>
        public static void BackFlow(FlowInstance flow, int snapshotId, string curNodeId, velleno.Model.BackMode mode, string backMent, UserInfo userInfo)
        {
            Microsoft.Practices.EnterpriseLibrary.Data.Database db = Sys.db;
            string flowId = flow.ID.ToString(), BackTo = null, prevNodeId = null, lastProcessor = null, userName = userInfo.UserName, sql = null, message = null, title = null, mail = null, summary = null;
            int taskid;
            DateTime addTime, snapTime, now;
            List<FlowNode> nexts = new List<FlowNode>();
            FlowNode startNode;
            SnapshotData snapshot;
            Dictionary<string, int> creator;
            Dictionary<string, int> all;

            // Finds a Working or Waiting task on curNodeId whose Exers list contains the user ID
            // between pipes, so user 7 matches an Exers of "|3|7|" but not "|17|".
            DbCommand checkCmd = db.GetSqlStringCommand("select top 1 1 from Tasks where FlowID = " + flowId +
                " and NodeID = @NodeID and State in  (" + ((byte)velleno.Model.TaskState.Working).ToString() + "," + ((byte)velleno.Model.TaskState.Waiting).ToString() + ") and Exers like '%|" + userInfo.ID.ToString() + "|%'");
            db.AddInParameter(checkCmd, "NodeID", DbType.String, curNodeId);

            // The system identity skips the check; anyone else without such a task gets an
            // exception before anything is read or changed.
            if (userName != Sys.Identity.UserName && // admin可以无视当前进程的状态。
                Util.IsDbNullOrNull(db.ExecuteScalar(checkCmd)))
                throw new Exception("操作失败：只能从待处理步骤中回退！");

            // Reads the task, node and time of the chosen snapshot; BackTo becomes the node the
            // flow returns to.
            IDataReader rdr = db.ExecuteReader(CommandType.Text, "select TaskID, NodeID, Time from Snapshot where ID = " + snapshotId.ToString());
            try
            {
                if (rdr.Read())
                {
                    taskid = rdr.GetInt32(0);
                    BackTo = rdr.GetString(1);
                    addTime = rdr.GetDateTime(2);

                    // Picks the snapshot whose data is restored: for the start node it is the
                    // chosen one, otherwise it is the newest snapshot taken at the chosen task's
                    // PrevNodeID strictly before the chosen snapshot's time. For example, if the
                    // chosen snapshot is at node B at 10:05 and its task came from A, the A
                    // snapshot from 10:00 is used, not a later one.
                    if (BackTo == velleno.wf.StartNodeID)
                        sql = "select ID, NodeID, FormData, LastProcessor, Time from Snapshot where ID = " + snapshotId.ToString();
                    else
                        sql = "select ID, NodeID, FormData, LastProcessor, Time from Snapshot where FlowID = " + flowId + " and NodeID in (select PrevNodeID from Tasks where ID = " + taskid.ToString() + ") and [Time] < " + Time.getSqlTime(addTime) + " order by [Time] desc";
                }
                else
                {
                    throw new Exception("操作失败：找不到指定ID的流程快照！");
                }
            }
            finally
            {
                if (rdr != null)
                    rdr.Dispose();
            }

            // May be null when BackTo is not in the definition; only the flow-only branch below
            // checks for that.
            startNode = flow.FlowDefine.FindNode(BackTo);
            now = Time.Now;

            // From here snapshotId, prevNodeId and snapTime describe the restored snapshot, and
            // the deletes below use them as the cutoff.
            IDataReader reader = db.ExecuteReader(CommandType.Text, sql);
            try
            {
                if (reader.Read())
                {
                    snapshotId = reader.GetInt32(0);
                    prevNodeId = reader.GetString(1);
                    snapshot = Util.BinDeserialize<SnapshotData>(reader[2]);
                    lastProcessor = reader.GetString(3);
                    snapTime = reader.GetDateTime(4);
                }
                else
                {
                    throw new Exception("操作失败：找不到指定的流程快照！");
                }
            }
            finally
            {
                if (reader != null)
                    reader.Dispose();
            }

            // Participants are gathered before the transaction and are only used for notices after
            // it.
            creator = getFlowParticipator(flow.ID, flow.Creator);

            // Every write below goes through trans on this connection; if any step throws, Commit
            // is not reached and the connection is disposed.
            DbConnection conn = db.CreateConnection();
            try
            {
                conn.Open();
                DbTransaction trans = conn.BeginTransaction();

                if (mode == velleno.Model.BackMode.MinAffect)
                {
                    int templetId = flow.TempletID;
                    // c is the form data saved in the snapshot, and s is the form record as it
                    // stands now.
                    ObjItem c = snapshot.FormData, s = Data.getObjItem(templetId, flow.FormID, true, null);

                    // For targets other than the start node, values written by events are laid
                    // over the snapshot copy; keys that no longer match a field of the templet are
                    // skipped.
                    if (BackTo != velleno.wf.StartNodeID && Util.Have(snapshot.UpdateByEvent))
                    {
                        foreach (KeyValuePair<string, object> item in snapshot.UpdateByEvent)
                        {
                            Field field = Fields.getField(templetId, item.Key);

                            if (field != null)
                                c.Data[field] = item.Value;
                        }
                    }

                    // The form table is written only when the saved and current values hash
                    // differently.
                    if (s.GetValuesHash() != c.GetValuesHash())
                    {
                        Templet templet = Templets.getTempletById(templetId);
                        // The SET clause grows one assignment per field with a trailing comma,
                        // which is trimmed once the WHERE clause is added.
                        sql = "update [" + templet.TableName + "] set DirID=@DirID,SecLevel=@SecLevel,LastMender=@LastMender,LastModified=@LastModified,";
                        DbCommand cmd = db.GetSqlStringCommand(sql);

                        db.AddInParameter(cmd, "DirID", DbType.Int32, c.DirID);
                        db.AddInParameter(cmd, "SecLevel", DbType.Byte, c.SecLevel);
                        db.AddInParameterWithNullableValue(cmd, "LastMender", DbType.String, Util.getUserName());
                        db.AddInParameterWithNullableValue(cmd, "LastModified", DbType.DateTime, c.LastModified);

                        foreach (KeyValuePair<Field, object> pair in c.Data)
                        {
                            Field field = pair.Key;

                            // Virtual, signature and photo fields are not written back, so their
                            // current values stay.
                            if (field.IsVirtual ||
                                field.DataType == DataType.Signature ||
                                field.DataType == DataType.Photo)
                                continue;

                            sql += field.FieldName + "=@" + field.FieldName + ",";
                            db.AddInParameterWithNullableValue(cmd, field.FieldName, Fields.getDbtype(field), pair.Value);
                        }

                        cmd.CommandText = sql.TrimEnd(',') + " where ID = " + flow.FormID.ToString();

                        // For relations marked SynUpdate, a changed key value is carried into the
                        // related table's foreign key column. Rows holding the old value get the
                        // new one, so a key going from "A-01" to "A-02" rewrites every related
                        // "A-01". It is skipped when the related templet is unknown, the key field
                        // is missing or a signature, either value is absent, the text is
                        // unchanged, or either side is empty.
                        if (templet.Relations != null && templet.Relations.Count > 0)
                        {
                            object oldValue, newValue;

                            foreach (Relation r in templet.Relations)
                            {
                                if (!r.SynUpdate || Templets.getTemplet(r.TempletTable) == null)
                                    continue;

                                Field keyField = Fields.getField(templet.ID, r.KeyField);
                                string v, v2;

                                if (keyField == null)
                                    continue;

                                if (keyField.DataType == DataType.Signature)
                                    continue;

                                if (s.Data.TryGetValue(keyField, out oldValue) == false)
                                    continue;
                                if (c.Data.TryGetValue(keyField, out newValue) == false)
                                    continue;
                                v = Util.AsText(newValue);
                                v2 = Util.AsText(oldValue);
                                if (v == v2)
                                    continue;
                                if (string.IsNullOrEmpty(v) || string.IsNullOrEmpty(v2))
                                    continue;

                                DbCommand relCmd = db.GetSqlStringCommand("update [" + r.TempletTable + "] set [" + r.ForeignKeyField + "] = @newValue where [" + r.ForeignKeyField + "] = @oldValue");
                                db.AddInParameter(relCmd, "newValue", Fields.getDbtype(keyField), newValue);
                                db.AddInParameter(relCmd, "oldValue", Fields.getDbtype(keyField), oldValue);
                                db.ExecuteNonQuery(relCmd, trans);
                            }
                        }

                        // The main form update runs after the relation updates, inside the same
                        // transaction.
                        db.ExecuteNonQuery(cmd, trans);
                    }
                }

                // The restored snapshot's time is the cutoff for the rows removed or reset below.
                string dt = Time.getSqlTime(snapTime);

                // Going back to the start node clears all History, Tasks and Snapshot rows of the
                // flow, returns it to Inited with no StartTime, and queues the start node for
                // notices.
                if (BackTo == velleno.wf.StartNodeID)
                {
                    db.ExecuteNonQuery(trans, CommandType.Text, "delete from History where FlowID = " + flowId);
                    db.ExecuteNonQuery(trans, CommandType.Text, "delete from Tasks where FlowID = " + flowId);
                    db.ExecuteNonQuery(trans, CommandType.Text, "delete from Snapshot where FlowID = " + flowId);
                    db.ExecuteNonQuery(trans, CommandType.Text, "update WorkFlows set State = " + ((byte)velleno.Model.FlowState.Inited).ToString() + ", StartTime = null where ID = " + flowId);
                    nexts.Add(startNode); // 开始 gives its notices as the steps to redo do below
                }
                // 回退流程数据
                else if (mode == velleno.Model.BackMode.MinAffect)
                {
                    // Restores each History row to the state, percent and time saved in the
                    // snapshot.
                    foreach (KeyValuePair<int, HistoryState> item in snapshot.HistoryStatus)
                    {
                        db.ExecuteNonQuery(trans, CommandType.Text, "update History set State = " + ((byte)item.Value.State).ToString() + ", [Percent] = " + item.Value.Percent.ToString() + ", [Time] = " + Time.getSqlTime(item.Value.Time) + " where ID = " + item.Key.ToString());
                    }

                    // Removes history written after the cutoff, history of tasks started after it,
                    // and history of the chosen snapshot's task.
                    db.ExecuteNonQuery(trans, CommandType.Text, "delete from History where (FlowID = " + flowId + " and [Time] > " + dt + ") or TaskID in (select ID from Tasks where FlowID = " + flowId + " and StartTime > " + dt + ") or TaskID = " + taskid.ToString());
                    db.ExecuteNonQuery(trans, CommandType.Text, "delete from Tasks where FlowID = " + flowId + " and StartTime > " + dt);

                    // Tasks created exactly at the cutoff from prevNodeId, which are the ones the
                    // previous node handed on to, return to Waiting.
                    DbCommand taskCmd = db.GetSqlStringCommand("update Tasks set State = " + ((byte)velleno.Model.TaskState.Waiting).ToString() + ", FinishTime = null where FlowID = " + flowId + " and StartTime = " + dt + " and PrevNodeID = @PrevNodeID");
                    db.AddInParameter(taskCmd, "PrevNodeID", DbType.String, prevNodeId);
                    db.ExecuteNonQuery(taskCmd, trans);

                    // Task states saved in the snapshot are applied last, so they override the
                    // reset above for the same task IDs.
                    foreach (KeyValuePair<int, velleno.Model.NodeState> item in snapshot.TaskStatus)
                    {
                        db.ExecuteNonQuery(trans, CommandType.Text, "update Tasks set State = " + ((byte)item.Value).ToString() + ", FinishTime = null where ID = " + item.Key.ToString());
                    }

                    // Snapshots newer than the restored one are dropped, so it becomes the latest.
                    db.ExecuteNonQuery(trans, CommandType.Text, "delete from Snapshot where FlowID = " + flowId + " and ID > " + snapshotId.ToString());

                    // The successors of the restored snapshot's node are the steps that must be
                    // redone, and they receive the notices.
                    FlowNode curNode = flow.FlowDefine.FindNode(prevNodeId);

                    if (curNode != null && curNode.Nexts != null)
                    {
                        foreach (Next next in curNode.Nexts)
                        {
                            nexts.Add(flow.FlowDefine.FindNode(next.NextID));
                        }
                    }
                }
                else // 回退流程，不回退数据
                {
                    if (startNode == null)
                        throw new Exception("意外错误：找不到回退的目标节点！");

                    // Fills nodeIDs from the definition starting at the target node; the end node
                    // is removed so its rows are outside the cleanup.
                    HashSet<string> nodeIDs = new HashSet<string>();
                    collectNextNodes(flow.FlowDefine, startNode, nodeIDs);
                    nodeIDs.Remove(velleno.wf.EndNodeID);

                    // Builds a quoted SQL list, so nodes B and C become 'B','C'.
                    string nodes = "'" + Util.ListToString(nodeIDs, "','", false) + "'";

                    // Only tasks started after the cutoff on the collected nodes are removed,
                    // together with their history and that of the chosen task; the chosen task
                    // then goes back to Waiting.
                    db.ExecuteNonQuery(trans, CommandType.Text, "delete from History where TaskID in (select ID from Tasks where FlowID = " + flowId + " and StartTime > " + dt + " and NodeID in (" + nodes + ")) or TaskID = " + taskid.ToString());
                    db.ExecuteNonQuery(trans, CommandType.Text, "delete from Tasks where FlowID = " + flowId + " and StartTime > " + dt + " and NodeID in (" + nodes + ")");
                    db.ExecuteNonQuery(trans, CommandType.Text, "update Tasks set State = " + ((byte)velleno.Model.TaskState.Waiting).ToString() + ", FinishTime = null where ID = " + taskid.ToString());

                    // Snapshots newer than the restored one are dropped only for the collected
                    // nodes and the target node; snapshots of other branches stay.
                    DbCommand snapCmd = db.GetSqlStringCommand("delete from Snapshot where FlowID = " + flowId + " and ID > " + snapshotId.ToString() + " and NodeID in (" + nodes + ",@NodeID)");
                    db.AddInParameter(snapCmd, "NodeID", DbType.String, BackTo);
                    db.ExecuteNonQuery(snapCmd, trans);
                    nexts.Add(startNode);
                }

                // The BackTo column receives the chosen snapshot's task ID, not a node ID, and the
                // time is stored as formatted text.
                DbCommand histCmd = db.GetSqlStringCommand("insert into BackHistory (FlowID, BackTo, BackType, FromNode, UserName, Comment, [Time]) values (" + flowId + ", @BackTo, @BackType, @FromNode, @UserName, @Comment, @Time)");
                db.AddInParameter(histCmd, "BackTo", DbType.Int32, taskid);
                db.AddInParameter(histCmd, "BackType", DbType.Int32, (int)mode);
                db.AddInParameter(histCmd, "FromNode", DbType.String, curNodeId);
                db.AddInParameterWithNullableValue(histCmd, "UserName", DbType.String, userName);
                db.AddInParameter(histCmd, "Comment", DbType.String, backMent);
                db.AddInParameter(histCmd, "Time", DbType.String, now.ToString(Time.Default));
                db.ExecuteNonQuery(histCmd, trans);

                // Notices are sent only after this commit succeeds.
                trans.Commit();
            }
            finally
            {
                if (conn != null)
                    conn.Dispose();
            }

            // Each queued node sends its own notices, and nodes with no OnStart target are
            // skipped.
            foreach (FlowNode node in nexts)
            {
                if (node.Notify.OnStart == NotifyTarget.None)
                    continue;

                // The executors of the chosen snapshot's task decide who gets a to-do notice and
                // who only gets an informational one.
                Dictionary<string, int> participator = getTaskExers(taskid);
                Dictionary<string, int> Next;

                // FlowParticipant takes all participants; otherwise the audience is built from the
                // TaskExecutor, FlowCreator and Handover flags, where Handover is the last
                // processor recorded in the restored snapshot.
                if ((NotifyTarget.FlowParticipant & node.Notify.OnStart) > 0)
                    all = new Dictionary<string, int>(creator);
                else
                {
                    all = (NotifyTarget.TaskExecutor & node.Notify.OnStart) > 0 ? new Dictionary<string, int>(participator, StringComparer.OrdinalIgnoreCase) : new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);

                    if ((NotifyTarget.FlowCreator & node.Notify.OnStart) > 0)
                        all[flow.Creator.UserName] = flow.Creator.ID;

                    if ((NotifyTarget.Handover & node.Notify.OnStart) > 0)
                    {
                        Model.Identity user = getIdentity(lastProcessor);
                        all[user.UserName] = user.ID;
                    }
                }

                Next = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                Dictionary<string, int> Other = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                // Splits the audience: if all is {u1, u2} and the task's executors are {u1}, then
                // u1 gets the to-do notice and u2 the informational one.
                foreach (KeyValuePair<string, int> pair in all)
                {
                    if (participator.ContainsKey(pair.Key) == true)
                        Next.Add(pair.Key, pair.Value);
                    else
                        Other.Add(pair.Key, pair.Value);
                }

                // 因为实际处理者必须重新进行“xxx”
                if (Next.Count > 0)
                {
                    title = "收到待办事项(退回的)：" + flow.Subject + "｜" + node.Name;

                    string Words = Users.getDisplayName(userName) + now.ToString(Time.CN_Short) + "将流程《" + flow.Subject + "》退回" + startNode.Name;

                    // When the notified node is not the target itself, the text names the step to
                    // redo; otherwise it repeats the reason if one was given.
                    if (node.ID != startNode.ID)
                    {
                        message = Words + "，需要重新进行“" + node.Name + "”。请及时处理！";
                        summary = Words + "，需要重新进行“" + node.Name + "”。请登录系统查看和处理。";
                        mail = WebUtility.HtmlEncode(Words + "，需要重新进行“" + node.Name + "”。") + " <a href='trans.aspx?tab=pending&sort=default'>点此查看所有待办事项</a>。";
                    }
                    else
                    {
                        message = Words + "。请及时处理！";
                        if (string.IsNullOrEmpty(backMent))
                        {
                            summary = Words + "。请登录系统查看和处理。";
                            mail = WebUtility.HtmlEncode(Words + "。") + " <a href='trans.aspx?tab=pending&sort=default'>点此查看所有待办事项</a>。";
                        }
                        else
                        {
                            summary = Words + "：“" + backMent + "”。请登录系统查看和处理。";
                            mail = WebUtility.HtmlEncode(Words + "：“" + backMent + "”。") + " <a href='trans.aspx?tab=pending&sort=default'>点此查看所有待办事项</a>。";
                        }
                    }

                    // Notices are sent under the system identity, through the node's configured
                    // ways.
                    Reminds.Notify(node.Notify.NotifyWays, new RemindTo(Next), title, Reminds.MakeRemindInfo("系统通知", message, mail, summary, mail), null, Sys.Identity.UserName);
                }

                if (Other.Count > 0)
                {
                    title = "流程《" + flow.Subject + "》已被退回" + startNode.Name;
                    // Informational recipients see who started the flow and when, read from the
                    // in-memory flow object.
                    message = Users.getDisplayName(flow.Creator) + "于 " + Time.getShortTimeText(flow.StartTime.Value, false) + "发起的《" + flow.Subject + "》已被退回“" + startNode.Name + "”";

                    summary = message + "，请登录系统查看详情。";
                    message += "。";
                    mail = WebUtility.HtmlEncode(message) + " <a href='detail.aspx?tid=" + flow.TempletID.ToString() + "&rid=" + flow.FormID.ToString() + "&mode=flow'>点此查看</a>。";

                    Reminds.Notify(node.Notify.NotifyWays, new RemindTo(Other), title, Reminds.MakeRemindInfo("系统通知", message, mail, summary, mail), null, Sys.Identity.UserName);
                }
            }

            // Adds a notice for the target node when it is a normal node with notify ways that was
            // not already handled in the loop, as in the data-restoring branch where only the
            // successors were queued.
            if (startNode.Type == NodeType.Normal && startNode.Notify.NotifyWays != NotifyWay.None && nexts.Contains(startNode) == false)
            {
                title = "流程《" + flow.Subject + "》已被退回！";
                message = Users.getDisplayName(userName) + " " + now.ToString(Time.CN_Short) + " 退回了《" + flow.Subject + "》。";
                mail = WebUtility.HtmlEncode(message + (string.IsNullOrEmpty(backMent) ? "" : "退回原因：" + backMent)) + " <a href='detail.aspx?tid=" + flow.TempletID.ToString() + "&rid=" + flow.FormID.ToString() + "&mode=flow'>点此查看</a>。";

                // The audience is the participants, the creator, both or nobody, depending on the
                // target node's OnStart flags.
                if ((NotifyTarget.FlowParticipant & startNode.Notify.OnStart) > 0)
                    all = creator;
                else
                    all = new Dictionary<string, int>();

                if ((NotifyTarget.FlowCreator & startNode.Notify.OnStart) > 0)
                    all[flow.Creator.UserName] = flow.Creator.ID;

                // The same mail text fills every body slot of the remind info for this notice.
                Reminds.Notify(startNode.Notify.NotifyWays, new RemindTo(all), title, Reminds.MakeRemindInfo("系统通知", message, mail, mail, mail), null, Sys.Identity.UserName);
            }
        }
    }
}
