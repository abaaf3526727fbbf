/*
 * Workflow helpers that find following nodes, list a user's own workflows and hand pending tasks
 * to other users. GetNextID and GetNext call each other to collect the nodes after a given node,
 * passing over any node that ShouldSkip marks. getMyFlow returns the current web user's workflows
 * in open states as "[ID]Subject" strings. Handover rewrites the pipe-delimited Exers column of
 * Tasks inside one transaction, then writes an operation log entry.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Web;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;

namespace velleno;

/// <summary>
/// 工作流相关方法
/// </summary>
public static partial class wf
{
    /// <summary>
    /// 确定当前工作流节点的下一步节点
    /// </summary>
    /// <param name="flow"></param>
    /// <param name="node"></param>
    /// <param name="dr"></param>
    /// <param name="user"></param>
    /// <param name="noTask"></param>
    /// <returns></returns>
    private static List<FlowNode> GetNextID(WorkFlow flow, FlowNode node, ObjItem dr, Identity user, DataTable noTask)
    {
        var list = new List<FlowNode>();
        // When the next step is picked by hand among several outputs, the NodeID values in
        // noTask's rows give the chosen nodes instead of the flow's own links.
        if (node.ChoiceNextManually && node.Nexts != null && node.Nexts.Count > 1)
            //手动选择输出项且有多个输出
        {
            foreach (DataRow r in noTask.Rows)
            {
                var n = flow.FindNode((string)r["NodeID"]);
                GetNext(flow, list, n, dr, user, noTask);
            }
        }
        else if (node.Nexts != null)
        {
            foreach (var next in node.Nexts)
            {
                // A link with no condition is always followed. A conditional link is followed only
                // when its filter matches dr, and a condition with no filter is never followed.
                if (next.FlowCondition == null)
                {
                    var n = flow.FindNode(next.NextID);
                    GetNext(flow, list, n, dr, user, noTask);
                }
                else if (next.FlowCondition.Filter != null)
                {
                    if (Data.MatchFilter(dr, next.FlowCondition.Filter))
                    {
                        var n = flow.FindNode(next.NextID);
                        GetNext(flow, list, n, dr, user, noTask);
                    }
                }
            }
        }

        return list;
    }

    private static void GetNext(WorkFlow flow, List<FlowNode> list, FlowNode? n, ObjItem dr, Identity user,
        DataTable noTask)
    {
        // The Contains check keeps each node once, even when several links lead to it.
        if (n != null && !list.Contains(n))
        {
            // A skipped node is not added itself; the successors GetNextID finds for it take its
            // place.
            if(ShouldSkip(user,user,n))
            {
                //如果要跳过，则继续找跳过节点的的下一个节点
                foreach (var m in GetNextID(flow, n, dr, user, noTask))
                {
                    if (!list.Contains(m))
                    {
                        list.Add(m);
                    }
                }
            }
            else
            {
                list.Add(n);
            }
        }
    }

    /// <summary>
    /// 获取我的待办流程
    /// </summary>
    /// <param name="count"></param>
    /// <param name="keyText"></param>
    /// <returns></returns>
    internal static string[] getMyFlow(int count, string keyText)
    {
        // Returns null, not an empty array, when there is no request or the user name is empty.
        if (HttpContext.Current == null)
        {
            return null;
        }

        var user = HttpContext.Current.User.Identity.Name;
        if (string.IsNullOrEmpty(user))
        {
            return null;
        }

        // The newest workflows come first because of the ID descending order.
        var sql = "select top " + count + " ID, Subject from WorkFlows where Builder = @Builder and State in (" +
                  (byte)FlowState.Running + "," + (byte)FlowState.Aborted + "," + (byte)FlowState.None + ")";
        if (!string.IsNullOrEmpty(keyText))
        {
            sql += " and Subject like '%" + Util.filterForLikeSQL(keyText) + "%'";
        }

        sql += " order by ID desc";

        var db = Sys.db;
        var c = db.GetSqlStringCommand(sql);
        db.AddInParameter(c, "Builder", DbType.String, user);
        var list = new List<string>();

        using (var r = db.ExecuteReader(c))
        {
            while (r.Read())
            {
                // For example, ID 42 with subject "Leave" gives "[42]Leave".
                list.Add($"[{r.GetInt32(0)}]{r.GetString(1)}");
            }
        }

        return list.ToArray();
    }

    #region 管理功能相关

    /// <summary>
    /// 移交流程任务
    /// </summary>
    /// <param name="userName"></param>
    /// <param name="toUsers"></param>
    public static void Handover(string userName, string toUsers)
    {
        var userID = Users.getUserID(userName);
        // Exers wraps user IDs in pipes, so "|5|" matches user 5 and not 15.
        var oldExer = $"|{userID}|";
        if (userID < 1)
        {
            throw new Exception("该用户不存在，可能已被删除！");
        }

        var to = new HashSet<string>();
        var names = toUsers.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
        foreach (var v in names)
        {
            // Quotes are doubled for the DataTable.Select expression. A name may match UserName or
            // RealName, and only the first matching row is used.
            var s = v.Replace("'", "''");
            var r = Comm.GlobalDs.Tables["Users"]
                .Select($"UserName = '{s}' or RealName = '{s}'");
            if (r.Length > 0)
            {
                //用户名唯一索引，所有只有一个可能为0，如果为1
                to.Add($"|{r[0]["ID"]}|");
            }
        }

        // The handing user is dropped from the targets, so a list naming only that user fails the
        // check below.
        to.Remove(oldExer);

        if (to.Count == 0)
        {
            throw new Exception("请输入至少一个有效的目标用户！");
        }

        // Selects tasks in active states on running workflows that list the user. It leaves out
        // tasks where this user already has a History row whose state is not Working.
        var sql = $"select b.ID, b.Exers from Tasks as b{Comm.Nolock}, WorkFlows as a{Comm.Nolock}" +
                  $" where b.FlowID = a.ID and a.State = {(byte)FlowState.Running}" +
                  $" and b.State in ({IngStates})" +
                  $" and b.Exers like '%|{userID}|%' and not exists (select ID from History as c{Comm.Nolock} where TaskID = b.ID and State <> {(byte)TaskState.Working} and c.Exer = @Exer)";
        var d = new Dictionary<int, string>();

        var db = Sys.db;
        using (var conn = db.CreateConnection())
        {
            conn.Open();
            var trans = conn.BeginTransaction();
            var cmd = db.GetSqlStringCommand(sql);
            db.AddInParameter(cmd, "Exer", DbType.String, userName);
            // New Exers values are gathered first, so the reader is closed before the updates run
            // in the same transaction.
            using (var r = db.ExecuteReader(cmd, trans))
            {
                while (r.Read())
                {
                    var id = r.GetInt32(0);
                    var exers = r.GetString(1);
                    // For example, "|3|5|7|" with user 5 handed to user 9 becomes "|3|7|", then
                    // "|3|7|9|". A target already present is not added again.
                    exers = exers.Replace(oldExer, "|");
                    foreach (var item in to)
                    {
                        if (!exers.Contains(item))
                        {
                            exers += item.TrimStart('|');
                        }
                    }

                    d.Add(id, exers);
                }
            }

            foreach (var i in d)
            {
                var u = db.GetSqlStringCommand("update Tasks set Exers = @Exers where ID = " + i.Key);
                db.AddInParameter(u, "Exers", DbType.String, i.Value);
                db.ExecuteNonQuery(u, trans);
            }

            // The updates are committed together only after every task is rewritten, and the log
            // entry follows the commit.
            trans.Commit();
        }

        Users.OperaLog("将" + userName + "的待办事项移交给：" + toUsers);
    }

    #endregion
}
