/*
 * Works out what a user may do with workflow instances and form templates, and caches each user's
 * power context. FlowOperability starts from the user's fresh template power; without full power
 * it collects per-node delete, layout and back permissions and runs one count query over Tasks,
 * then turns the results into a FlowOperate flag set. Power contexts live in one case-insensitive
 * dictionary stored under "UserPowers" in HttpRuntime.Cache. An entry is reused only while it is
 * newer than Time.LastPowerChanged. RefreshCachePower moves that time forward and then drops the
 * whole dictionary.
 */
using System;
using System.Collections.Concurrent;
using System.Data;
using System.Management;
using System.Text;
using System.Web;

using velleno.Model;

/// <summary>
/// 包含主要的权限管理
/// </summary>
namespace velleno
{
    /// <summary>
    /// 权限类
    /// </summary>
    public static partial class Power
    {
        /// <summary>
        /// 获取流程实例的对于指定用户的可操作性
        /// </summary>
        /// <param name="flow"></param>
        /// <param name="user"></param>
        /// <returns></returns>
        public static FlowOperate FlowOperability(FlowInstance flow, UserInfo user)
        {
            FlowOperate operability = new FlowOperate();
            // Full main power skips the Tasks query: all four flags below start as isMainExer, so
            // for such a user they all stay true.
            bool isMainExer = getFreshTempletPower(flow.TempletID, user.UserName).MainPower == OperatePower.All;

            var curState = flow.State;
            bool isTaskExer = isMainExer, inDel = isMainExer, inLayout = isMainExer, inBack = isMainExer;

            if (!isMainExer)
            {
                // Node IDs are joined with the "','" separator so that, once the trailing
                // separator is trimmed, they sit inside the quotes of NodeID in ('...'); for nodes
                // 3 and 5 the text "3','5','" becomes in ('3','5').
                StringBuilder exerIDsDel = new StringBuilder(),
                    exerIDsLayout = new StringBuilder(),
                    exerIDsBack = new StringBuilder();
                string quotSpliter = "','";
                //遍历节点对象集合，添加可在本实例删除的节点
                //条件一：若当前流程实例已完成，则只遍历权限中允许删除已完成实例的节点
                //条件二：若当前流程实例未完成，则只遍历权限中允许删除未完成实例的节点
                foreach (var fn in flow.WorkFlow.FlowNodes)
                {
                    // The instance state picks which delete permission counts: finished instances
                    // use AllowDelFinished, all others use AllowDelUnfinished.
                    if (curState == FlowState.Finished ? fn.Power.AllowDelFinished : fn.Power.AllowDelUnfinished)
                        exerIDsDel.Append(fn.ID + quotSpliter);
                    if (fn.Power.AllowLayout)
                        exerIDsLayout.Append(fn.ID + quotSpliter);
                    if (fn.Power.AllowBack)
                        exerIDsBack.Append(fn.ID + quotSpliter);
                }

                // The column names inDel, inLayout and inBack are placeholders, replaced below by
                // a subquery that yields 1 when the user is among the Exers of a task at an
                // allowed node, or by the literal null when no node allows the operation.
                string sql = "select count(*), inDel, inLayout, inBack from Tasks where FlowID = " + flow.ID
                    + " and (Exers like '%|" + user.ID + "|%' or Handover like @handover)";
                string subSql = "(select top 1 1 from Tasks where FlowID = " + flow.ID
                    + " and Exers like '%|" + user.ID + "|%' and NodeID in ('NodeIds'))";
                sql = sql.Replace("inDel", exerIDsDel.Length > 0 ? subSql.Replace("NodeIds", Util.TrimEnd(exerIDsDel.ToString(), quotSpliter)) : "null");
                sql = sql.Replace("inLayout", exerIDsLayout.Length > 0 ? subSql.Replace("NodeIds", Util.TrimEnd(exerIDsLayout.ToString(), quotSpliter)) : "null");
                sql = sql.Replace("inBack", exerIDsBack.Length > 0 ? subSql.Replace("NodeIds", Util.TrimEnd(exerIDsBack.ToString(), quotSpliter)) : "null");

                FlowNode startNode = flow.WorkFlow.StartNode;
                // A creator may always delete an instance in state None or Canceled; in any other
                // state the start node's delete permission for that state decides.
                bool isCreator = flow.Creator.UserName == user.UserName;
                //条件三：若当前人员是流程发起人，则按开始节点的权限判断是否可删除
                bool creatorDel = isCreator && (curState == FlowState.None || curState == FlowState.Canceled
                    || (curState == FlowState.Finished ? startNode.Power.AllowDelFinished : startNode.Power.AllowDelUnfinished));
                bool creatorLayout = isCreator && startNode.Power.AllowLayout;

                var cmd = Sys.db.GetSqlStringCommand(sql);
                // The handover pattern is the user name followed by "|%", so it matches Handover
                // values that begin with that name and a bar.
                Sys.db.AddInParameter(cmd, "@handover", DbType.String, user.UserName + "|%");
                using (var reader = Sys.db.ExecuteReader(cmd)) {
                    // count(*) with no group by returns one row. isTaskExer is true when any task
                    // of this instance lists the user in Exers or matches the handover pattern.
                    // Back, unlike delete and layout, has no creator fallback.
                    if (reader.Read()) {
                        isTaskExer = reader.GetInt32(0) > 0;
                        inDel = creatorDel || Util.NotNull(reader[1]);
                        inLayout = creatorLayout || Util.NotNull(reader[2]);
                        inBack = Util.NotNull(reader[3]);
                    }
                }
            }

            // Each defined FlowOperate value is visited once and ORed in when its condition holds;
            // values without a case add nothing. Edit, EndForAdmin, Cancel and Back also depend on
            // the instance state.
            foreach (FlowOperate fo in Enum.GetValues(typeof(FlowOperate)))
            {
                switch (fo)
                {
                    case FlowOperate.Edit:
                        // && binds tighter than ?:, so both the state test and the creator test
                        // must hold to add Edit.
                        operability |= (curState == FlowState.None || curState == FlowState.Canceled) &&
                            user.UserName == flow.Creator.UserName ? FlowOperate.Edit : 0;
                        break;
                    case FlowOperate.Delete:
                        operability |= inDel ? FlowOperate.Delete : 0;
                        break;
                    case FlowOperate.DelTask:
                        operability |= isTaskExer ? FlowOperate.DelTask : 0;
                        break;
                    case FlowOperate.EndForAdmin:
                        operability |= curState == FlowState.Running && (isMainExer || user.UserName == flow.Creator.UserName)
                            ? FlowOperate.EndForAdmin : 0;
                        break;
                    case FlowOperate.Cancel:
                        operability |= curState == FlowState.Finished && (isMainExer || user.UserName == flow.Creator.UserName) ? FlowOperate.Cancel : 0;
                        break;
                    case FlowOperate.Layout:
                        operability |= inLayout ? FlowOperate.Layout : 0;
                        break;
                    case FlowOperate.Back:
                        operability |= curState == FlowState.Running && inBack ? FlowOperate.Back : 0;
                        break;
                }
            }
            return operability;
        }

        /// <summary>
        /// 获取基于 C# 对象依次判断权限的异或结果
        /// <para>这主要是为了工作流程可以跨数据库</para>
        /// </summary>
        /// <param name="curUser"></param>
        /// <param name="isAdmin"></param>
        /// <param name="user"></param>
        /// <returns></returns>
        public static bool TaskViewable(UserInfo curUser, bool isAdmin, UserInfo user)
        {
            #region 用户身份
            // Admins and users viewing their own tasks are allowed at once, before any flag or
            // executor check.
            if (isAdmin)
                return true;

            if (curUser.UserName == user.UserName)
                return true;

            var c = Sys.WorkFlow.ViewPowerFlags;

            // If the global view flags include Colleague.All, every user's tasks are viewable.
            if ((c & Colleague.All) > 0)
                return true;

            // Otherwise an executor tied to the creator with the global colleague flags is built,
            // and each identity of curUser is tried as the handover; the first one that
            // wf.IsExecutor accepts grants viewing.
            var exe = new Executor();
            exe.RelatedUser = RelatedUser.Creator;
            exe.RelatedColleague = c;
            NodeContext nodeContext = new NodeContext();
            foreach (var id in curUser.Identities) {
                nodeContext.Handover = id;
                if (wf.IsExecutor(user, exe, nodeContext))
                    return true;
            }
            #endregion

            return false;
        }

        /// <summary>
        /// 获取用户操作权限上下文(从全局/本地缓存中）
        /// </summary>
        /// <returns></returns>
        public static UserPowerContext getUserPowerContext()
        {
            ConcurrentDictionary<string, UserPowerContext> powerContexts;
            UserPowerContext c;
            string cur = Util.getUserName();

            // The dictionary is cached with a ten-second sliding expiration, so after ten seconds
            // without access it expires and the next call starts an empty one.
            powerContexts = HttpRuntime.Cache["UserPowers"] as ConcurrentDictionary<string, UserPowerContext>;
            if (powerContexts == null) {
                powerContexts = new ConcurrentDictionary<string, UserPowerContext>(StringComparer.OrdinalIgnoreCase);
                HttpRuntime.Cache.Insert("UserPowers", powerContexts, null, DateTime.MaxValue, TimeSpan.FromSeconds(10), System.Web.Caching.CacheItemPriority.NotRemovable, null);
            }

            if (powerContexts.TryGetValue(cur, out c))
            {
                // A cached context is reused only if it was built after the last permission
                // change; an older one falls through and is rebuilt.
                if (c.dtCache > Time.LastPowerChanged)
                    return c;
            }

            // The rebuilt context replaces any stale entry for the same user.
            c = new UserPowerContext { RolePower = getRolePowerForUser(cur) };
            powerContexts[cur] = c;
            return c;
        }


        /// <summary>
        /// 清除门户用户权限缓存
        /// </summary>
        public static void ClearPowerCache(string userName)
        {
            ConcurrentDictionary<string, UserPowerContext> powerContexts = HttpRuntime.Cache["UserPowers"] as ConcurrentDictionary<string, UserPowerContext>;

            if (powerContexts != null)
            {
                // Only this user's entry is removed, matching the name case-insensitively; nothing
                // happens if the dictionary is not cached.
                powerContexts.TryRemove(userName, out _);
            }
        }

        /// <summary>
        /// 清除所有用户的权限缓存
        /// </summary>
        public static void ClearPowerCache()
        {
            HttpRuntime.Cache.Remove("UserPowers");
        }

        /// <summary>
        /// 权限已变化：各用户的权限上下文在下次使用时重新读取
        /// </summary>
        public static void RefreshCachePower()
        {
            // The change time is stamped before the cache is dropped, so contexts rebuilt later
            // are compared against the new time.
            Time.SetLastPowerChanged();
            ClearPowerCache();
        }

        /// <summary>
        /// 当前用户最新的模板权限
        /// </summary>
        public static TempletPower getFreshTempletPower(int tid)
        {
            // Uses the current user's name from Util.getUserName.
            return getFreshTempletPower(tid, Util.getUserName());
        }

        /// <summary>
        /// 当前用户能否删除表单中的记录：有编辑权，或可见且可管理他人的记录
        /// </summary>
        public static bool Deletable(int tid)
        {
            // This check reads getTempletPower, not the fresh power. Only Write main power returns
            // true at once; otherwise the user needs both visibility and the right to manage
            // records made by others.
            TempletPower tp = getTempletPower(tid);
            if (tp.MainPower == OperatePower.Write) return true;
            return tp.Visible && tp.AdminMadeByOther;
        }

        /// <summary>
        /// 当前用户对表单有任何权限（fresh 时不用缓存）
        /// </summary>
        static bool HasTempletPower(int tid, bool fresh)
        {
            // Any main power other than None counts as having power on the template.
            TempletPower tp = fresh ? getFreshTempletPower(tid) : getTempletPower(tid);
            return tp.MainPower != OperatePower.None;
        }

        static bool IsTableEmptyOrNull(System.Collections.ICollection items)
        {
            // Returns true for a null collection as well as for one with zero items.
            return items == null || items.Count == 0;
        }

        #region 从数据表权限

        /// <summary>
        /// 可编辑他人创建的记录
        /// </summary>
        public static bool EditAll(TempletPower tp)
        {
            // Depends only on the AdminMadeByOther flag, not on the main power.
            return tp.AdminMadeByOther;
        }

        /// <summary>
        /// 管理员是否对某表格具有数据管理权(注意：非删除权)
        /// </summary>
        /// <param name="tid">表格模板ID</param>
        /// <returns></returns>
        public static bool EnDataAdmin(int tid)
        {
            // Reads the fresh template power for the current user, not the cached one.
            return EnDataAdmin(tid, getFreshTempletPower(tid));
        }

        /// <summary>
        /// 管理员是否对某表格具有数据管理权(注意：非删除权)
        /// </summary>
        /// <param name="tid">表格模板ID</param>
        /// <param name="tp"></param>
        public static bool EnDataAdmin(int tid, TempletPower tp)
        {
            // && binds tighter than ||: full main power is enough; otherwise AdminMadeByOther and
            // Addable(tid, tp, true) must both hold.
            return tp.MainPower == OperatePower.All || tp.AdminMadeByOther && Addable(tid, tp, true);
        }


        #endregion
    }
}
