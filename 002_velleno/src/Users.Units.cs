/*
 * Maintains the organisational unit tree and looks up users for listing and search. Reads come
 * from the in-memory UsersTable and UnitsTable through DataTable.Select and Rows.Find. Writes go
 * to the Units table through Sys.db; after a successful write, each changing method calls
 * Comm.RefreshGlobalDs("Units"). Name searches share one scheme: an optional comma-style exclusion
 * list, an optional result cap, and a substring match. When the search key is found in
 * Comm.Pinyins, the first character and the rest of that entry are added as lower and upper bounds
 * of a string range.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Web;
using System.Web.Security;

using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Utility;
using velleno.Model;

namespace velleno
{
    public static partial class Users
    {
        /// <summary>
        /// 更改机构排序
        /// </summary>
        /// <param name="curUnit">机构ID</param>
        /// <param name="strOrder">排序：ID,ID,ID,......</param>
        public static void UpdateUnitsOrder(int curUnit, string strOrder)
        {
            // An empty or all-separator string returns at once, so no update runs and no refresh
            // happens.
            string[] sIDs = strOrder.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            if (sIDs.Length == 0) return;
            Database db = Sys.db;
            // The ParentID condition means any listed ID that is not a direct child of curUnit
            // matches no row and is silently skipped.
            DbCommand cmd = db.GetSqlStringCommand("update Units set SortNum = @SortNum where ParentID = " + curUnit + " and ID = @ID");
            {
                db.AddInParameter(cmd, "SortNum", DbType.Int32, 0);
                db.AddInParameter(cmd, "ID", DbType.Int32, 0);
            }
            // One command is reused for every ID, and only the two parameter values change per
            // round.
            DbParameter prmSortNum = cmd.Parameters[0], prmID = cmd.Parameters[1];
            for (int i = 0; i < sIDs.Length; i++)
            {
                // The SortNum is the position in the list. For example, "7,3,9" gives unit 7 the
                // value 0, unit 3 the value 1 and unit 9 the value 2. If an ID appears twice, its
                // last position wins.
                prmSortNum.Value = i;
                prmID.Value = sIDs[i];
                db.ExecuteNonQuery(cmd);
            }
            // The refresh comes once, after all rows are written, rather than once per row.
            Comm.RefreshGlobalDs("Units");
        }

        /// <summary>
        /// 返回用户所在机构的名称
        /// </summary>
        /// <param name="userName">用户名</param>
        public static string getUserUnitName(string userName)
        {
            string sUnitName = null;
            // Rows.Find looks up by the table's primary key, so this depends on UserName being
            // that key.
            var drUsr = UsersTable.Rows.Find(userName);
            int unitID;
            if (drUsr != null)
            {
                unitID = (int)drUsr["UnitID"];
                // A UnitID of zero or less is treated as having no unit, and the method goes on to
                // the fallback below.
                if (unitID > 0)
                {
                    var drUnit = UnitsTable.Rows.Find(unitID);
                    if (drUnit != null)
                        sUnitName = Util.AsText(drUnit["UnitName"]);
                }
            }
            // This covers an unknown user, no unit, a missing unit row or an empty unit name. In
            // each case the domain content is used, and a fixed word is returned when that content
            // is empty or contains the given substring.
            if (string.IsNullOrEmpty(sUnitName))
            {
                sUnitName = Sys.DomainContent();
                if (sUnitName.Contains("蓝点") || string.IsNullOrEmpty(sUnitName))
                    return "公司";
            }
            return sUnitName;
        }

        /// <summary>
        /// 返回指定机构中的用户名
        /// </summary>
        /// <param name="unitid">机构ID</param>
        public static string[] getUsers(int unitid)
        {
            // A unit with no users gives an empty array, not null.
            DataRow[] drs = UsersTable.Select("UnitID = " + unitid);
            string[] users = new string[drs.Length];
            for (int i = 0; i < drs.Length; i++)
                users[i] = (string)drs[i]["UserName"];
            return users;
        }

        /// <summary>
        /// 返回用户名
        /// </summary>
        /// <param name="count">条数</param>
        /// <param name="key">用于查询</param>
        /// <param name="inputExclude">排除已有用户</param>
        public static string[] getUserNames(int count, string key, string inputExclude)
        {
            HashSet<string> hsExcept;
            DataRow[] drs;
            string filter = null;
            string v;

            // The exclusion set stays null when nothing is excluded, and the loops below check for
            // null before using it.
            if (!string.IsNullOrEmpty(inputExclude))
            {
                string[] noUsers = inputExclude.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                hsExcept = new HashSet<string>();
                foreach (string s in noUsers)
                    hsExcept.Add(s);
            }
            else hsExcept = null;

            StringCollection result = new StringCollection();
            // With no key, names come in the table's row order.
            if (string.IsNullOrEmpty(key))
            {
                foreach (DataRow dr in UsersTable.Rows)
                {
                    string username = dr["UserName"] as string;
                    if (hsExcept != null && hsExcept.Contains(username)) continue;
                    result.Add(username);
                    // A count of zero or less means no limit. Excluded names are skipped before
                    // counting, so they never use up a slot.
                    if (count > 0 && result.Count >= count) break;
                }
            }
            else
            {
                filter = "UserName like '%" + Util.commFilter(key) + "%'";
                // The Pinyins lookup uses the raw key, before commFilter is applied. For an entry
                // "AB", the extra condition is UserName >= 'A' and UserName <= 'B'.
                if (Comm.Pinyins.TryGetValue(key, out v)) filter += " or (UserName >= '" + v.Substring(0, 1) + "' and UserName <= '" + v.Substring(1) + "')";
                drs = UsersTable.Select(filter);
                for (int i = 0; i < drs.Length; i++)
                {
                    string username = drs[i]["UserName"] as string;
                    if (hsExcept != null && hsExcept.Contains(username)) continue;
                    result.Add(username);
                    if (count > 0 && result.Count >= count) break;
                }
            }
            string[] s1 = new string[result.Count];
            result.CopyTo(s1, 0);
            return s1;
        }

        /// <summary>
        /// Returns null, not an empty array, when there are no candidate users or when count is
        /// below one. Candidates are limited to the IDs held as values of dictUsers.
        /// </summary>
        internal static string[] getUserNames(Dictionary<string, int> dictUsers, string key, string inputExclude, int count)
        {
            if (dictUsers == null || dictUsers.Count == 0 || count < 1)
                return null;

            var idlist = new List<int>(dictUsers.Values);
            // The ID list is cut down to count entries ahead of time only when no key and no
            // exclusion can later drop rows. Otherwise, cutting early could leave fewer than count
            // results.
            if (idlist.Count > count && string.IsNullOrEmpty(key) && string.IsNullOrEmpty(inputExclude))
                idlist = idlist.GetRange(0, count);

            HashSet<string> hsExclude = new HashSet<string>();
            if (!string.IsNullOrEmpty(inputExclude))
            {
                foreach (string s in inputExclude.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries))
                    hsExclude.Add(s);
            }

            string s2 = "", s3 = "";
            string key1 = "ID in (" + Util.IntsToString(idlist, ",", false) + ")";
            // When Sys.EnRealName is set, the search also covers RealName, and the shown value may
            // be the real name instead of the user name.
            bool hasPy = false, enName = Sys.EnRealName;
            string pyLast;
            if (!string.IsNullOrWhiteSpace(key))
            {
                hasPy = Comm.Pinyins.TryGetValue(key, out pyLast);
                if (hasPy) { s2 = pyLast.Substring(0, 1); s3 = pyLast.Substring(1); }
                // The key is replaced by its commFilter form here. The later IndexOf test on real
                // names uses this filtered form.
                key = Util.commFilter(key);
                if (enName)
                {
                    key1 += " and (UserName like '%" + key + "%' or RealName like '%" + key + "%'";
                    if (hasPy) key1 += " or (UserName >= '" + s2 + "' and UserName <= '" + s3 + "') or (RealName >= '" + s2 + "' and RealName <= '" + s3 + "')";
                    key1 += ")";
                }
                else
                {
                    if (hasPy)
                        key1 += " and (UserName like '%" + key + "%' or (UserName >= '" + s2 + "' and UserName <= '" + s3 + "'))";
                    else
                        key1 += " and UserName like '%" + key + "%'";
                }
            }

            List<string> result = new List<string>();
            foreach (var row in UsersTable.Select(key1))
            {
                string s = row["UserName"] as string;
                if (enName)
                {
                    string realname = row["RealName"] as string;
                    if (!string.IsNullOrEmpty(realname))
                    {
                        // The real name is shown when there is no key, when it contains the key,
                        // or when it falls inside the range. Otherwise the user name is shown.
                        // Because the exclusion test runs on the shown value, exclusions must be
                        // given in that same form.
                        if (key == null || realname.IndexOf(key) > -1) s = realname;
                        else if (hasPy && (realname.CompareTo(s2) >= 0 && realname.CompareTo(s3) <= 0))
                            s = realname;
                    }
                }
                if (!hsExclude.Contains(s))
                {
                    result.Add(s);
                    // The cap is applied before sorting, so the sort orders the first count
                    // matches found, not the alphabetically first ones overall.
                    if (result.Count >= count) break;
                }
            }
            if (enName)
                result.Sort();
            return result.ToArray();
        }

        /// <summary>
        /// 返回真实姓名
        /// </summary>
        /// <param name="count">条数</param>
        /// <param name="key">用于查询</param>
        /// <param name="onlyRealName">始终使用真是姓名</param>
        /// <param name="inputExclude">排除已有用户</param>
        public static string[] getRealNames(int count, string key, bool onlyRealName, string inputExclude)
        {
            HashSet<string> hsExclude;
            DataRow[] drs;
            string realname, filter;

            if (string.IsNullOrEmpty(inputExclude))
                hsExclude = null;
            else
            {
                string[] excludes = inputExclude.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                hsExclude = new HashSet<string>();
                foreach (string s in excludes)
                    hsExclude.Add(s);
            }

            List<string> result = new List<string>();
            if (string.IsNullOrEmpty(key))
            {
                // In this branch, users without a real name are left out entirely, and rows come
                // already ordered by RealName.
                if (onlyRealName)
                {
                    drs = UsersTable.Select("RealName is not null and RealName <> ''", "RealName");
                    for (int i = 0; i < drs.Length; i++)
                    {
                        realname = drs[i]["RealName"] as string;
                        if (hsExclude == null || !hsExclude.Contains(realname))
                        {
                            result.Add(realname);
                            if (count > 0 && result.Count >= count)
                                break;
                        }
                    }
                }
                else foreach (DataRow dr in UsersTable.Rows)
                {
                    // NoneAs is given UserName as the alternative to RealName, so rows with no
                    // real name still add an entry.
                    realname = Util.NoneAs(dr["RealName"] as string, (string)dr["UserName"]);
                    if (hsExclude == null || !hsExclude.Contains(realname))
                        result.Add(realname);
                    if (count > 0 && result.Count >= count)
                        break;
                }
            }
            else
            {
                string pinyin;
                // When the key has no Pinyins entry, pinyin stays null and the range condition is
                // not added.
                Comm.Pinyins.TryGetValue(key, out pinyin);
                key = Util.commFilter(key);
                if (onlyRealName)
                {
                    filter = "RealName like '%" + key + "%'";
                    if (!string.IsNullOrEmpty(pinyin))
                        filter += " or (RealName >= '" + pinyin.Substring(0, 1) + "' and RealName <= '" + pinyin.Substring(1) + "')";
                    drs = UsersTable.Select(filter, "RealName");
                    for (int i = 0; i < drs.Length; i++)
                    {
                        DataRow dr = drs[i];
                        realname = dr["RealName"] as string;
                        if (hsExclude == null || !hsExclude.Contains(realname))
                            result.Add(realname);
                        if (count > 0 && result.Count >= count)
                            break;
                    }
                }
                else
                {
                    // Matching covers both columns, but the value added is always the real name,
                    // or its alternative. A row found only by its user name therefore still shows
                    // its real name.
                    filter = "RealName like '%" + key + "%' or UserName like '%" + key + "%'";
                    if (!string.IsNullOrEmpty(pinyin))
                        filter += " or (RealName >= '" + pinyin.Substring(0, 1) + "' and RealName <= '" + pinyin.Substring(1) + "') or (UserName >= '" + pinyin.Substring(0, 1) + "' and UserName <= '" + pinyin.Substring(1) + "')";
                    drs = UsersTable.Select(filter, "RealName");
                    for (int i = 0; i < drs.Length; i++)
                    {
                        DataRow dr = drs[i];
                        realname = Util.NoneAs(dr["RealName"] as string, (string)dr["UserName"]);
                        if (hsExclude == null || !hsExclude.Contains(realname))
                        {
                            result.Add(realname);
                            if (count > 0 && result.Count >= count) break;
                        }
                    }
                }
            }
            // Every branch ends sorted, so the RealName order asked of Select above affects only
            // which rows come first before the cap.
            result.Sort();
            return result.ToArray();
        }

        /// <summary>
        /// 列出用户真实姓名（舍弃用户名，按照真实姓名排序）
        /// </summary>
        /// <param name="count">最大人数</param>
        /// <returns>2个值都是真实姓名（没有真实姓名的，则使用用户名）</returns>
        public static Dictionary<string, string> getUserNames(int count)
        {
            var list = new Dictionary<string, string>();
            DataRowCollection drs = UsersTable.Rows;
            // Rows are taken in table order, with no sorting. A negative count leaves the loop
            // empty and returns an empty dictionary.
            count = Math.Min(count, drs.Count);
            string s_username, s_realname;
            object s_real;
            for (int i = 0; i < count; i++)
            {
                DataRow dr = drs[i];
                s_username = (string)dr["UserName"];
                s_real = dr["RealName"];
                s_realname = Util.IsNullOrEmpty(s_real) ? s_username : (string)s_real;
                // Each key is the UserName, and each value is the real name, or the user name when
                // RealName is null or empty.
                list.Add(s_username, s_realname);
            }
            return list;
        }

        public static bool IsValidName(string name)
        {
            // A name is valid when it is not empty, is at most 200 characters long, and contains
            // none of the listed quote, comma, semicolon and similar characters.
            return !string.IsNullOrEmpty(name) && name.Length <= 200 && name.IndexOfAny("'\"<>,，;&|；、".ToCharArray()) < 0;
        }
        public static int CreateUnit(string unitName, int unitid)
        {
            Database db = Sys.db;
            if (!IsValidName(unitName))
                throw new Exception("机构名称不允许包含引号、逗号等特殊字符，且长度不大于255！");
            using (var conn = db.CreateConnection())
            {
                conn.Open();
                // The duplicate check, the insert and the ID read-back share one transaction, and
                // Commit is reached only when all three succeed.
                DbTransaction trans = conn.BeginTransaction();
                object result = null;
                DbCommand cmd = db.GetSqlStringCommand("select ID from Units where UnitName = @UnitName and ParentID = @ParentID");
                db.AddInParameter(cmd, "UnitName", DbType.String, unitName);
                db.AddInParameter(cmd, "ParentID", DbType.Int32, unitid);
                result = db.ExecuteScalar(cmd, trans);
                if (Util.NotNull(result))
                    throw new Exception("该机构下已存在名为" + unitName + "的子机构！");
                // The same command object is reused, so the UnitName and ParentID parameters carry
                // over. Deep is added as one more parameter. For example, a parent at level 1
                // gives the new unit Deep 2.
                cmd.CommandText = "insert into Units (UnitName,ParentID,Deep) values (@UnitName,@ParentID,@Deep)";
                db.AddInParameter(cmd, "Deep", DbType.Int32, getUnitLevel(unitid) + 1);
                db.ExecuteNonQuery(cmd, trans);
                // The new ID is read back by name and parent. This works because the check above
                // ensures that pair is unique under this parent.
                cmd.CommandText = "select ID from Units where UnitName = @UnitName and ParentID = @ParentID";
                result = db.ExecuteScalar(cmd, trans);
                if (!(result is int))
                    throw new Exception("添加机构失败，请重试！");
                int ret = (int)result;
                trans.Commit();
                // The refresh happens only after the commit, so a failed create leaves nothing to
                // refresh.
                Comm.RefreshGlobalDs("Units");
                return ret;
            }
        }
        public static Dictionary<int, string> getSubUnits(int unitid)
        {
            Dictionary<int, string> result = new Dictionary<int, string>();
            // Only direct children are returned, keyed by ID. A unit with no children gives an
            // empty dictionary.
            DataRow[] drs = UnitsTable.Select("ParentID = " + unitid);
            foreach (DataRow r in drs)
                result.Add((int)r["ID"], (string)r["UnitName"]);
            return result;
        }
        /// <summary>
        /// 删除机构，若该机构为空（没有子机构和用户）
        /// </summary>
        /// <param name="unitid"></param>
 ///<exception cref="当该机构非空时，抛出异常"/>
        public static void DelUnit(int unitid)
        {
            // The existence checks and the delete are one statement, so the unit is removed only
            // if it has no child units and no users in UserExInfo.
            string sql = "delete from Units where ID = " + unitid + " and not exists (select ID from Units where ParentID = " + unitid + ") and not exists (select UserName from UserExInfo where UnitID = " + unitid + ")";
            if (Sys.db.ExecuteNonQuery(CommandType.Text, sql) > 0)
            {
                Comm.RefreshGlobalDs("Units");
                return;
            }
            // This is also thrown when no unit has the given ID, because that case also deletes
            // zero rows.
            throw new Exception("该机构不为空，不能删除！");
        }
        /// <summary>
        /// 移动机构，源机构添加到目标机构下，相同的名称不允许移动
        /// </summary>
        /// <param name="srcUnitId">源机构ID</param>
        /// <param name="tarUnitId">目标机构ID</param>
 ///<exception cref="当目标机构下机构与移动机构相同时，抛出异常"/>
        public static void MoveUnit(int srcUnitId, int tarUnitId)
        {
            // Under itself or under one of its own descendants the unit would make a cycle and
            // drop out of the tree.
            if (InUnit(tarUnitId, srcUnitId))
                throw new Exception("不能将机构移动到其自身或其下级机构中！");
            // The new depth is one more than the target's level, e.g. a target at level 2 gives
            // the moved unit Deep 3; its descendants move by the same number of levels.
            int deep = getUnitLevel(tarUnitId) + 1, shift = deep - getUnitLevel(srcUnitId);
            // The move and the same-name check run as one statement, so nothing can slip in
            // between them: the update matches zero rows when the target already has a child with
            // the source's name, and also when the source ID does not exist.
            string sql = "update Units set ParentID = " + tarUnitId + ", Deep = " + deep + " where ID = " + srcUnitId + " and not exists (select ID from Units where ParentID = " + tarUnitId + " and UnitName in (select UnitName from Units where ID = " + srcUnitId + "))";
            // Only after the unit itself has moved are its descendants' depths adjusted. For
            // example, a source at level 4 moved under a target at level 1 gets Deep 2, so shift
            // is -2 and every descendant's Deep drops by 2.
            if (Sys.db.ExecuteNonQuery(CommandType.Text, sql) > 0)
            {
                // The descendant IDs are collected after the parent change, and the depth update
                // is skipped when the moved unit has no descendants.
                List<int> subs = getUnderlingUnits(srcUnitId);
                if (subs.Count > 0)
                    Sys.db.ExecuteNonQuery(CommandType.Text, "update Units set Deep = Deep + " + shift + " where ID in (" + string.Join(",", subs) + ")");
                // The refresh runs once, after both the unit and its subtree have been updated.
                Comm.RefreshGlobalDs("Units");
                return;
            }
            throw new Exception("目标机构中存在与源机构同名的机构，操作无法完成！");
        }
    }
}
