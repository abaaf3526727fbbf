/*
 * Loads workflow instances, task executors, user identities and flow states from the database, and
 * carries out pause, resume and delete on a flow. Every load by flow ID, by template and form
 * pair, or by subject goes through the private getFlowInstance(string), which appends the given
 * text to its WHERE clause and reads only the first row returned. A flow's creator and each
 * identity string share the "userName|unitId|isRector" format that getIdentity parses. The
 * overload keyed by task ID joins Tasks to WorkFlows and also returns the flow node the task
 * belongs to.
 */
using Microsoft.Practices.EnterpriseLibrary.Data;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Text.RegularExpressions;

namespace velleno
{
    /// <summary>
    /// 现在没再使用自定义的流程引擎了，该类中一些仅与原引擎相关的方法不再维护
    /// </summary>
    public static partial class wf
    {
        /// <summary>
        /// 根据工作任务的记录编号获取其细节信息，特别是创建者、办理者等的具体身份信息
        /// </summary>
        /// <param name="taskid">工作任务记录编号</param>
        /// <returns>工作任务的概览信息</returns>
        public static Model.TaskOverView getTaskDetail(int taskid)
        {
            // Exactly one entry must come back. No entry, or more than one, throws the same "not
            // found" error.
            List<Model.TaskOverView> l = getExecDetails(taskid, false);
            if (l.Count == 1) return l[0];
            throw new Exception("未找到该任务，可能已被删除。");
        }

        /// <summary>
        /// 根据字符串信息识别出用户的具体身份信息
        /// </summary>
        /// <param name="strIdentity">用户名|单位编号|是否为负责人</param>
        /// <returns>具体身份信息</returns>
        public static Model.Identity getIdentity(string strIdentity)
        {
            string userName;
            bool isRector;
            int unitId;
            try
            {
                // For example "u1|12|True" gives user u1, unit 12 and rector true. A missing part,
                // a non-numeric unit, a non-boolean flag or any failure inside Users.getUserInfo
                // all land in the catch below and are reported as a format error.
                string[] items = strIdentity.Split('|');
                userName = items[0];
                unitId = int.Parse(items[1]);
                isRector = bool.Parse(items[2]);
                Model.UserInfo u = Users.getUserInfo(userName, false);
                List<Model.Identity> l = u.Identities;
                // An identity from the user's own list that matches both the unit and the rector
                // flag is preferred. Otherwise a new identity is built from the parsed values,
                // with null as its last argument.
                int i = l.FindIndex(x => x.UnitID == unitId && x.IsRector == isRector);
                if (i > -1) return l[i];
                return new Model.Identity(u.ID, userName, u.RealName, unitId, isRector, null);
            }
            catch { throw new Exception("获取用户身份时出错：非预期的字符格式！"); }
        }

        /// <summary>
        /// 获取任务指派给谁或谁们办理
        /// </summary>
        /// <param name="taskid">任务记录编号</param>
        /// <param name="key">查找过滤条件</param>
        /// <returns>用户真实姓名|用户名字符串数组</returns>
        public static string[] getExers(int taskid, string key)
        {
            Database db = Sys.db;
            string sql;
            // Exers holds pipe-delimited user IDs such as "|3|7|", which the next lines turn into
            // "3,7" for the IN list. The method returns null when the task does not exist or has
            // no executors.
            string execs = db.ExecuteScalar(CommandType.Text, "select Exers from Tasks where ID = " + taskid.ToString()) as string;
            if (string.IsNullOrEmpty(execs)) return null;
            StringCollection sc = new StringCollection();
            execs = execs.Trim('|').Replace('|', ',');
            if (string.IsNullOrEmpty(key))
            {
                if (Sys.IsAccess)
                    sql = "select iif(RealName is null or RealName = '', UserName, RealName) from UserExInfo where ID in (" + execs + ")";
                else
                    sql = "select case when RealName is null or RealName = '' then UserName else RealName end from UserExInfo where ID in (" + execs + ")";
            }
            else
            {
                string pinyin, start, end;
                // When the key has a pinyin entry, its first character becomes the lower bound and
                // the rest becomes the upper bound of BETWEEN tests on both names, so matches
                // widen beyond LIKE. With no entry, pinyin is null and only the LIKE test applies.
                if (Comm.Pinyins.TryGetValue(key, out pinyin))
                {
                    start = pinyin.Substring(0, 1);
                    end = pinyin.Substring(1);
                } else start = end = null;
                string like = "'%" + Util.filterForLikeSQL(key) + "%'", and;
                if (string.IsNullOrEmpty(pinyin)) and = "";
                else and = " or RealName between '" + start + "' and '" + end + "' or UserName between '" + start + "' and '" + end + "'";
                if (Sys.IsAccess)
                    sql = "select iif(RealName is null or RealName = '', UserName, RealName) from UserExInfo where ID in (" + execs + ") and (RealName like " + like + " or UserName like " + like + and + ")";
                else sql = "select case when RealName is null or RealName = '' then UserName else RealName end from UserExInfo where ID in (" + execs
                    + ") and (RealName like " + like + " or UserName like " + like + and + ")";
            }
            using (IDataReader reader = db.ExecuteReader(CommandType.Text, sql))
            {
                while (reader.Read()) sc.Add(reader.GetString(0));
            }
            // Each name is the real name, or the user name when the real name is empty. The array
            // can be empty when the filter matches nobody, which differs from the null returned
            // for a task with no executors.
            return sc.Cast<string>().ToArray();
        }

        /// <summary>
        /// 根据流程记录编号获取流程状态
        /// </summary>
        /// <param name="flowid">流程记录编号</param>
        /// <returns>流程状态</returns>
        public static Model.FlowState getFlowState(int flowid)
        {
            Model.FlowState workState;
            using (IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, "select State from WorkFlows where ID = " + flowid.ToString() + ""))
            {
                // A missing flow row yields FlowState.None rather than an exception.
                if (reader.Read())
                    workState = (Model.FlowState)reader.GetByte(0);
                else
                    workState = Model.FlowState.None;
            }
            return workState;
        }

        /// <summary>
        /// 根据流程记录编号获取绑定的表单模板的记录编号和表单记录编号(templetID, formID)
        /// </summary>
        /// <param name="flowid">流程记录编号</param>
        /// <returns>表单模板的记录编号和表单记录编号</returns>
        public static Model.ObjIndex getFormIndex(int flowid)
        {
            using (IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, "select TempletID,FormID from WorkFlows where ID = " + flowid.ToString()))
            {
                if (reader.Read())
                    return new Model.ObjIndex(reader.GetInt32(0), reader.GetInt32(1));
            }
            // (-1, -1) is the result when no flow row has this ID.
            return new Model.ObjIndex(-1, -1);
        }

        /// <summary>
        /// 执行指定的操作
        /// </summary>
        /// <param name="flowid">流程记录编号</param>
        /// <param name="action">操作枚举</param>
        /// <param name="userBase">登陆用户信息</param>
        /// <param name="sysAdmin">是否为系统管理员</param>
        public static void OperaFlow(int flowid, Model.FlowOperate action, Model.UserInfo userBase, bool sysAdmin)
        {
            // The state and permission checks use this loaded copy. The update is a separate
            // statement, so zero affected rows means the row disappeared between the read and the
            // write.
            Model.FlowInstance flow = getFlowInstance(flowid);
            if (flow == null) throw new Exception("操作失败：流程不存在，可能已被删除！");
            Database db = Sys.db;
            switch (action)
            {
                case Model.FlowOperate.Pause:
                    // Pause is allowed only from Running, and Resume only from Paused. Either one
                    // needs sysAdmin or the flow's own creator.
                    if (flow.State != Model.FlowState.Running)
                        throw new Exception("流程当前状态下不允许执行该操作！");
                    if (!sysAdmin && flow.Creator.UserName != userBase.UserName)
                        throw new Exception("没有权限！");

                    if (db.ExecuteNonQuery(CommandType.Text, "update WorkFlows set State = " + ((byte)Model.FlowState.Paused).ToString() + " where ID = " + flowid.ToString()) == 0)
                        throw new Exception("操作失败：要暂停的流程不存在，可能已被删除！");
                    break;

                case Model.FlowOperate.Resume:
                    if (flow.State != Model.FlowState.Paused)
                        throw new Exception("流程当前状态下不允许执行该操作！");
                    if (!sysAdmin && flow.Creator.UserName != userBase.UserName)
                        throw new Exception("没有权限！");

                    if (db.ExecuteNonQuery(CommandType.Text, "update WorkFlows set State = " + ((byte)Model.FlowState.Running).ToString() + " where ID = " + flowid.ToString()) == 0)
                        throw new Exception("操作失败：正在操作的流程不存在，可能已被删除！");
                    break;

                case Model.FlowOperate.Delete:
                    // Delete leaves the permission decision to Power.FlowOperable. It then removes
                    // the bound form record through Data.delObjItems and issues no delete on
                    // WorkFlows itself. If the flow row has vanished, tempID stays 0, nothing is
                    // deleted and no error is raised.
                    if (!Power.FlowOperable(flow, userBase, Model.FlowOperate.Delete))
                        throw new Exception("没有权限！");
                    int tempID = 0, formID = 0;
                    using (IDataReader reader = db.ExecuteReader(CommandType.Text, "select TempletID, FormID from WorkFlows where ID = " + flowid.ToString()))
                    {
                        if (reader.Read())
                        {
                            tempID = reader.GetInt32(0);
                            formID = reader.GetInt32(1);
                        }
                    }
                    if (tempID > 0)
                    {
                        List<Model.ObjIndex> objs = new List<Model.ObjIndex>() { new Model.ObjIndex(tempID, formID) };
                        Model.DataIndexCache dic = new Model.DataIndexCache(new Model.getData_setting(Model.GettingDataWay.Indexes, objs), objs);
                        if (Data.delObjItems(tempID, dic, true, false, null, true) == 0)
                            throw new Exception("由于数据保护或权限不够，删除失败！");
                    }
                    break;

                case Model.FlowOperate.Archive: throw new Exception("该功能暂未实现！");
                default: throw new Exception("意外的FlowAction枚举值：" + action.ToString());
            }
        }

        /// <summary>
        /// 根据表单模板编号和表单编号获取对应的流程实例的编号
        /// </summary>
        /// <param name="tid">表单模板编号</param>
        /// <param name="rid">表单编号</param>
        /// <returns></returns>
        public static int getFlowID(int tid, int rid)
        {
            object fid = Sys.db.ExecuteScalar(CommandType.Text, "select ID from WorkFlows where TempletID = " + tid.ToString() + " and FormID = " + rid.ToString());
            // ExecuteScalar gives null when no row matches. That case, and any value that is not
            // an int, returns -1.
            if (fid is int)
            {
                return (int)fid;
            }
            return -1;
        }

        private static Model.FlowInstance getFlowInstance(string condition)
        {
            if (string.IsNullOrEmpty(condition)) throw new Exception("参数 condition 不能为空！");
            Model.FlowInstance flow = null;
            // DataOpera is taken as the maximum over WorkFlow rows with the same template and read
            // as column 11. Because condition is appended after "where", it may carry its own
            // ORDER BY, as getFlowBySubject does. Only the first row is read.
            string sql = "select ID, TempletID, FormID, Subject, State, StartTime, EndTime, FinishTime, BuildTime, Starter, Flow, ("
+ " select max(DataOpera) from WorkFlow where TempletID = a.TempletID"
+ ") as DataOpera from WorkFlows as a" + Comm.Nolock + " where " + condition;
            using (IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, sql))
            {
                if (reader.Read())
                {
                    flow = new Model.FlowInstance
                    {
                        ID = reader.GetInt32(0),
                        TempletID = reader.GetInt32(1),
                        FormID = reader.GetInt32(2),
                        Subject = reader[3] as string,
                        State = (Model.FlowState)reader.GetByte(4)
                    };
                    // StartTime is null when the state is None or the column is null.
                    if (flow.State == Model.FlowState.None || reader.IsDBNull(5)) flow.StartTime = null;
                    else flow.StartTime = reader.GetDateTime(5);
                    flow.EndTime = reader.GetDateTime(6);
                    // An end time at or beyond Time.MaxTime counts as no end time.
                    if (flow.EndTime >= Time.MaxTime) flow.EndTime = null;
                    // Testing the type leaves FinishTime null for DBNull or any value that is not
                    // a DateTime.
                    object finish = reader[7];
                    if (finish is DateTime)
                    {
                        flow.FinishTime = (DateTime)finish;
                    }
                    else flow.FinishTime = null;
                    flow.BuildTime = reader.GetDateTime(8);
                    // The Starter column is parsed by getIdentity, so a malformed value makes the
                    // whole load throw.
                    flow.Creator = getIdentity(reader.GetString(9));
                    Model.WorkFlow design = Util.XmlDeserialize<Model.WorkFlow>(reader.GetString(10));
                    design.DataOpera = (Model.DataOpera)Convert.ToByte(reader[11]);
                    flow.FlowDefine = design;
                }
            }
            return flow;
        }

        /// <summary>
        /// 根据表单模板编号和请求表单编号获取对应的流程实例
        /// </summary>
        /// <param name="tid">表单模板编号</param>
        /// <param name="rid">请求表单编号</param>
        /// <returns></returns>
        public static Model.FlowInstance getFlowInstance(int tid, int rid)
        {
            return getFlowInstance("TempletID = " + tid.ToString() + " and FormID = " + rid.ToString());
        }

        /// <summary>
        /// 根据工作流编号获取对应的流程实例
        /// </summary>
        /// <param name="flowid">工作流编号</param>
        /// <returns></returns>
        public static Model.FlowInstance getFlowInstance(int flowid)
        {
            return getFlowInstance("ID = " + flowid.ToString());
        }

        /// <summary>
        /// 根据用户指定的标题来进行模糊查询
        /// </summary>
        /// <param name="subject">标题</param>
        /// <returns></returns>
        public static Model.FlowInstance getFlowBySubject(string subject, string curUser)
        {
            string sqlWhere;
            string flowid = "";
            // A subject such as "[15] report", or just "15", leads to an exact lookup of flow 15.
            // Any other text does a LIKE search sorted by subject length, so the shortest matching
            // subject is returned. Both paths keep only flows built by curUser that have a start
            // time. Single quotes are doubled, and a null curUser becomes an empty name.
            Match mat = Regex.Match(subject, @"^\[(?<flowid>\d+)\]");
            if (mat.Success) flowid = mat.Groups["flowid"].Value;
            else if (Regex.IsMatch(subject, @"^\d+$")) flowid = subject;
            string builder = (curUser ?? "").Replace("'", "''");
            if (!string.IsNullOrEmpty(flowid))
                sqlWhere = "ID = " + flowid + " and Builder = '" + builder + "' and StartTime is not null";
            else sqlWhere = "Subject like '%" + Util.filterForLikeSQL(subject) + "%' and Builder = '" + builder + "' and StartTime is not null order by len(Subject)";
            return getFlowInstance(sqlWhere);
        }

        /// <summary>
        /// 根据工作记录编号获取工作流实例信息
        /// </summary>
        /// <param name="taskId">工作记录编号</param>
        /// <param name="node">工作所在的流程环节</param>
        /// <returns></returns>
        public static Model.FlowInstance getFlowInstance(int taskId, out Model.FlowNode node)
        {
            node = null;
            // The column order differs from the private loader, and DataOpera is not read here, so
            // the deserialized definition keeps whatever value the XML gave it.
            IDataReader reader = Sys.db.ExecuteReader(CommandType.Text, string.Concat(
                "select a.FormID, a.Subject, a.State, a.StartTime, a.EndTime, a.FinishTime, a.BuildTime, a.Flow, a.Starter, a.TempletID, a.ID, b.NodeID from Tasks as b, WorkFlows as a where a.ID = b.FlowID and b.ID = "
                , taskId.ToString()));
            try
            {
                if (reader.Read())
                {
                    Model.FlowInstance flow = new Model.FlowInstance();
                    flow.FormID = reader.GetInt32(0);
                    flow.Subject = reader[1] as string;
                    flow.State = (Model.FlowState)reader.GetByte(2);
                    if (flow.State == Model.FlowState.None || reader.IsDBNull(3)) flow.StartTime = null;
                    else flow.StartTime = reader.GetDateTime(3);
                    flow.EndTime = reader.GetDateTime(4);
                    if (flow.EndTime >= Time.MaxTime) flow.EndTime = null;
                    object sp = reader[5];
                    if (sp is DateTime)
                    {
                        flow.FinishTime = (DateTime)sp;
                    }
                    else flow.FinishTime = null;
                    flow.BuildTime = reader.GetDateTime(6);
                    flow.FlowDefine = Util.XmlDeserialize<Model.WorkFlow>(reader.GetString(7));
                    flow.Creator = getIdentity(reader.GetString(8));
                    flow.TempletID = reader.GetInt32(9);
                    flow.ID = reader.GetInt32(10);
                    // node stays null when the definition fails to deserialize or FindNode finds
                    // no node with the task's NodeID. A missing task returns null from the method.
                    if (flow.FlowDefine != null)
                    {
                        string nodeID = reader.GetString(11);
                        node = flow.FlowDefine.FindNode(nodeID);
                    }
                    return flow;
                }
            }
            finally { if (reader != null) reader.Dispose(); }
            return null;
        }
    }
}
