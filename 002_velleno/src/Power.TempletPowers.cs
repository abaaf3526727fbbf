/*
 * Decides and stores what a user may do with a template. getTempletPower reads through a
 * per-template cache on the user power context and fills it from getFreshTempletPower. That method
 * checks anonymity, a template that borrows another's permissions (handled by getRefTempletPower)
 * and system-admin status, then merges the per-role TempletPower entries. Carryoverable combines
 * template options with Deletable and Addable checks on the source and target templates. Each
 * saveTempletPowers overload rewrites rows of powerTb under Comm.objLock, then calls refreshPowers
 * outside the lock to update the global dataset and call ClearPowerCache.
 */
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;

namespace velleno
{
    public static partial class Power
    {
        #region 判断权限
        /// <summary>
        /// 模板是否可领用
        /// </summary>
        public static bool Carryoverable(Templet t, Carryover co)
        {
            // A missing or disabled carryover is never usable, whatever the template allows.
            if (co == null || !co.Enabled) return false;

            StatMap s = co.StatMap;
            // At least one of the stat map and the detail map must be enabled; the carryover is
            // rejected only when both are off.
            if (!s.Enabled)
            {
                DetailMap d = co.DetailMap;
                if (!d.Enabled) return false;
            }

            // All three conditions must hold to reject: reading disabled, no read filter and a
            // read-only template.
            if (t.SecOptions.DisRead && t.ReadAsFilter == null && t.IsReadOnly)
                return false;

            // Delete rights on the source matter only when the carryover removes source rows; then
            // both the template's delete options and Deletable must allow it.
            if (co.DelSource)
            {
                if (t.SecOptions.DisDel && t.SecOptions.Condition == null && t.IsReadOnly)
                    return false;

                if (!Deletable(t.ID))
                    return false;
            }

            // Each enabled map needs a target template that exists and passes Addable with
            // Data.CarryoverNoProtect() as its second argument; if either map fails, the result is
            // false.
            s = co.StatMap;
            if (s.Enabled)
            {
                Templet t2 = Templets.getTemplet(s.Target);
                if (t2 == null || !Addable(t2.ID, Data.CarryoverNoProtect()))
                    return false;
            }

            DetailMap dm = co.DetailMap;
            if (dm.Enabled)
            {
                Templet t2 = Templets.getTemplet(dm.Target);
                if (t2 == null || !Addable(t2.ID, Data.CarryoverNoProtect()))
                    return false;
            }

            // Reached only when every enabled part of the carryover passed its checks.
            return true;
        }
        //判断记录添加权限时，调用该方法，以便更新缓存
        public static TempletPower getTempletPower(int tid)
        {
            #region 缓存相关

            UserPowerContext upc = getUserPowerContext();
            TempletPower tp;
            // The cache is keyed by template id, so each template is computed once per power
            // context until that cache is cleared.
            if (!upc.TempletPowers.TryGetValue(tid, out tp))
            {
                string userName = Util.getUserName();
                // With no user name and no current HTTP context, the maximum power is used instead
                // of a role lookup.
                if (string.IsNullOrEmpty(userName) && HttpContext.Current == null) 
                {
                    tp = getMaxTempletPower();
                }
                else 
                {
                    tp = getFreshTempletPower(tid, userName);
                }
                
                // The update delegate returns the same tp, so an entry inserted concurrently for
                // this id is replaced by the value computed here.
                upc.TempletPowers.AddOrUpdate(tid, tp, (k, v) => tp);
            }

            #endregion

            return tp;
        }

        /// <summary>
        /// Builds the power for a template that takes its permissions from template refTid, keeping
        /// only conditions on attribute fields.
        /// </summary>
        private static TempletPower getRefTempletPower(int tid, int refTid, string userName)
        {
            TempletPower t = getFreshTempletPower(refTid, userName);
            // Write power on the referenced template lets the user write every field.
            if (t.MainPower == OperatePower.Write)
            {
                t.WritableAllFields = true;
                if (t.EditConditions != null)
                {
                    // If any filter in any edit condition names a field that Fields.IsAttrField
                    // rejects, the whole edit condition list is dropped.
                    if (t.EditConditions.Exists(item =>
                    {
                        return item.Filters.Exists(condItem => !Fields.IsAttrField(condItem.FieldName));
                    }
                    ))
                        t.EditConditions = null;
                    else
                        t.EditConditions.ForEach(item => item.Filters.RemoveAll(condItem => !Fields.IsAttrField(condItem.FieldName)));
                }
            }
            // Read conditions get the same treatment whatever the main power is.
            if (t.ReadConditions != null)
            {
                if (t.ReadConditions.Exists(item =>
                {
                    return item.Filters.Exists(condItem => !Fields.IsAttrField(condItem.FieldName));
                }
                ))
                    t.ReadConditions = null;
                else
                    t.ReadConditions.ForEach(item => item.Filters.RemoveAll(condItem => !Fields.IsAttrField(condItem.FieldName)));
            }
            // RefFrom records which template the power was taken from.
            t.RefFrom = refTid;
            return t;
        }

        /// <summary>
        /// 最新的模板权限。一般在更改数据库提交前获取，因为在这个过程中权限可能会发生变化。
        /// </summary>
        /// <returns></returns>
        public static TempletPower getFreshTempletPower(int tid, string userName)
        {
            bool isAnonymous = Users.IsAnonymous(userName);
            // When anonymous access is denied, an anonymous user gets a default TempletPower.
            if (isAnonymous && Sys.DenyAnonymous)
                return new TempletPower();

            Templet templet = Templets.getTempletById(tid);
            if (templet == null) return new TempletPower();

            // A non-null result means this template uses another template's permissions, so the
            // role merge below is skipped.
            int? refTable = Templets.PowerAs(templet);
            if (refTable != null)
            {
                return getRefTempletPower(tid, (int)refTable, userName);
            }

            RolePower rp;
            // For the user of the current request the context's role power is used; otherwise the
            // power is looked up by name, with anonymous users mapped to the "匿名用户" role.
            if (HttpContext.Current != null && HttpContext.Current.User.Identity.Name == userName)
                rp = getRolePower();
            else
                rp = isAnonymous ? getRolePower("匿名用户") : getRolePowerForUser(userName);

            if (rp.IsSysAdmin()) return getMaxTempletPower();

            // Role name to TempletPower entries for this template; an empty dictionary means no
            // per-role table exists.
            Dictionary<string, TempletPower> tps = getTempletPowers(tid);
            TempletPower ntp = null;

            if (tps.Count > 0)
            {
                #region 存在模板角色对应表，按角色权限回传

                // An anonymous user takes only the "匿名用户" entry, with no merging.
                if (isAnonymous)
                {
                    tps.TryGetValue("匿名用户", out ntp);
                }
                else
                {
                    foreach (string role in Roles.GetRolesForUser(userName))
                    {
                        TempletPower p;
                        if (!tps.TryGetValue(role, out p))
                            continue;

                        // Roles with None are skipped, and a single role with All ends the merge
                        // with the maximum power.
                        if (p.MainPower == OperatePower.None)
                            continue;
                        if (p.MainPower == OperatePower.All)
                            return getMaxTempletPower();

                        // The first usable role becomes the accumulator ntp, and later roles are
                        // folded into it.
                        if (ntp == null) { ntp = p; continue; }

                        #region 必须同时满足全部编辑条件才能编辑

                        // When both are Write, writable fields are united, e.g. {1,2} and {2,3}
                        // give {1,2,3}; if either side writes all fields, the result does too.
                        if (p.MainPower == OperatePower.Write && ntp.MainPower == OperatePower.Write)
                        {
                            if (!p.WritableAllFields && !ntp.WritableAllFields)
                            {
                                p.WritableFieldIds.ForEach(fieldId =>
                                    {
                                        if (!ntp.WritableFieldIds.Contains(fieldId))
                                            ntp.WritableFieldIds.Add(fieldId);
                                    }
                                    );
                            }
                            else
                                ntp.WritableAllFields = true;

                            // A role without edit conditions removes them from the result;
                            // otherwise only p's first condition is appended, when no equal (==)
                            // one is present.
                            if (p.EditConditions == null || p.EditConditions.Count == 0)
                                ntp.EditConditions = null;
                            else if (ntp.EditConditions != null && ntp.EditConditions.Count > 0)
                            {
                                Filter first = p.EditConditions[0];
                                if (!ntp.EditConditions.Exists(i => i == first))
                                    ntp.EditConditions.Add(first);
                            }
                        }
                        else if (p.MainPower == OperatePower.Write &&
                            ntp.MainPower < OperatePower.Write)
                        {
                            ntp.WritableAllFields = p.WritableAllFields;
                            ntp.WritableFieldIds = p.WritableFieldIds;
                            if (p.EditConditions != null && p.EditConditions.Count > 0)
                                ntp.EditConditions = p.EditConditions;
                        }

                        #endregion

                        // Comment rights and visibility are ORed across roles.
                        ntp.Comment = new CommentPower()
                        {
                            Read = ntp.Comment.Read || p.Comment.Read,
                            Write = ntp.Comment.Write || p.Comment.Write,
                            Admin = ntp.Comment.Admin || p.Comment.Admin
                        };
                        ntp.Visible = ntp.Visible || p.Visible;

                        // MainPower keeps the highest value, which relies on the ordering of
                        // OperatePower.
                        if (p.MainPower > ntp.MainPower)
                            ntp.MainPower = p.MainPower;

                        // Read conditions follow the same pattern: append p's first condition,
                        // clear them when p reads with no conditions (ReadPower >= 0), or adopt
                        // p's conditions when ntp could not read before.
                        if (ntp.ReadConditions != null && ntp.ReadConditions.Count > 0)
                        {
                            if (p.ReadConditions != null && p.ReadConditions.Count > 0)
                            {
                                Filter firstRead = p.ReadConditions[0];
                                if (!ntp.ReadConditions.Exists(i => i == firstRead))
                                    ntp.ReadConditions.Add(firstRead);
                            }
                            else if (p.ReadPower >= 0)
                                ntp.ReadConditions = null;
                        }
                        else if (ntp.ReadPower < 0 && p.ReadPower >= 0)
                        {
                            ntp.ReadConditions = p.ReadConditions;
                        }

                        // ReadPower, AdminMadeByOther and AllowAdd each take the most permissive
                        // value.
                        if (p.ReadPower > ntp.ReadPower)
                            ntp.ReadPower = p.ReadPower;

                        if (p.AdminMadeByOther)
                            ntp.AdminMadeByOther = true;
                        if (p.AllowAdd)
                            ntp.AllowAdd = true;
                    }
                }

                #endregion
            }
            else // 不存在模板角色对应表，
            {
                // Without a role table, only the owner gets power. With no user name, ownership is
                // judged by whether LastMender is anonymous; otherwise by CreatedBy.
                bool isOwner = string.IsNullOrEmpty(userName)
                    ? Users.IsAnonymous(templet.LastMender)
                    : userName == templet.CreatedBy;
                if (isOwner)
                    return getMaxTempletPower();
            }

            // No matching role, or a non-owner when no table exists, gets a default TempletPower.
            if (ntp == null)
                return new TempletPower();

            // Covers an anonymous entry with All, which skips the early return in the loop.
            if (ntp.MainPower == OperatePower.All)
                return getMaxTempletPower();

            return ntp;
        }
        #endregion


        /// <summary>
        /// 构造一个最大模板权限
        /// </summary>
        public static TempletPower getMaxTempletPower()
        {
            CommentPower cp;
            TempletPower tp;

            {
                cp = new CommentPower();
                cp.Read = true;
                cp.Write = true;
                cp.Admin = true;
            }

            {
                tp = new TempletPower();
                tp.MainPower = OperatePower.All;
                // Int32.MaxValue makes this ReadPower win every comparison in the merge above;
                // null condition lists leave no filter to apply.
                tp.ReadPower = Int32.MaxValue;
                tp.ReadConditions = null;
                tp.EditConditions = null;
                tp.AdminMadeByOther = true;
                tp.WritableAllFields = true;
                tp.AllowAdd = true;
            }

            tp.Comment = cp;
            tp.Visible = true;

            return tp;
        }

        /// <summary>
        /// 保存模板为某角色所对应的模板角色权限
        /// </summary>
        public static void saveTempletPowers(int tid, Dictionary<string, TempletPower> tps)
        {
            // Replaces this template's rows: every row for tid is deleted, then one row is added
            // per role whose power is not None, so roles missing from tps lose access.
            lock (Comm.objLock)
            {
                foreach (DataRow r in powerTb.Select("TempletID=" + tid))
                {
                    r.Delete();
                }

                foreach (KeyValuePair<string, TempletPower> kvp in tps)
                {
                    if (kvp.Value.MainPower != OperatePower.None)
                        SetDataRow(powerTb, tid, kvp.Key, kvp.Value);
                }
            }
            refreshPowers("TempletPower");
        }

        /// <summary>
        /// Writes the same power for every role from Roles.GetAllRoles plus "匿名用户"; None leaves the
        /// template with no rows at all.
        /// </summary>
        public static void saveTempletPowers(int tid, TempletPower tp)
        {
            var objLock = Comm.objLock;
            bool lockTaken = false;
            try
            {
                // Monitor.Enter with lockTaken, paired with the finally block, releases the lock
                // only if it was actually taken.
                System.Threading.Monitor.Enter(objLock, ref lockTaken);
                foreach (DataRow r in powerTb.Select("TempletID=" + tid))
                {
                    r.Delete();
                }
                if (tp.MainPower != OperatePower.None)
                {
                    string[] roles = Roles.GetAllRoles();
                    for (int i = 0; i < roles.Length; i++)
                    {
                        string role = roles[i];
                        SetDataRow(powerTb, tid, role, tp);
                    }
                    SetDataRow(powerTb, tid, "匿名用户", tp);
                }
            }
            finally { if (lockTaken) System.Threading.Monitor.Exit(objLock); }
            // Called after the lock is released, as in the other overloads.
            refreshPowers("TempletPower");
        }

        /// <summary>
        /// 保存角色所对应的模板权限
        /// </summary>
        public static void saveTempletPowers(string role, Dictionary<int, TempletPower> tps)
        {
            lock (Comm.objLock)
            {
                // Single quotes are doubled for the DataTable filter syntax, e.g. a'b becomes
                // 'a''b'.
                foreach (DataRow r in powerTb.Select("Role='" + role?.Replace("'", "''") + "'"))
                {
                    r.Delete();
                }
                foreach (KeyValuePair<int, TempletPower> kvp in tps)
                {
                    if (kvp.Value.MainPower != OperatePower.None)
                        SetDataRow(powerTb, kvp.Key, role, kvp.Value);
                }
            }
            refreshPowers("TempletPower");
        }

        public static void saveTempletPowers(string role, TempletPower tp)
        {
            var objLock = Comm.objLock;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(objLock, ref lockTaken);
                foreach (DataRow r in powerTb.Select("Role='" + role?.Replace("'", "''") + "'"))
                {
                    r.Delete();
                }
                if (tp.MainPower != OperatePower.None)
                {
                    // Applies tp to every template in Templets.Table for this role.
                    foreach (DataRow r in Templets.Table.Rows)
                    {
                        SetDataRow(powerTb, (int)r["ID"], role, tp);
                    }
                }
            }
            finally { if (lockTaken) System.Threading.Monitor.Exit(objLock); }
            refreshPowers("TempletPower");
        }

        /// <summary>
        /// Pushes powerTb changes into the global dataset, clears the power cache for the current
        /// user name and through the no-argument overload, then records the time of the change.
        /// </summary>
        private static void refreshPowers(string tableName)
        {
            Comm.UpdateGlobalDs(tableName);
            ClearPowerCache(Util.getUserName());
            ClearPowerCache();
            Time.SetLastPowerChanged();
        }
    }
}
