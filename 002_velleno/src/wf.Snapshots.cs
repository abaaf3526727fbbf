/*
 * Records and reads workflow snapshots, and works out who takes part in a flow or gets its
 * notices, all through the shared Sys.db database. insertSnapshot runs inside a caller's
 * transaction. It reads the flow's open task states and the history of its approval steps, then
 * stores them with the form item and field values in one Snapshot row. getSnapshots reads those
 * rows back for the steps that can lead to a given node. The participant and handler helpers turn
 * the "|"-joined user IDs in Tasks.Exers into name-to-ID dictionaries, which calcNotifyExers
 * splits into this step's handlers and everyone else.
 */
using AegisImplicitMail;
using Microsoft.Practices.EnterpriseLibrary.Data;
using Microsoft.Practices.EnterpriseLibrary.Data.Sql;
using velleno.Model;
using velleno.Utility;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Text;
using System.Threading.Tasks;

namespace velleno
{
    //工作流水状态数据库访问
    public static partial class wf
    {
        //插入快照记录
        static bool insertSnapshot(DbTransaction trans, WorkFlow flowDefine, ObjItem inst, Dictionary<string, object> kvs, Identity lastProcessor, int flowID, int taskID, string nodeID, string nodeName, DateTime now)
        {
            Database db = Sys.db;
            // Keyed by task ID. Only tasks whose state is outside EndStates are read, and the
            // reads use trans so they see rows the caller wrote earlier in the same transaction.
            Dictionary<int, NodeState> dictCurTaskState = new Dictionary<int, NodeState>();
            //当前所有任务状态
            using (IDataReader dr = db.ExecuteReader(trans, CommandType.Text, "select ID, State from Tasks where FlowID = " + flowID + " and not State in (" + EndStates + ")"))
                while (dr.Read())
                    dictCurTaskState.Add(dr.GetInt32(0), (NodeState)dr.GetByte(1));
            // Quoted ID list for the IN clause: with approval nodes A and B the builder grows to
            // 'A','B',' and the trailing separator is trimmed before use.
            StringBuilder exactNodeIds = new StringBuilder("'");
            foreach (var node in flowDefine.FlowNodes)
                if (node.TaskType == TaskType.Approve && node.Type == NodeType.Normal)
                    exactNodeIds.Append(node.ID + "','");
            //历史记录
            Dictionary<int, HistoryState> dictCurTaskHistory = new Dictionary<int, HistoryState>();
            // A length of 1 means only the opening quote is there, so no normal approval node
            // exists; the history query is skipped and an empty history is stored.
            if (exactNodeIds.Length > 1)
            {
                using (IDataReader dr = db.ExecuteReader(trans, CommandType.Text, "select ID, State, [Percent], [Time] from History where FlowID = " + flowID + " and TaskID in (select ID from Tasks where FlowID = " + flowID + " and NodeID in (" + Util.TrimEnd(exactNodeIds.ToString(), ",'") + "))"))
                    while (dr.Read())
                    {
                        // A null Percent is stored as 0, while State and Time are read as they
                        // are.
                        HistoryState state = new HistoryState
                        {
                            State = (NodeState)dr.GetByte(1),
                            Percent = dr.IsDBNull(2) ? 0 : dr.GetInt32(2),
                            Time = dr.GetDateTime(3)
                        };
                        dictCurTaskHistory.Add(dr.GetInt32(0), state);
                    }
            }
            //插入
            DbCommand cmd = db.GetSqlStringCommand("insert into [Snapshot] (FlowID,TaskID,NodeID,NodeName,FormData,FormHash,LastProcessor,[Time]) values (@FlowID,@TaskID,@NodeID,@NodeName,@FormData,@FormHash,@LastProcessor,@Time)");
            db.AddInParameter(cmd, "FlowID", DbType.Int32, flowID);
            db.AddInParameter(cmd, "TaskID", DbType.Int32, taskID);
            db.AddInParameter(cmd, "NodeID", DbType.String, nodeID);
            db.AddInParameter(cmd, "NodeName", DbType.String, nodeName);
            // Open task states, approval history, the form item and the extra field values are
            // packed into one binary value; FormHash keeps a hash of the item's values beside it.
            db.AddInParameter(cmd, "FormData", DbType.Binary, Util.BinSerialiaze(new SnapshotData(inst, kvs, dictCurTaskState, dictCurTaskHistory)));
            db.AddInParameter(cmd, "FormHash", DbType.Int32, inst.GetValuesHash());
            db.AddInParameter(cmd, "LastProcessor", DbType.String, lastProcessor.ToString());
            // The time goes in as text in the Time.Default format rather than as a DateTime value.
            db.AddInParameter(cmd, "Time", DbType.DateTime, now.ToString(Time.Default));
            // True when the insert reports at least one affected row.
            return db.ExecuteNonQuery(cmd, trans) > 0;
        }
        //取得历程
        public static List<Snapshot> getSnapshots(FlowInstance flow, FlowNode curNode)
        {
            //检索合格的快照节点
            HashSet<string> hPassedNodes, hCorrectNodes = new HashSet<string>();
            WorkFlow flowDefine = flow.FlowDefine;
            // A normal node other than the current one qualifies when the set that
            // collectNextNodes fills from it contains the current node; each node starts with a
            // fresh set.
            foreach (var node in flowDefine.FlowNodes)
                if (node.Type == NodeType.Normal && node.ID != curNode.ID)
                {
                    hPassedNodes = new HashSet<string>();
                    collectNextNodes(flowDefine, node, hPassedNodes);
                    if (hPassedNodes.Contains(curNode.ID))
                        hCorrectNodes.Add(node.ID);
                }
            //包括开始节点
            hCorrectNodes.Add(StartNodeID);

            // The start node is always in the set, so the IN list is never empty. The sixth column
            // is the start time of the snapshot's task, null when no task row with that ID
            // remains.
            string cmdtxt = "select ID, NodeID, NodeName, LastProcessor, Time, (select StartTime from Tasks as b where b.ID = main.TaskID) from Snapshot as main where FlowID = " +
                flow.ID + " and NodeID in ('" + Util.ListToString(hCorrectNodes, "','", false) + "') order by Time";
            List<Snapshot> items = new List<Snapshot>();
            using (IDataReader dr = Sys.db.ExecuteReader(CommandType.Text, cmdtxt))
                while (dr.Read())
                {
                    Snapshot item = new Snapshot();
                    item.ID = dr.GetInt32(0);
                    item.NodeID = dr.GetString(1);
                    item.Time = dr.GetDateTime(4);
                    // The start node has no task row, so its snapshot time stands in for the task
                    // start; other snapshots whose task row is gone are left out of the result.
                    if (item.NodeID == StartNodeID)
                        item.TaskStarted = item.Time;//开始节点用节点处理时间来代替任务开始时间
                    else if (dr.IsDBNull(5))
                        continue;//任务可能被取消撤回
                    else
                        item.TaskStarted = dr.GetDateTime(5);
                    item.NodeName = dr.GetString(2);
                    // LastProcessor was stored as Identity.ToString text and is turned back into
                    // an identity here.
                    item.LastProcessor = getIdentity(dr.GetString(3));
                    items.Add(item);
                }
            return items;
        }
        //根据要求和当前条件计算通知接收者
        static KeyValuePair<ICollection<int>, ICollection<int>> calcNotifyExers(NotifyTarget notify, ref Dictionary<string, int> dictExers, List<TaskAttrs> taskItems, ICollection<int> cIndExUserIDs, Identity processor, Identity contacted)
        {
            //计算候选接收人ID
            ICollection<int> cCandiIDs;
            ICollection<int> cInnerIDs = new List<int>();
            ICollection<int> cOuterIDs = new List<int>();
            // FlowParticipant overrides the other flags. The participant dictionary is built only
            // when the caller has none yet, and it is handed back through ref so later calls reuse
            // it.
            if ((notify & NotifyTarget.FlowParticipant) > 0)//先检查是否要求发送给流程所有参与者,避免取参与人员执行sql
            {
                if (dictExers == null)
                    dictExers = getFlowParticipator(taskItems, processor);
                cCandiIDs = new List<int>(dictExers.Values);
            }
            else
            {
                // Candidates start from this step's handlers when TaskExecutor is set, then gain
                // the processor for FlowCreator; Handover adds contacted only when that ID is not
                // already a candidate.
                cCandiIDs = (notify & NotifyTarget.TaskExecutor) > 0 ? new List<int>(cIndExUserIDs) : new List<int>();
                if ((notify & NotifyTarget.FlowCreator) > 0)
                    cCandiIDs.Add(processor.ID);
                if ((notify & NotifyTarget.Handover) > 0 && !cCandiIDs.Contains(contacted.ID))
                    cCandiIDs.Add(contacted.ID);
            }
            //筛选，内外事项分离
            foreach (int ueid in cCandiIDs)
                if (cIndExUserIDs.Contains(ueid))
                    cInnerIDs.Add(ueid);
                else
                    cOuterIDs.Add(ueid);
            // Key holds candidates who are this step's handlers and Value the rest. For example,
            // TaskExecutor|FlowCreator with handlers {3,5} and processor 7 gives Key {3,5} and
            // Value {7}.
            return new KeyValuePair<ICollection<int>, ICollection<int>>(cInnerIDs, cOuterIDs);
        }
        //取得整个流程所有参与过的人员用户ID字典,key名字、value用户ID,将描述流程中的节点执行人有哪些
        public static Dictionary<string, int> getFlowParticipator(List<TaskAttrs> taskItems, Identity creator)
        {
            // Names are compared ignoring case; when the same name appears in several tasks, the
            // later task's ID wins.
            Dictionary<string, int> dictParti = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            foreach (var item in taskItems)
                foreach (var _p in item.DictExers)
                    dictParti[_p.Key] = _p.Value;
            return dictParti;
        }
        //取得整个流程所有参与过的人员用户ID字典,key名字、value用户ID,将描述流程中的节点执行人有哪些
        public static Dictionary<string, int> getFlowParticipator(int flowid, Identity creator)
        {
            // The set removes IDs repeated across tasks, so Exers "|3|7|" and "|7|9|" give the
            // list 3,7,9.
            HashSet<string> hs = new HashSet<string>();
            char[] splitters = new[] { '|' };
            Database db = Sys.db;
            using (IDataReader dr = db.ExecuteReader(CommandType.Text, "select Exers from Tasks where FlowID = " + flowid))
                while (dr.Read())
                    foreach (string exer in dr.GetString(0).Split(splitters, StringSplitOptions.RemoveEmptyEntries))
                        hs.Add(exer);

            Dictionary<string, int> dict = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            string listValues = Util.ListToString(hs, ",", false);
            // With no IDs the user query is skipped and an empty dictionary is returned.
            if (!string.IsNullOrEmpty(listValues))
                using (IDataReader dr = db.ExecuteReader(CommandType.Text, "select UserName,ID from UserExInfo where ID in (" + listValues + ")"))
                    while (dr.Read())
                        dict.Add(dr.GetString(0), dr.GetInt32(1));

            return dict;
        }
        //任务执行对象
        public static Dictionary<string, int> getTaskExers(int taskId)
        {
            Dictionary<string, int> dict = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            Database db = Sys.db;
            // A missing row or database null becomes null through the as cast and gives an empty
            // dictionary. Otherwise "|3|7|" is trimmed and rewritten as "3,7" for the IN clause.
            string exers = db.ExecuteScalar(CommandType.Text, "select Exers from Tasks where ID = " + taskId) as string;
            if (!string.IsNullOrEmpty(exers))
                using (IDataReader dr = db.ExecuteReader(CommandType.Text, "select UserName,ID from UserExInfo where ID in (" + exers.Trim(new char[] { '|' }).Replace('|', ',') + ")"))
                    while (dr.Read())
                        dict.Add(dr.GetString(0), dr.GetInt32(1));
            return dict;
        }
        //为指定事项的指定节点动态构造关联人员下拉候选列表
        //2016-3-15 取得不多于30位同履历用户
        public static string[] getExersList(int flowid, string nodeid, string term, string exclude)
        {
            Database db = Sys.db;
            const int max = 30;
            //1.取得该节点同履历在用用户
            DbCommand exersCmd = db.GetSqlStringCommand("select Exers from Tasks where FlowID = " + flowid + " and NodeID = @NodeID order by ID desc");
            db.AddInParameter(exersCmd, "NodeID", DbType.String, nodeid);
            string fullExers = db.ExecuteScalar(exersCmd) as string;  //取latest
            // When no handlers are recorded, suggestions come from the general user list, by real
            // name or by user name depending on Sys.EnRealName.
            if (string.IsNullOrEmpty(fullExers))//被拒回的事项没有选执行人,不会pass该判断
            {
                if (!Sys.EnRealName)
                    return Users.getUserNames(max, term, exclude);
                return Users.getRealNames(max, term, false, exclude);
            }
            // Excluded names are skipped while reading rather than in SQL, so the limit of 30
            // counts only names that are kept.
            HashSet<string> hs = new HashSet<string>();
            if (!string.IsNullOrEmpty(exclude))
            {
                foreach (string _p in exclude.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries))
                    hs.Add(_p);
            }
            List<string> li = new List<string>();
            string cmd = "select UserName from UserExInfo where ID in (" + fullExers.Trim(new char[] { '|' }).Replace('|', ',') + ")";
            if (!string.IsNullOrEmpty(term))
            {
                string pys;
                // When the term has a pinyin entry, user names are also matched from its first
                // letter up to the pinyin with its last character incremented. For example, "wa"
                // gives the range 'w' to "wb".
                if (Comm.Pinyins.TryGetValue(term, out pys))
                    cmd += " and (UserName like '%" + Util.commFilter(term) + "%' or (UserName >= '" + pys.Substring(0, 1) + "' and UserName <= '" + (pys.Substring(0, pys.Length - 1) + ((char)(pys[pys.Length - 1] + 1))) + "'))";
                else
                    cmd += " and UserName like '%" + Util.commFilter(term) + "%'";
            }
            // Names are sorted in the query, so the first 30 kept are the alphabetically lowest
            // matches.
            using (IDataReader dr = db.ExecuteReader(CommandType.Text, cmd + " order by UserName"))
                while (dr.Read())
                {
                    string userName = dr.GetString(0);
                    if (hs.Contains(userName))
                        continue;
                    li.Add(userName);
                    if (li.Count >= max)
                        break;
                }

            return li.ToArray();
        }
        //取得身份人员名称
        public static string getIdentityText(Identity iden)
        {
            // Unit name, a dash, and one of two fixed labels chosen by IsRector.
            return Users.getUnitName(iden.UnitID) + "-" + (iden.IsRector ? "负责人" : "直属成员");
        }
    }
}
