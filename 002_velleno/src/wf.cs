/*
 * Stores, caches and deletes workflow designs, each tied to a template, and tells whether a user
 * may start one. getWorkFlows reads every WorkFlow row into a dictionary keyed by flow ID and
 * keeps it in HttpRuntime.Cache under "AllWorkFlows"; the lookup and startability methods all read
 * through it. Save and DelTempletWorkFlow write to the database first and then change that
 * dictionary in place, but only if it is already loaded. After either write they tell Templets, so
 * template data and caches follow the change. Node lists and options are stored as XML text and
 * rebuilt on load.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using System.Linq;
using System.Web;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Data.Common;

using velleno.Model;
using Newtonsoft.Json;

namespace velleno
{
    /// <summary>
    /// 工作流程的数据访问类
    /// </summary>
    public static partial class wf
    {
        /// <summary>
        /// Read once by the static constructor from the Users table of Comm.GlobalDs and not
        /// changed afterwards.
        /// </summary>
        private static readonly System.Data.DataTable _Roles;
        /// <summary>
        /// 当前流程的开始节点的ID
        /// </summary>
        public const string StartNodeID = "start";
        /// <summary>
        /// 当前流程的结束节点的ID
        /// </summary>
        public const string EndNodeID = "end";


        #region 工作流程
        static bool _RefreshDt = false;

        /// <summary>
        /// 流程中各个连线上任务执行时产生的数据（字段名：NodeData）结合在一起的时候，使用的分隔符
        /// </summary>
        public const string JoinChar = "｜";

        /// <summary>
        /// 已完结任务的状态，这是静态字段
        /// </summary>
        public static readonly string EndStates;

        /// <summary>
        /// 正在执行中的任务的状态
        /// </summary>
        public static readonly string IngStates;

        /// <summary>
        /// 待办任务的状态
        /// </summary>
        public static readonly string TodoFlowStates;

        static wf()
        {
            _RefreshDt = false;
            // Comma-separated lists of state numbers, kept as text rather than as arrays.
            EndStates = "4,2,3";
            IngStates = "1,0";
            // the flows in progress or suspended, by the numbers the model gives them (written as 1,4)
            TodoFlowStates = (byte)FlowState.Running + "," + (byte)FlowState.Paused;
            // Comm.GlobalDs must already hold its tables when this type is first used, since the
            // lookup runs during type initialization.
            _Roles = Comm.GlobalDs.Tables["Users"];
            // Runs at most once per process, on first use of the type, and only on days 7, 14, 21
            // and 28 of the month. For example, a first call on the 14th runs the consistency
            // pass, and one on the 15th does not.
            if (DateTime.Now.Day % 7 == 0)
                Data.ConsistencyProcess();
        }

        /// <summary>
        /// 保存流程
        /// </summary>
        /// <param name="flow">要保存的流程</param>
        /// <returns>保存时受影响的行数</returns>
        public static int Save(WorkFlow flow)
        {
            Database db = Sys.db;
            int ret;

            Templet tmpl = Templets.getTempletById(flow.TempletID);
            // The timestamp is formatted with Time.Default before it is bound, so the stored value
            // carries only what that format keeps.
            string lastModified = flow.LastModified.ToString(Time.Default);

            string sqlString;
            // A positive ID means the flow is already stored and its row is updated by ID. Zero or
            // a negative ID takes the insert path, which is limited by the license check.
            if (flow.ID > 0)
            {
                sqlString = "update [WorkFlow] set TempletID=@TempletID,Nodes=@Nodes,DataOpera=@DataOpera,LastMender=@LastMender,LastModified=@LastModified,Options=@Options where ID = " + flow.ID;
                using (DbCommand cmd = db.GetSqlStringCommand(sqlString))
                {
                    db.AddInParameter(cmd, "TempletID", DbType.Int32, flow.TempletID);
                    db.AddInParameter(cmd, "Nodes", DbType.String, Util.XmlSerialiaze(flow.FlowNodes));
                    db.AddInParameter(cmd, "DataOpera", DbType.Byte, flow.DataOpera);
                    db.AddInParameter(cmd, "LastMender", DbType.String, flow.LastMender);
                    db.AddInParameter(cmd, "LastModified", DbType.DateTime, lastModified);
                    db.AddInParameter(cmd, "Options", DbType.String, Util.XmlSerialiaze(flow.Options));

                    ret = db.ExecuteNonQuery(cmd);
                }

                Users.OperaLog("修改《" + tmpl.Name + "》的流程设计");
            }
            else
            {
                if (License.OutofFlowLimit())
                    throw new Exception("软件当前的授权状态不允许创建更多的流程！");

                // Builder and LastMender both get the same value, flow.LastMender, so the creator
                // of a new flow is also recorded as its last editor.
                sqlString = "insert into [WorkFlow] (TempletID,Nodes,Builder,LastMender,LastModified,Options,DataOpera) values (@TempletID,@Nodes,@Builder,@LastMender,@LastModified,@Options,@DataOpera)";

                string mender = flow.LastMender;
                using (DbCommand cmd = db.GetSqlStringCommand(sqlString))
                {
                    db.AddInParameter(cmd, "TempletID", DbType.Int32, flow.TempletID);
                    db.AddInParameter(cmd, "Nodes", DbType.String, Util.XmlSerialiaze(flow.FlowNodes));
                    db.AddInParameter(cmd, "Builder", DbType.String, mender);
                    db.AddInParameter(cmd, "LastMender", DbType.String, mender);
                    db.AddInParameter(cmd, "LastModified", DbType.DateTime, lastModified);
                    db.AddInParameter(cmd, "Options", DbType.String, Util.XmlSerialiaze(flow.Options));
                    db.AddInParameter(cmd, "DataOpera", DbType.Byte, flow.DataOpera);

                    ret = db.ExecuteNonQuery(cmd);

                    object newId = db.ExecuteScalar(CommandType.Text, "select max(ID) from WorkFlow where TempletID = " + flow.TempletID);
                    if (Util.IsDbNullOrNull(newId))
                        throw new Exception("操作失败：意外错误！");
                    // The new ID is read back as the largest ID for this template, which depends
                    // on the row just inserted having the highest ID there. A null result, meaning
                    // no row was found, aborts with an exception.
                    flow.ID = (int)newId;

                    // 同一对象只保留最新的流程
                    db.ExecuteScalar(CommandType.Text, "delete from WorkFlow where TempletID = " + flow.TempletID + " and ID < " + flow.ID);

                    // Nodes get their FlowID only here, after the database has given the flow its
                    // ID.
                    foreach (FlowNode node in flow.FlowNodes)
                        node.FlowID = flow.ID;
                }

                // Only the cached template list of the creator is cleared. The insert path does
                // this, the update path does not.
                Templets.ClearUserTempletCache(mender);
                Users.OperaLog("为《" + tmpl.Name + "》添加流程");
            }

            // If the dictionary is not loaded yet, nothing is stored here, because the next
            // getWorkFlows call reads the saved row from the database.
            Dictionary<int, WorkFlow> cache = HttpRuntime.Cache["AllWorkFlows"] as Dictionary<int, WorkFlow>;
            if (cache != null)
                cache[flow.ID] = flow;

            if (tmpl != null)
            {
                if (Sys.EnOperaLog)
                {
                    if (tmpl.WorkFlow != null)
                        Users.OperaLog("修改《" + tmpl.Name + "》的流程设计");
                    else
                        Users.OperaLog("为《" + tmpl.Name + "》添加流程");
                }
                // The template is given the saved flow object itself, so it and the cache share
                // one instance.
                Templets.ModifyWorkflow(tmpl, flow);
            }
            Templets.TempletChanged(new int[] { tmpl.ID });

            return ret;
        }

        /// <summary>
        /// 返回所有的流程，以流程ID为键，结果保存在缓存中
        /// </summary>
        /// <returns></returns>
        public static Dictionary<int, WorkFlow> getWorkFlows()
        {
            // Every caller gets the same cached dictionary instance, so changes made to it by Save
            // or DelTempletWorkFlow are seen by every later lookup.
            Dictionary<int, WorkFlow> flows = HttpRuntime.Cache["AllWorkFlows"] as Dictionary<int, WorkFlow>;
            if (flows != null)
                return flows;

            flows = new Dictionary<int, WorkFlow>();
            using (IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, "select ID,TempletID,Nodes,DataOpera,LastMender,LastModified,Options from [WorkFlow]"))
            {
                while (reader.Read())
                {
                    WorkFlow flow = new WorkFlow();
                    flow.ID = reader.GetInt32(0);
                    flow.TempletID = reader.GetInt32(1);

                    // An empty or NULL Nodes column gives an empty node list, so FlowNodes is
                    // never null after loading.
                    string xml = reader[2] as string;
                    if (!string.IsNullOrEmpty(xml))
                    {
                        flow.FlowNodes = Util.XmlDeserialize<List<FlowNode>>(xml);
                        foreach (FlowNode node in flow.FlowNodes)
                            node.FlowID = flow.ID;
                    }
                    else
                        flow.FlowNodes = new List<FlowNode>();

                    flow.DataOpera = (DataOpera)reader.GetByte(3);
                    flow.LastMender = reader.GetString(4);
                    flow.LastModified = reader.GetDateTime(5);

                    // Options is set only when the column has XML. Otherwise it keeps whatever
                    // default WorkFlow gives it.
                    xml = reader[6] as string;
                    if (!string.IsNullOrEmpty(xml))
                        flow.Options = Util.XmlDeserialize<FlowOptions>(xml);

                    // Dictionary.Add throws if two rows share an ID, so the load would fail rather
                    // than keep one of them.
                    flows.Add(flow.ID, flow);
                }
            }

            HttpRuntime.Cache["AllWorkFlows"] = flows;
            return flows;
        }

        /// <summary>
        /// 返回当拥有指定的Id的流程
        /// </summary>
        /// <param name="flowid"></param>
        /// <returns></returns>
        public static WorkFlow getWorkFlow(int flowid)
        {
            // Returns null for an unknown ID instead of throwing.
            return (!getWorkFlows().TryGetValue(flowid, out WorkFlow flow)) ? null : flow;
        }

        /// <summary>
        /// 在指定对象内查找任务的流程对象
        /// </summary>
        /// <param name="tid"></param>
        /// <returns></returns>
        public static WorkFlow getTempletWorkFlow(int tid)
        {
            // Returns the first flow found for the template, or null if the template has none.
            foreach (WorkFlow flow in getWorkFlows().Values)
            {
                if (flow.TempletID == tid)
                    return flow;
            }
            return null;
        }

        /// <summary>
        /// 删除指定对象的流程与此相关联的所有正在执行的流程
        /// </summary>
        /// <param name="tid"></param>
        public static void DelTempletWorkFlow(int tid)
        {
            Database db = Sys.db;

            using (DbConnection conn = db.CreateConnection())
            {
                conn.Open();
                // All seven deletes share one transaction, and Commit is reached only if every
                // statement succeeds.
                DbTransaction trans = conn.BeginTransaction();
                string id = tid.ToString();

                // Rows that depend on the flow run are deleted before the WorkFlows rows, because
                // each of these statements finds its rows through a subquery on WorkFlows. If
                // WorkFlows were emptied first, these subqueries would match nothing and the
                // dependent rows would remain.
                db.ExecuteNonQuery(trans, CommandType.Text, "delete from History where TaskID in (select ID from Tasks where FlowID in (select ID from WorkFlows where TempletID = " + id + "))");
                db.ExecuteNonQuery(trans, CommandType.Text, "delete from Tasks where FlowID in (select ID from WorkFlows where TempletID = " + id + ")");
                db.ExecuteNonQuery(trans, CommandType.Text, "delete from Snapshot where FlowID in (select ID from WorkFlows where TempletID = " + id + ")");
                db.ExecuteNonQuery(trans, CommandType.Text, "delete from BackRequest where FlowID in (select ID from WorkFlows where TempletID = " + id + ")");
                db.ExecuteNonQuery(trans, CommandType.Text, "delete from BackHistory where FlowID in (select ID from WorkFlows where TempletID = " + id + ")");
                db.ExecuteNonQuery(trans, CommandType.Text, "delete from WorkFlows where TempletID = " + id);
                // The design row in WorkFlow is removed last, after the rows of the running flows
                // that belong to the template.
                db.ExecuteNonQuery(trans, CommandType.Text, "delete from WorkFlow where TempletID = " + id);

                trans.Commit();
            }

            // The template, its cache and the log are updated only after the commit, so a failed
            // delete leaves them unchanged.
            Templet templet = Templets.getTempletById(tid);
            if (templet != null)
            {
                Templets.ModifyWorkflow(templet, null);
                Users.OperaLog("删除《" + templet.Name + "》的流程");
            }

            Time.SetLastTaskChanged();
            Templets.TempletChanged(new int[] { tid });

            // Only the current user's cached template list is cleared here.
            Templets.ClearUserTempletCache(Util.getUserName());
            Dictionary<int, WorkFlow> cache = HttpRuntime.Cache["AllWorkFlows"] as Dictionary<int, WorkFlow>;
            if (cache == null)
                return;

            // Matching IDs are collected first, because removing entries from a Dictionary while
            // enumerating it throws InvalidOperationException.
            List<int> ids = new List<int>();
            foreach (WorkFlow flow in cache.Values)
            {
                if (flow.TempletID == tid)
                    ids.Add(flow.ID);
            }
            foreach (int flowId in ids)
                cache.Remove(flowId);
        }

        /// <summary>
        /// 返回当前用户可以发起的流程
        /// </summary>
        /// <returns></returns>
        public static List<WorkFlow> getStartableFlows(UserInfo user)
        {
            // Each flow is tested against the user with Startable. The list is empty when no flow
            // qualifies.
            List<WorkFlow> list = new List<WorkFlow>();
            foreach (WorkFlow flow in getWorkFlows().Values)
            {
                if (Startable(flow, user))
                    list.Add(flow);
            }
            return list;
        }

        /// <summary>
        /// 判断指定用户是否可以发起至少一个新的任务
        /// </summary>
        /// <param name="user">当前用户</param>
        /// <returns></returns>
        public static bool FlowStartable(UserInfo user)
        {
            // Stops at the first flow the user can start, so it does not scan the whole dictionary
            // when a match comes early.
            foreach (WorkFlow wf in getWorkFlows().Values)
            {
                if (Startable(wf, user))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// 判断指定用户是否能发起指定的流程
        /// </summary>
        /// <param name="flow">要判断的流程</param>
        /// <param name="user">当前用户</param>
        /// <returns></returns>
        public static bool Startable(WorkFlow flow, UserInfo user)
        {
            // A flow is startable only when it has a start node and the user is one of that node's
            // executors.
            return flow != null && (flow.StartNode != null && IsExecutor(user, flow.StartNode.Executor, null));
        }
        #endregion
    }
}
