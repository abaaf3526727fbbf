/*
 * Keeps user and unit records consistent between the database and the in-memory UsersTable and
 * UnitsTable, and answers lookups from those in-memory tables. Writes go to the database first.
 * The cached rows are then patched under Comm.objLock, and Comm.RefreshGlobalDs tells the rest of
 * the application to reload. Password changes go straight to the membership provider's tables with
 * a salted hash, then sign the user out and clear their cached rights. Helper methods escape
 * values so user text can go into DataTable.Select filter expressions, and per-user log files are
 * written under a shared write lock.
 */
using System;
using System.IO;
using System.Web;
using System.Web.Security;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Collections.Generic;
using System.Collections.Specialized;
using Microsoft.Practices.EnterpriseLibrary.Data;

using velleno.Utility;
using velleno.Model;

namespace velleno
{
    public static partial class Users
    {
        #region 数据修改

        /// <summary>
        /// Updates the database row, then the matching cached row, so lookups see the new unit
        /// without waiting for a reload; a user missing from the cache only gets the database
        /// change.
        /// </summary>
        public static void MoveUser(string userName, int tarUnitId)
        {
            Database db = Sys.db;
            // The unit id is an int and is concatenated directly into the SQL, while the user name
            // goes in as a parameter.
            using (DbCommand dbc = db.GetSqlStringCommand(string.Concat(@"update UserExInfo set UnitID = ", tarUnitId.ToString(), " where UserName = @UserName")))
            {
                db.AddInParameter(dbc, "UserName", DbType.String, userName);
                db.ExecuteNonQuery(dbc);
            }

            DataRow r = UsersTable.Rows.Find(userName);
            bool locked = false;
            try
            {
                // The overload that takes a ref flag sets locked only once the lock is held, so
                // the finally block releases only a lock that was actually taken.
                System.Threading.Monitor.Enter(Comm.objLock, ref locked);
                if (r != null)
                {
                    r["UnitID"] = tarUnitId;
                }
                UsersTable.AcceptChanges();
            }
            finally
            {
                if (locked) System.Threading.Monitor.Exit(Comm.objLock);
            }

            Comm.RefreshGlobalDs("Users");//个人数据修改没有大的动作，不至于清空再重建数据，只需要业务办理人刷新就可以
        }

        public static void MoveUsers(string[] userNames, int tarUnitId)
        {
            Database db = Sys.db;
            // Each name gets its own parameter (@UserName0, @UserName1, …), so the IN list is
            // fully parameterized; a null array is treated as empty.
            string[] names = userNames ?? new string[0];
            string[] paramNames = new string[names.Length];
            for (int i = 0; i < names.Length; i++)
            {
                paramNames[i] = "@UserName" + i.ToString();
            }
            // With no names the list becomes ('') so the SQL stays valid.
            string inList = names.Length > 0 ? string.Join(",", paramNames) : "''";
            using (DbCommand dbc = db.GetSqlStringCommand("update UserExInfo set UnitID = " + tarUnitId.ToString() + " where UserName in (" + inList + ")"))
            {
                for (int i = 0; i < names.Length; i++)
                {
                    db.AddInParameter(dbc, "UserName" + i.ToString(), DbType.String, names[i]);
                }
                db.ExecuteNonQuery(dbc);
            }
            // Unlike MoveUser, the cached rows are not patched here; the change reaches the cache
            // only through this refresh.
            Comm.RefreshGlobalDs("Users");//个人数据修改没有大的动作，不至于清空再重建数据，只需要业务办理人刷新就可以
        }
        #endregion

        #region 密码
        /// <summary>
        /// Returns false for a null user, otherwise true only if the UPDATE touched a row. The
        /// existing salt is reused, so only the hash changes.
        /// </summary>
        public static bool SetPassword(MembershipUser u, string newPassword)
        {
            if (u == null) return false;

            // Picks the membership provider's connection from Sys.IsAccess rather than using
            // Sys.db.
            string DBKey = Sys.IsAccess ? "AccessProviderDB" : "SqlProviderDB";
            Database db = new DatabaseProviderFactory().Create(DBKey);
            object key = u.ProviderUserKey;
            DbCommand saltCmd = db.GetSqlStringCommand("select PasswordSalt from aspnet_Membership WHERE UserId = @UserId");
            db.AddInParameter(saltCmd, "UserId", DbType.String, key.ToString());
            string salt = db.ExecuteScalar(saltCmd) as string;
            // The salt must be the Base64 text stored by the provider, because EncodePassword
            // decodes it before hashing.
            string encodedPassword = EncodePassword(newPassword, salt, Membership.HashAlgorithmType);

            DbCommand dbc = db.GetSqlStringCommand("UPDATE aspnet_Membership SET [Password] = @NewPassword, PasswordFormat = @PasswordFormat, PasswordSalt = @PasswordSalt, " +
                    "LastPasswordChangedDate = @CurrentTimeUtc WHERE @UserId = UserId");
            db.AddInParameter(dbc, "NewPassword", DbType.String, encodedPassword);
            // GetHashCode on an enum returns its underlying value, so this stores the numeric code
            // of the Hashed format.
            db.AddInParameter(dbc, "PasswordFormat", DbType.Int32, MembershipPasswordFormat.Hashed.GetHashCode());
            db.AddInParameter(dbc, "PasswordSalt", DbType.String, salt);
            // On Access the current local time is stored, elsewhere UTC; either way it is passed
            // as text in the Time.Default format.
            DateTime dt = Sys.IsAccess ? Time.LocalTime : DateTime.UtcNow;
            db.AddInParameter(dbc, "CurrentTimeUtc", DbType.DateTime, dt.ToString(Time.Default));
            db.AddInParameter(dbc, "UserId", DbType.String, key.ToString());
            return (db.ExecuteNonQuery(dbc) > 0);
        }

        /// <summary>
        /// 返回新密码
        /// </summary>
        public static string ResetPassword(MembershipUser user, string answer)
        {
            string password = null;
            // When resets require a question and answer, the provider's own ResetPassword checks
            // the answer first, and any failure there surfaces as one generic "invalid answer"
            // exception.
            if (EnsureResetPassword())
            {
                try
                {
                    user.ResetPassword(answer);
                }
                catch
                {
                    throw new Exception("无效的密码答案！");
                }
            }

            byte[] buff = new byte[4];
            // Four random bytes are read as an unsigned int and reduced modulo 899796, so the
            // password lies in 100102..999897; for example a value of 5 gives 100107.
            new System.Security.Cryptography.RNGCryptoServiceProvider().GetBytes(buff);
            int t = 100102 + (int)(BitConverter.ToUInt32(buff, 0) % 899796u);
            password = t.ToString();
            // The provider-generated password, if any, is overwritten here by the numeric one,
            // which is the one returned to the caller.
            if (!SetPassword(user, password))
            {
                throw new Exception("重置密码失败！");
            }
            // Sign-out and cache eviction run only after the new password is stored, so a failed
            // store leaves the user's session untouched.
            Logout(user, password);
            KickOffIndentityCache(user);
            return password;
        }

        /// <summary>
        /// The provider checks the password answer before a reset.
        /// </summary>
        static bool EnsureResetPassword()
        {
            return Membership.EnablePasswordReset && Membership.RequiresQuestionAndAnswer;
        }

        /// <summary>
        /// Ends the user's sign-in on this request when it is that user, and logs the reset.
        /// </summary>
        static void Logout(MembershipUser user, string newPassword)
        {
            HttpContext context = HttpContext.Current;
            if (context != null && context.User != null && string.Equals(context.User.Identity.Name, user.UserName, StringComparison.OrdinalIgnoreCase))
                FormsAuthentication.SignOut();
            OperaLog(user.UserName, "密码已重置");
        }

        /// <summary>
        /// Drops the user's cached rights and marks a new sign-in time, so that the sessions signed
        /// in before it are signed out where repeated sign-in is not allowed.
        /// </summary>
        static void KickOffIndentityCache(MembershipUser user)
        {
            // The key "u_" plus the user name holds the latest sign-in time against which older
            // sessions are judged.
            HttpRuntime.Cache["u_" + user.UserName] = DateTime.Now;
            Power.ClearPowerCache(user.UserName);
        }

        static string GenerateSalt()
        {
            byte[] buff = new byte[16];
            new System.Security.Cryptography.RNGCryptoServiceProvider().GetBytes(buff);
            return Convert.ToBase64String(buff);
        }

        static string EncodePassword(string pass, string salt, string hashAlgorithm)
        {
            // The bytes hashed are the Base64-decoded salt followed by the UTF-16 bytes of the
            // password; the digest comes back as Base64.
            byte[] bIn = Encoding.Unicode.GetBytes(pass);
            byte[] bSalt = Convert.FromBase64String(salt);
            byte[] dst = new byte[bSalt.Length + bIn.Length];
            System.Buffer.BlockCopy(bSalt, 0, dst, 0, bSalt.Length);
            System.Buffer.BlockCopy(bIn, 0, dst, bSalt.Length, bIn.Length);
            // HashAlgorithm.Create resolves the algorithm by name, for example the value of
            // Membership.HashAlgorithmType.
            return Convert.ToBase64String(System.Security.Cryptography.HashAlgorithm.Create(hashAlgorithm).ComputeHash(dst));
        }
        #endregion

        #region 获取用户信息
        internal static List<int> getUnitIds(ICollection<string> unitNames)
        {
            List<int> ids = new List<int>();
            // Quotes are doubled so that each name can sit inside '…' in the filter; names that
            // match no unit are simply absent from the result.
            List<string> names = unitNames == null ? null : unitNames.Select(n => FilterLiteral(n)).ToList();
            // Builds a filter of the form UnitName in ('A','B') by joining the names with ','
            // between the quotes.
            DataRow[] rs = UnitsTable.Select(string.Concat("UnitName in ('", Util.ListToString(names, "','"), "')"));
            foreach (DataRow r in rs)
            {
                ids.Add((int)r["ID"]);
            }
            return ids;
        }

        public static int getUserCount()
        {
            return UsersTable.Rows.Count;
        }

        public static bool ExistUser(string userName)
        {
            return !string.IsNullOrEmpty(userName) && UsersTable.Rows.Find(userName)!=null;
        }

        public static string getUnitName(int uid)
        {
            // An id of zero or below stands for the root and returns getRootName(); a positive id
            // that is not found returns an empty string.
            if (uid > 0)
            {
                DataRow r = UnitsTable.Rows.Find(uid);
                if (r != null)
                {
                    return (string)r["UnitName"];
                }
                return "";
            }
            return getRootName();
        }

        public static string getUnitId(string unitName)
        {
            // Only names ending in ")" are handled; any other name returns null. A trailing
            // "(digits)" with ASCII or full-width brackets yields the digits directly, so
            // "Sales(12)" gives "12".
            if (unitName.EndsWith(")"))
            {
                Match m = new Regex(@"[\(（](?<unitid>\d+)[\)）]$").Match(unitName);
                if (m.Success) return m.Groups["unitid"].Value;
                // Otherwise the whole text is matched as an exact unit name; an id is returned
                // only when exactly one unit matches, and "0" when none or several do.
                DataRow[] rs = UnitsTable.Select("UnitName = '" + FilterLiteral(unitName) + "'");
                if (rs.Length == 1) return rs[0]["ID"].ToString();
                return "0";
            }
            return null;
        }

        public static UserInfo getUserInfo(string userName, bool supportRealName)
        {
            DataRow r = null;
            // With real-name support the text may match either the login name or the real name,
            // and the first matching row wins; without it only the table's primary key is
            // searched.
            if (supportRealName && !string.IsNullOrEmpty(userName))
            {
                string literal = FilterLiteral(userName);
                DataRow[] drs = UsersTable.Select("UserName = '" + literal + "' or RealName = '" + literal + "'");
                if (drs.Length > 0) r = drs[0];
            }
            else
            {
                r = UsersTable.Rows.Find(userName);
            }
            if (r != null)
            {
                // The display name falls back to the given text when the row has no real name.
                string name = Util.ToNotNull(r["RealName"] as string, userName);
                UserInfo u = new UserInfo((int)r["ID"], (int)r["UnitID"], r["UserName"] as string, name);
                u.IsRector = Util.ToNotNull(r["IsRector"], false);
                // A rector gets RectedUnits and anyone else gets ManagedUnits, each parsed from a
                // '|'-separated list; the other list is left unset.
                if (u.IsRector)
                {
                    u.RectedUnits = Util.getInts(r["RectedUnits"], '|');
                }
                else
                {
                    u.ManagedUnits = Util.getInts(r["ManagedUnits"], '|');
                }
                return u;
            }
            // An unknown user still returns an object, with ids of -1, so callers can test the id
            // instead of checking for null.
            return new UserInfo(-1, -1, userName, userName);
        }

        public static int getUserID(string name, bool supportRealName)
        {
            if(supportRealName)
            {
                string literal = FilterLiteral(name);
                DataRow[] drs = UsersTable.Select("UserName = '" + literal + "' or RealName = '" + literal + "'");
                if (drs.Length > 0) return (int)drs[0]["ID"];
                return -1;
            }
            if (!string.IsNullOrEmpty(name))
            {
                DataRow r = UsersTable.Rows.Find(name);
                if (r != null) return (int)r["ID"];
            }
            return -1;
        }

        /// <summary>
        /// 获取全部的负责人。时间复杂度为O(个数)
        /// </summary>
        public static Dictionary<string, int> getRectors(int unitid)
        {
            Dictionary<string, int> results = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            // Matches users flagged IsRector in the unit itself, plus users whose RectedUnits
            // contains "|id|"; this relies on the stored list starting and ending with '|', so
            // unit 4 matches "|4|9|" but not "|14|".
            DataRow[] rows = UsersTable.Select("(UnitID = " + unitid.ToString() + " and IsRector = true) or RectedUnits like '%|" + unitid.ToString() + "|%'");
            foreach (DataRow r in rows)
            {
                results.Add((string)r["UserName"], (int)r["ID"]);
            }
            return results;
        }

        /// <summary>
        /// 找到父级的Unit，不等于用户的负责机构
        /// </summary>
        public static int getParentUnit(int unitid)
        {
            DataRow r = UnitsTable.Rows.Find(unitid);
            if (r != null)
            {
                return (int)r["ParentID"];
            }
            return -1;
        }

        public static bool InUnit(Identity identity, int target)
        {
            return InUnit(identity.UnitID, target);
        }

        /// <summary>
        /// 判断源机构是否位于目标机构的下一级。如果两级目标一致，返回true
        /// </summary>
        public static bool InUnit(int unitid, int target)
        {
            // Walks up the ParentID chain. For example, with unit 7 under 3 under 0 and a target
            // of 3, the first step reaches 3 and returns true; reaching a parent of 0 or below, or
            // a missing unit, returns false.
            if (unitid == target) return true;
            DataRowCollection units = UnitsTable.Rows;
            while (true)
            {
                DataRow p = units.Find(unitid);
                if (p == null) return false;
                unitid = (int)p["ParentID"];
                if (unitid == target) return true;
                if (unitid <= 0) return false;
            }
        }

        /// <summary>
        /// 得到所有的直接下属和间接下属
        /// </summary>
        public static List<int> getUnderlingUnits(int unitid)
        {
            List<int> results = new List<int>();
            // Depth-first: each direct child is followed by all of its descendants before the next
            // child.
            foreach (KeyValuePair<int, string> item in getSubUnits(unitid))
            {
                results.Add(item.Key);
                List<int> sub = getUnderlingUnits(item.Key);
                results.AddRange(sub);
            }
            return results;
        }

        

        /// <summary>
        /// 重命名机构
        /// </summary>
        public static void RenameUnit(int unitid, string newName)
        {
            // These characters are rejected outright, which keeps unit names usable inside quoted
            // filter expressions and comma-separated lists.
            if (newName.IndexOfAny(new char[] { '\'', '"', '<', '>', ',', '&' }) > -1)
            {
                throw new Exception("机构名称不允许包含引号、逗号等特殊字符！");
            }

            // A name is a duplicate only among siblings sharing the same parent; the same name
            // under another parent is allowed.
            if (UnitsTable.Select("ParentID = " + getParentUnit(unitid).ToString() + " and UnitName = '" + FilterLiteral(newName) + "'").Length > 0)
            {
                throw new Exception("操作失败：相同位置存在同名的机构！");
            }

            Database db = Sys.db;
            string sql = "update Units set UnitName = @UnitName where ID = " + unitid.ToString();
            int affected;
            using (DbCommand dbc = db.GetSqlStringCommand(sql))
            {
                db.AddInParameter(dbc, "UnitName", DbType.String, newName);
                affected = db.ExecuteNonQuery(dbc);
            }
            // The cache is patched only when the database row was updated; zero affected rows
            // means the id is unknown and raises an error.
            if (affected > 0)
            {
                bool locked = false;
                try
                {
                    System.Threading.Monitor.Enter(Comm.objLock, ref locked);
                    DataRow r = UnitsTable.Rows.Find(unitid);
                    if (r != null)
                    {
                        r["UnitName"] = newName;
                    }
                    UnitsTable.AcceptChanges();
                }
                finally
                {
                    if (locked) System.Threading.Monitor.Exit(Comm.objLock);
                }
                Comm.RefreshGlobalDs("Units");//机构数据不轻易修改
            }
            else
            {
                throw new Exception("操作失败！");
            }
        }
        #endregion     
        #region 获取用户
        /// <summary>
        /// 过滤用户集中有真实姓名的用户
        /// </summary>
        public static string[] FilterRealName(string[] users, string key)
        {
            StringCollection sc;
            DataRow[] realRows;
            if (users != null)
            {
                // The key is matched as a substring of the real name, with wildcard characters
                // escaped; when a user list is given, only matches in that list (ignoring case)
                // are returned.
                realRows = UsersTable.Select("RealName like '%" + LikeLiteral(key) + "%'");
                sc = new StringCollection();
                for (int j = 0; j < realRows.Length; j++)
                {
                    string un = (string)realRows[j]["UserName"];
                    if (Enumerable.Contains(users, un, StringComparer.OrdinalIgnoreCase))
                    {
                        sc.Add(un);
                    }
                }
                return Util.StringCollToArray(sc);
            }
            else
            {
                realRows = UsersTable.Select("RealName like '%" + LikeLiteral(key) + "%'");
                string[] real = new string[realRows.Length];
                for (int j = 0; j < realRows.Length; j++)
                {
                    real[j] = (string)realRows[j]["UserName"];
                }
                return real;
            }
        }
        #endregion

        private static string FilterLiteral(string value)
        {
            // Doubles single quotes so the value can sit inside '…' in a DataTable filter; null
            // stays null.
            return value == null ? null : value.Replace("'", "''");
        }

        private static string LikeLiteral(string value)
        {
            if (value == null) return null;
            StringBuilder sb = new StringBuilder(value.Length);
            foreach (char c in value)
            {
                // Wildcard and bracket characters are wrapped in brackets so LIKE treats them
                // literally, for example "50%" becomes "50[%]"; quotes are doubled as in
                // FilterLiteral.
                if (c == '*' || c == '%' || c == '[' || c == ']')
                {
                    sb.Append('[').Append(c).Append(']');
                }
                else if (c == '\'')
                {
                    sb.Append("''");
                }
                else
                {
                    sb.Append(c);
                }
            }
            return sb.ToString();
        }

        #region 当前用户
        /// <summary>
        /// 获取当前用户。
        /// </summary>
        public static UserInfo getCurrentUser()
        {
            string haveUser = Util.getUserName();
            // Anonymous callers get a placeholder user with ids of -1 and the name "匿名", instead
            // of a lookup.
            if (IsAnonymous(haveUser))
            {
                return new UserInfo(-1, -1, "匿名", "匿名");
            }
            return getUserInfo(haveUser, false);
        }
        #endregion
        #region 日志
        /// <summary>
        /// 系统错误日志
        /// </summary>
        public static void SystemLog(string log)
        {
            // Each user writes to their own file under Logs named after their user name.
            string path = Sys.AppPath + "Logs\\" + Sys.Identity.UserName + ".txt";
            FileInfo fi = new FileInfo(path);
            if (fi.Exists)
            {
                // A file over 500 KB (512000 bytes) is moved to the _old.txt name only if it was
                // created more than a year ago, which replaces any earlier old file; a large but
                // recent file keeps growing.
                if (fi.Length > 1024 * 500)
                {
                    if (fi.CreationTime < DateTime.Now.AddYears(-1))
                    {
                        string oldPath = path.Replace(".txt", "_old.txt");
                        File.Delete(oldPath);
                        fi.MoveTo(oldPath);
                    }
                }
            }

            log = DateTime.Now.ToString("yy/MM/dd HH:mm ") + log + "\r\n";
            try
            {
                // The write lock serializes appends from concurrent requests to the same log
                // files.
                rwlSync.EnterWriteLock();
                File.AppendAllText(path, log, Encoding.GetEncoding("utf-8"));
            }
            catch //系统日志记录失败，会引起递归死循环，这里要避免。最容易发生的情况是文件正在被QC等日志查看工具打开。
            {
            }
            finally
            {
                rwlSync.ExitWriteLock();
            }
        }

        /// <summary>
        /// 任何一个用户操作、登录登出都记之。记录在用户专属文件里。越复杂的网站越是需要日志，没有日志没法找原因。
        /// 一个机构失去某个人，并不意味着就找不到这个人的日志了。
        /// </summary>
        public static void OperaLog(string log)
        {
            // Logs only when the operation log is switched on, and does nothing otherwise.
            if (Sys.EnOperaLog)
            {
                // Logs under the current request's user name through the two-argument overload.
                string user = Util.getUserName();
                OperaLog(user, log);
            }
        }
        #endregion
    }
}
