/*
 * Static lookup helpers for users, units and roles that mostly read the in-memory UsersTable,
 * UnitsTable and Comm.GlobalDs tables, and query the database only for contact data. getUserName
 * and getUserID turn a user name or real name into an account, and MakeNamesInSql builds a SQL IN
 * list from those results. Display names depend on Sys.EnRealName. The unit hierarchy is walked
 * through the Deep and ParentID columns: getUnitLevel gives a unit's depth, getLevelName maps that
 * depth onto Sys.WorkFlow.UnitLevels, and getDirectLevelUnits finds the units at a target depth
 * above or below an identity's unit. OperaLog appends one line per call to a per-user text file
 * and rotates the file when it is large and old.
 */
using System;
using System.Xml.XPath;
using System.Web.Security;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using System.Collections;
using System.Collections.Generic;
using Microsoft.Practices.EnterpriseLibrary.Data;
namespace velleno
{
	public static partial class Users
	{
		#region 外部安装接口

		/// <summary>
		/// 记录用户操作日志
		/// </summary>
		public static void OperaLog(string userName, string log)
		{
			// B is 512,000 bytes; the file is rotated only when it is both larger than this and
			// was created more than a year ago.
			const int B = 512 * 1000; // 超过500KB且创建已满一年则替换旧文件
			string path = Sys.AppPath + "Logs\\" + Util.NoneAs(userName, "匿名") + ".txt";
			var info = new FileInfo(path);
			if (info.Exists && info.Length > B && info.CreationTime < DateTime.Now.AddYears(-1))
			{
				// Any earlier _old file is deleted before the move, so only one archived
				// generation is kept. These rotation steps sit outside the try below.
				string old = path.Replace(".txt", "_old.txt");
				System.IO.File.Delete(old);
				info.MoveTo(old);
			}
			// Each line is a two-digit-year timestamp, then Sys.Identity cast to string, then the
			// message, ending in CRLF.
			log = DateTime.Now.ToString("yy/MM/dd HH:mm ") + (string)Sys.Identity + " " + log + "\r\n";
			// Errors from the append are swallowed, so a failed write loses the line without
			// telling the caller.
			try { System.IO.File.AppendAllText(path, log, System.Text.Encoding.GetEncoding("UTF-8")); }
			catch { }
		}

		/// <summary>
		/// 按条件取指定数量的单位（深度优先排列）
		/// </summary>
		/// <param name="count">需要获取的条数，小于等于0则表示无数量限制</param>
		/// <param name="prefixText">关键字，为null则正常取</param>
		/// <param name="withId">单位名后是否带上单位ID</param>
		/// <param name="inputExclude">逗号分隔的要过滤掉不取的条目</param>
		public static string[] getUnitNames(int count, string prefixText, bool withId, string inputExclude)
		{
			// set stays null when nothing is excluded, so the loops below can skip the lookup.
			HashSet<string> set = null;
			if (!string.IsNullOrEmpty(inputExclude))
			{
				string[] ex = inputExclude.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
				set = new HashSet<string>();
				for (int i = 0; i < ex.Length; i++)
				{
					string s = ex[i];
					set.Add(s);
				}
			}
			string prefix = getRootName();
			// v decides whether the root name is listed: either no keyword was given, or the root
			// name contains the keyword ignoring case.
			bool v = string.IsNullOrEmpty(prefixText) || prefix.IndexOf(prefixText, StringComparison.OrdinalIgnoreCase) > -1;
			// A null keyword gives like '%%', which matches every unit name. Quotes are doubled to
			// keep the filter valid.
			string filter = "UnitName like '%" + (prefixText ?? "").Replace("'", "''") + "%'";
			if (!string.IsNullOrEmpty(prefixText))
			{
				// The Pinyins value gives a range: its first character is the lower bound and the
				// rest is the upper bound. For example, "ac" would match names from 'a' to 'c'.
				if (Comm.Pinyins.TryGetValue(prefixText, out string py))
					filter += " or (UnitName >= '" + py.Substring(0, 1) + "' and UnitName <= '" + py.Substring(1) + "')";
			}
			// Rows come back ordered by Deep, then SortNum, then ID, so shallower units are listed
			// before deeper ones.
			DataRow[] rows = UnitsTable.Select(filter, "Deep,SortNum,ID");
			HashSet<string> units = new HashSet<string>();
			if (withId)
			{
				// The root is added as "name(0)" and is never checked against the exclusions. In
				// this branch the exclusions must use the "Name(ID)" form, e.g. "Sales(12)".
				if (v) units.Add(prefix + "(0)"); // 确保公司名排在最前面
				for (int i = 0; i < rows.Length; i++)
				{
					string b = (string)rows[i]["UnitName"] + "(" + ((int)rows[i]["ID"]).ToString() + ")";
					if (set == null || !set.Contains(b))
					{
						units.Add(b);
						// The root entry counts toward the limit: with count 3 and v true, the
						// root plus two units are returned. A duplicate name does not grow the
						// count.
						if (count > 0 && units.Count >= count) break;
					}
				}
			}
			else
			{
				if (v) units.Add(prefix);
				for (int i = 0; i < rows.Length; i++)
				{
					string b = (string)rows[i]["UnitName"];
					// Without IDs, exclusions are compared against plain unit names. Units with
					// the same name collapse into one entry in the set.
					if (set != null && set.Contains(b)) continue;
					units.Add(b);
					if (count > 0 && units.Count >= count) break;
				}
			}
			return units.ToArray();
		}

		/// <summary>取指定数量的角色名</summary>
		/// <param name="count">需要获取的条数，小于等于0则表示无数量限制</param>
		/// <param name="inputExclude">逗号分隔的要过滤掉不取的条目</param>
		public static string[] getRoleNames(int count, string prefixText, string inputExclude)
		{
			// Starts from every Membership role and adds the anonymous pseudo-role unless
			// anonymous access is denied.
			var roles = new List<string>(Roles.GetAllRoles());
			if (!Sys.DenyAnonymous) roles.Add("匿名用户");
			if (!string.IsNullOrEmpty(prefixText))
			{
				// 匹配关键字或者拼音
				if (Comm.Pinyins.TryGetValue(prefixText, out string py))
				{
					string start = py.Substring(0, 1);
					string end = py.Substring(1);
					// A role is kept if it contains the keyword, or if it falls between the pinyin
					// bounds by culture-sensitive comparison.
					roles.RemoveAll(r => r.IndexOf(prefixText, StringComparison.OrdinalIgnoreCase) < 0
						&& (string.Compare(r, start) < 0 || string.Compare(r, end) > 0));
				}
				else roles.RemoveAll(r => r.IndexOf(prefixText, StringComparison.OrdinalIgnoreCase) < 0);
			}
			if (!string.IsNullOrEmpty(inputExclude))
			{
				string[] ex = inputExclude.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
				// List.Remove drops only the first exact, case-sensitive match for each excluded
				// name.
				for (int i = 0; i < ex.Length; i++) roles.Remove(ex[i]);
			}
			// The limit is applied after filtering and keeps the leading roles in their current
			// order.
			if (count > 0 && roles.Count > count) roles.RemoveRange(count, roles.Count - count);
			return roles.ToArray();
		}

		/// <summary>
		/// Returns the real name only when real names are enabled and the real name is non-empty;
		/// otherwise it returns the user name.
		/// </summary>
		public static string getDisplayName(velleno.Model.Identity identity)
		{
			if (Sys.EnRealName)
			{
				if (!string.IsNullOrEmpty(identity.RealName)) return identity.RealName;
				return identity.UserName;
			}
			return identity.UserName;
		}

		public static string getDisplayName(velleno.Model.UserInfo user)
		{
			if (Sys.EnRealName)
			{
				if (!string.IsNullOrEmpty(user.RealName)) return user.RealName;
				return user.UserName;
			}
			return user.UserName;
		}

		/// <summary>
		/// Anonymous names map to a fixed label; otherwise the user's row is found by primary key
		/// in UsersTable.
		/// </summary>
		public static string getDisplayName(string userName)
		{
			if (IsAnonymous(userName)) return "匿名";
			if (Sys.EnRealName)
			{
				DataRow row = UsersTable.Rows.Find(userName);
				if (row != null)
				{
					string realName = Util.AsText(row["RealName"]);
					if (!string.IsNullOrEmpty(realName)) return realName;
				}
				else // 查找当前自己的数据
				{
					// A user missing from UsersTable may be the current identity, so its real name
					// is used when the names match ignoring case.
					if (userName.Equals(Sys.Identity.UserName, StringComparison.OrdinalIgnoreCase))
						return Sys.Identity.RealName;
				}
			}
			return userName;
		}

		/// <summary>
		/// 根据用户名或用户的真实姓名获取系统用户名，匹配大小写，优先返回用户名。
		/// 含单引号的名称视为无效，返回值可以直接拼到SQL里使用
		/// </summary>
		public static string getUserName(string name)
		{
			// Rejecting quotes is what lets callers splice the result straight into SQL.
			if (name.Contains("'")) throw new Exception("无效的用户名！");
			DataRow[] urow = UsersTable.Select("UserName = '" + name + "' or RealName = '" + name + "'");
			// An empty name may hit rows with empty columns, so it is rejected here and falls
			// through to the identity check.
			if (urow.Length > 0 && !string.IsNullOrEmpty(name)) return urow[0]["UserName"] as string;
			// Covers the current identity when it has no row in UsersTable.
			if (Is(name, Sys.Identity)) return Sys.Identity.UserName;
			return null;
		}

		/// <summary>
		/// 输入的是真实姓名/系统用户名的列表，返回逗号','分隔的SQL数组（用于IN关键字），如'张三','李四','王五'
		/// </summary>
		public static string MakeNamesInSql(string[] users)
		{
			// Builds text like 'zs','ls',' and then trims the trailing separator. An unresolved
			// name returns null, which concatenates as an empty literal ''.
			string text = "'";
			if (users != null && users.Length != 0)
			{
				for (int i = 0; i < users.Length; i++)
				{
					string name = users[i];
					text = text + getUserName(name) + "','";
				}
				return Util.TrimEnd(text, ",'");
			}
			// A null or empty array yields a single empty literal, so an IN clause built from it
			// stays valid.
			return "''";
		}

		#endregion

		#region 内部方法

		/// <summary>返回-1表示无效（不存在的）用户名</summary>
		internal static int getUserID(string name)
		{
			// Returns -1 for an empty name or when no row matches by user name or real name.
			if (!string.IsNullOrEmpty(name))
			{
				// Unlike getUserName, quotes in the name are allowed here; they are doubled for the filter.
				string q = name.Replace("'", "''");
				DataRow[] rows = UsersTable.Select("UserName = '" + q + "' or RealName = '" + q + "'");
				if (rows.Length > 0) return (int)rows[0]["ID"];
			}
			return -1;
		}

		/// <summary>获取指定单位机构ID的层级号</summary>
		public static int getUnitLevel(int unitid)
		{
			// Any ID below 1 is treated as the root at level 0. An unknown positive ID falls back
			// to level 1, and the loop returns on its first pass.
			if (unitid < 1) return 0;
			DataRow row = UnitsTable.Rows.Find(unitid);
			while (row != null)
			{
				return (int)row["Deep"];
			}
			return 1; // 默认
		}

		/// <summary>根据机构ID获取该机构所属的业务层级，基于0起算，null表示无差别</summary>
		public static string getLevelName(int unitid)
		{
			var list = Sys.WorkFlow.UnitLevels;
			if (list == null || list.Count == 0) return null;
			int level = getUnitLevel(unitid);
			// The depth is used as an index, e.g. with three configured levels depth 2 maps to
			// list[2] and depth 3 gives null.
			if (list.Count > level) return list[level];
			return null;
		}

		/// <summary>
		/// 获取能直接关联的某一级别的机构，包括向上和向下关联
		/// </summary>
		public static List<int> getDirectLevelUnits(Model.Identity uid, int level)
		{
			// Level 0 means the root, which is returned as ID 0.
			if (level == 0) return new List<int>() { 0 };

			List<int> units = new List<int>();
			DataRow row = null;
			// An identity with no unit is treated as sitting at depth 0.
			int r, t, unitid = uid.UnitID;
			if (unitid > 0)
			{
				row = UnitsTable.Rows.Find(unitid);
				if (row == null) return units;
				r = (int)row["Deep"];
			}
			else r = 0;
			if (level < r)
			{
				// 向上查找
				int p = (int)row["ParentID"];
				DataRowCollection coll = UnitsTable.Rows;
				if (p > 0)
				{
					// Walks up the parents until it reaches an ancestor at depth ≤ level, or one
					// with no parent. From Deep 3 toward level 1, the Deep 2 parent is passed over
					// and the Deep 1 grandparent is added.
					while (true)
					{
						row = coll.Find(p);
						if (row == null) return units;
						t = (int)row["Deep"];
						p = (int)row["ParentID"];
						if (level >= t || p <= 0) break;
					}
				}
				// If the starting unit has no parent, the unit itself is added.
				units.Add((int)row["ID"]);
			}
			else if (level == r) units.Add(unitid);
			else
			{
				// 向下查找
				var coll = uid.IsRector ? new List<int>() { unitid } : uid.ManagedUnits;
				if (coll != null && coll.Count > 0)
				{
					// Every unit at the target depth is added at most once, as soon as InUnit
					// returns true for any base unit.
					DataRow[] rows = UnitsTable.Select("Deep=" + level);
					for (int i = 0; i < rows.Length; i++)
					{
						int x = (int)rows[i]["ID"];
						foreach (int id in coll)
						{
							if (InUnit(x, id))
							{
								units.Add(x);
								break;
							}
						}
					}
				}
			}
			return units;
		}

		/// <summary>获取根单位机构名</summary>
		public static string getRootName()
		{
			string name = Sys.CompanyName;
			// Falls back to the generic "公司" when the configured name is empty or equals one
			// specific value.
			if (string.IsNullOrEmpty(name) || name == "星河") name = "公司";
			return name;
		}
		#endregion

		#region 邮箱等信息

		/// <summary>根据用户名获取邮箱，与当前所属系统Sys.IsAccess相关</summary>
		internal static ICollection<string> getMailAddrs(ICollection<string> userColl)
		{
			// Matching ignores case, so addresses that differ only in case are kept once.
			var hashSet = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
			var names = new List<string>();
			if (userColl != null)
			{
				foreach (string u in userColl) names.Add(u == null ? u : u.Replace("'", "''"));
			}
			string values = Util.ListToString(names, "','", false);
			// With no names the empty set is returned without querying.
			if (string.IsNullOrEmpty(values)) return hashSet;
			// Sys.IsAccess selects which configured Enterprise Library connection is created.
			string provider = Sys.IsAccess ? "AccessProviderDB" : "SqlProviderDB";
			var db = new DatabaseProviderFactory().Create(provider);
			// Only emails that are neither null nor empty are read.
			string cmdText = "select Email from aspnet_Membership where UserId in (select UserId from aspnet_Users where UserName in ('" + values + "')) and Email is not null and Email not like ''";
			using (var reader = db.ExecuteReader(CommandType.Text, cmdText))
			{
				while (reader.Read()) hashSet.Add(reader.GetString(0));
			}
			return hashSet;
		}

		internal static string getMobPhones(ICollection<int> userIds)
		{
			// An empty collection returns null rather than an empty string.
			if (userIds.Count == 0) return null;
			var builder = new StringBuilder();
			string cmdText = "select distinct Phone from UserExInfo where Phone is not null and Phone <> '' and ID in (" + DbHelper.AsIds(userIds) + ")";
			using (var reader = Sys.db.ExecuteReader(CommandType.Text, cmdText))
			{
				while (reader.Read()) builder.Append(reader.GetString(0) + ",");
			}
			// Distinct phones are joined with commas and the trailing comma is trimmed, e.g.
			// "a,b".
			return builder.ToString().TrimEnd(',');
		}
		/// <summary>
		/// 获取指定人员的微信账户openid（只有登录过微信公众号一次的用户才有）
		/// </summary>
		internal static string getWeixinUsers(string appid, ICollection<int> userIds)
		{
			if (userIds.Count == 0) return null;
			var builder = new StringBuilder();
			string cmdText = "select distinct AppUser from AppBinds where AppID = '" + (appid ?? "").Replace("'", "''") + "' and UserName in (select UserName from UserExInfo where ID in (" + DbHelper.AsIds(userIds) + "))";
			using (var reader = Sys.db.ExecuteReader(CommandType.Text, cmdText))
			{
				while (reader.Read()) builder.Append(reader.GetString(0) + "|");
			}
			// OpenIDs are joined with '|' instead of commas.
			return builder.ToString().TrimEnd('|');
		}
        /// <summary>
        /// 获取指定人员的飞书账户openid（只有登录过飞书并绑定且没有被解绑的用户才有）
        /// </summary>
        internal static List<string> getFeishuUsers(string appid, ICollection<int> userIds)
        {
            // Unlike its neighbours this method has no early return for an empty collection, and
            // it returns a list.
            var list = new List<string>();
            string cmdText = "select distinct AppUser from AppBinds where AppID = '" + (appid ?? "").Replace("'", "''") + "' and UserName in (select UserName from UserExInfo where ID in (" + DbHelper.AsIds(userIds) + "))";
            using (var reader = Sys.db.ExecuteReader(CommandType.Text, cmdText))
            {
                while (reader.Read()) list.Add(reader.GetString(0));
            }
            return list;
        }

        /// <summary>获取指定人员的微信账户openid（只有登录过微信公众号一次的用户才有），与当前所属系统Sys.IsAccess不相关，直接用ims数据库</summary>
		internal static string[] getWeixinOpenIds(string account, ICollection<int> userIds)
		{
			// Returns null for no IDs; otherwise it returns an array, which may be empty.
			if (userIds.Count == 0) return null;
			var list = new List<string>();
			string cmdText = "select distinct AppUser from AppBinds where AppID = '" + (account ?? "").Replace("'", "''") + "' and UserName in (select UserName from UserExInfo where ID in (" + DbHelper.AsIds(userIds) + "))";
			using (var reader = Sys.db.ExecuteReader(CommandType.Text, cmdText))
			{
				while (reader.Read()) list.Add(reader.GetString(0));
			}
			return list.ToArray();
		}

		/// <summary>根据字典Value中的用户ID获取对应的名称（无真实姓名则用用户名）：在工作流或公告中出现的人名专用</summary>
		public static List<string> getRealNames(Dictionary<string, int> dict)
		{
			var names = new List<string>();
			if (dict.Count == 0) return names;
			// Only the dictionary's values are used. Names come back in reader order, one per
			// matching row, so duplicate IDs give one name and unknown IDs give none.
			string cmdText = "select UserName, RealName from UserExInfo where ID in (" + Util.IntsToString(dict.Values, ",", false) + ")";
			using (var reader = Sys.db.ExecuteReader(CommandType.Text, cmdText))
			{
				while (reader.Read())
				{
					string name = reader[1] as string;
					// A null or empty RealName falls back to the UserName column.
					if (string.IsNullOrEmpty(name)) name = reader.GetString(0);
					names.Add(name);
				}
			}
			return names;
		}
		#endregion

		#region 其他方法

		public static bool IsAdministrator(string[] roles)
		{
			// Counts RolePower rows flagged as SysAdmin whose Role is any of the given roles; a
			// single match makes the user an administrator.
			return (int)Comm.GlobalDs.Tables["RolePower"].Compute("count(Role)", "SysAdmin = " + Comm.DbTrue + " and Role in ('" + Util.ListToString(roles, "','", false) + "')") > 0;
		}
		#endregion
	}
}
