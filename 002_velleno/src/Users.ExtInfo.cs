/*
 * Validates delimited lists of user and unit names against the cached UsersTable and UnitsTable,
 * and reads and writes rows of the UserExInfo database table with parameterized commands. After a
 * write, the cached user data is brought back in line in one of two ways:
 * Comm.RefreshGlobalDs("Users") reloads it, or the cached row is patched under Comm.objLock and
 * then AcceptChanges is called. Extra per-user settings, such as the auto-unlock time, live as XML
 * in the More column; they are deserialized, changed and serialized back. Deleting a role removes
 * its rows from three cached permission tables and pushes each table through Comm.UpdateGlobalDs.
 */
using System;
using System.Data;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Text;
using System.Data.Common;
using velleno.Model;

namespace velleno
{
	public static partial class Users
	{
		/// <summary>
		/// 查找有效的姓名列表
		/// </summary>
		/// <param name="names"></param>
		/// <param name="exer"></param>
		/// <param name="invalidNames"></param>
		/// <returns>null：names为空；否则将返回有效名称列表，invalidNames返回无效名称。</returns>
		public static string FindValidUserNames(string names, Executor exer, out string invalidNames)
		{
			// 可以查找的办理人是自己所在部门及下属部门的人员
			string vNames = "，";	//前面有个最起码的逗号分隔
			// A non-null executor limits valid names to the users returned by wf.getExerUsers.
			// That dictionary is keyed by name, and its values are compared with the result of
			// getUserID.
			bool refine = exer != null;
			Dictionary<string, int> subordinateDic = null;
			List<int> subordinateList = null;

			invalidNames = "";

			if (String.IsNullOrEmpty(names))
				return null;

			if (refine)
			{
				subordinateDic = wf.getExerUsers(exer, null);
				subordinateList = new List<int>(subordinateDic.Values);
			}
			bool hasRealName = Sys.EnRealName;

			string[] arr = names.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
			bool valid;
			for (int i = 0; i < arr.Length; i++)
			{
				//检查是否有效
				string name = arr[i].Trim();
				// Duplicates are found by searching the accumulated string for the name with a
				// separator on both sides, ignoring case. After "Li" is accepted, vNames is
				// "，Li，", so a later "li" is skipped. Invalid names are not checked this way, so
				// one can appear twice in invalidNames.
				if (vNames.IndexOf("，" + name + "，", StringComparison.OrdinalIgnoreCase) > -1)
					continue;
				if (refine)
				{
					// A direct key match wins. Otherwise, when real names are enabled, the name is
					// resolved with getUserID and looked up among the dictionary values, so a real
					// name can also pass.
					if (subordinateDic.ContainsKey(name))
						valid = true;
					else if (hasRealName)
						valid = subordinateList.Contains(getUserID(name));
					else
						valid = false;
				}
				else if (ExistName(name, ""))
					valid = true;
				else
					valid = false;

				// Valid names are joined with "，" and invalid ones with "、". These are the same
				// separators that the trims below strip.
				if (valid)
					vNames += name + "，";
				else
					invalidNames += name + "、";
			}

			if (invalidNames != "")
				invalidNames = invalidNames.TrimEnd('、');

			// Trimming removes both the leading sentinel and the trailing separator, so input
			// "a,b" with both valid gives "a，b". If every name is invalid, the result is "" rather
			// than null.
			return vNames.Trim('，');
		}

		/// <summary>
		/// Empty input counts as valid. Otherwise the check stops at the first name that matches
		/// neither a UserName nor a RealName in the cache.
		/// </summary>
		public static bool CheckUserName(string names)
		{
			if (string.IsNullOrEmpty(names))
				return true;

			string[] arr = names.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
			for (int i = 0; i < arr.Length; i++)
			{
				if (!ExistName(arr[i].Trim()))
					return false;
			}
			return true;
		}
		/// <summary>
		/// 查找有效的单位名称
		/// </summary>
		/// <param name="names"></param>
		/// <param name="invalidNames"></param>
		/// <returns>null：names为空</returns>
		public static string FindValidUnitNames(string names, out string invalidNames)
		{
			invalidNames = "";

			if (string.IsNullOrEmpty(names))
				return null;

			string vNames = "，";	//前面有个最起码的逗号分隔
			string[] arr = names.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
			foreach (string item in arr)
			{
				//检查是否有效
				string name = item.Trim();
				// An entry made only of whitespace is empty after Trim and is dropped without
				// being reported as invalid.
				if (String.IsNullOrEmpty(name))
					continue;
				if (vNames.IndexOf("，" + name + "，", StringComparison.OrdinalIgnoreCase) > -1)
					continue;	// 重复出项则忽略

				if (ExistUnitName(name))
					vNames += name + "，";
				else
					invalidNames += name + "、";
			}

			if (invalidNames != "")
				invalidNames = invalidNames.TrimEnd('、');

			return vNames.Trim('，');
		}

		public static bool CheckUnitName(string names)
		{
			if (string.IsNullOrEmpty(names))
				return true;

			string[] arr = names.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
			for (int i = 0; i < arr.Length; i++)
			{
				if (!ExistUnitName(arr[i].Trim()))
					return false;
			}
			return true;
		}

		public static int SaveUserExInfo(string UserName, int unitid, bool Sex, string Phone, string Address, string Zip, string RealName)
		{
			Database db = Sys.db;
			int val;
			// The insert writes only the database. The cache refresh that follows is what makes
			// the new user visible to ExistName and the other lookups on UsersTable.
			using (DbCommand cmd = db.GetSqlStringCommand("insert into UserExInfo (UserName,UnitID,Sex,Phone,Address,Zip,RealName) values (@UserName,@UnitID,@Sex,@Phone,@Address,@Zip,@RealName)"))
			{
				db.AddInParameter(cmd, "UserName", DbType.String, UserName);
				db.AddInParameter(cmd, "UnitID", DbType.Int32, unitid);
				db.AddInParameter(cmd, "Sex", DbType.Boolean, Sex);
				db.AddInParameter(cmd, "Phone", DbType.String, Phone);
				db.AddInParameter(cmd, "Address", DbType.String, Address);
				db.AddInParameter(cmd, "Zip", DbType.String, Zip);
				db.AddInParameter(cmd, "RealName", DbType.String, RealName);
				val = db.ExecuteNonQuery(cmd);
			}
			Comm.RefreshGlobalDs("Users");
			return val;
		}

  public static bool ExistName(string name, string excludeUserName)
		{
			string n = EscapeFilterLiteral(name);
			// Matches a user by either login name or real name while excluding one login name.
			// With "" as the exclusion, as FindValidUserNames passes, any user whose UserName is
			// not empty can match.
			return UsersTable.Select("(UserName = '" + n + "' or RealName = '" + n + "') and UserName <> '" + EscapeFilterLiteral(excludeUserName) + "'").Length != 0;
		}

		private static string EscapeFilterLiteral(string value)
		{
			// DataTable.Select filter literals are delimited by single quotes, so each quote is
			// doubled: O'Neil becomes O''Neil. A null input stays null and is concatenated as an
			// empty string.
			return value == null ? null : value.Replace("'", "''");
		}

  public static bool ExistName(string name)
		{
			string n = EscapeFilterLiteral(name);
			return UsersTable.Select("UserName = '" + n + "' or RealName = '" + n + "'").Length != 0;
		}

  public static bool ExistUnitName(string name)
		{
			// The root unit name is accepted through getRootName before the UnitsTable filter
			// runs, matching MakeUnitNames, which shows id 0 as the root.
			return name == getRootName() || UnitsTable.Select("UnitName = '" + EscapeFilterLiteral(name) + "'").Length != 0;
		}

		/// <summary>
		/// 用于更新用户信息
		/// </summary>
  public static int UpdateUserExInfo(string userName, bool sex, string phone, string address, string zip, string realName, bool realnameChangable)
		{
			Database db = Sys.db;
			int rows;
			// The RealName assignment and its parameter are both added only when realnameChangable
			// is true, so the SQL and the parameter list stay in step.
			using (System.Data.Common.DbCommand dbCommand = db.GetSqlStringCommand("update UserExInfo set Sex = @Sex,Phone = @Phone,[Address] = @Address,Zip = @Zip" + (realnameChangable ? ", RealName = @RealName" : "") + " where [UserName] = @UserName"))
			{
				db.AddInParameter(dbCommand, "Sex", DbType.Boolean, sex);
				db.AddInParameter(dbCommand, "Phone", DbType.String, phone);
				db.AddInParameter(dbCommand, "Address", DbType.String, address);
				db.AddInParameter(dbCommand, "Zip", DbType.String, zip);
				if (realnameChangable)
					db.AddInParameter(dbCommand, "RealName", DbType.String, realName);
				db.AddInParameter(dbCommand, "UserName", DbType.String, userName);
				rows = db.ExecuteNonQuery(dbCommand);
			}

			// The cache is compared with the realName argument only when realnameChangable is
			// true, so the cached RealName only takes a value that was written to the
			// database.
			if (realnameChangable && getDisplayName(userName) != realName)
			{
				// Rows.Find looks up the table's primary key by user name. If the row is missing,
				// the whole Users cache is reloaded instead of being patched.
				DataRow res = UsersTable.Rows.Find(userName);
				if (res == null)
					Comm.RefreshGlobalDs("Users");
				else
				{
					lock (Comm.objLock)
					{
						res["RealName"] = realName;
						// AcceptChanges clears the Modified state, so the patched row reads as
						// original data afterwards.
						UsersTable.AcceptChanges();
					}
				}
			}

			return rows;
		}

		/// <summary>
		/// 用于更新用户信息
		/// </summary>
  public static void UpdateUserExInfo(string userName, string realName, bool sex, string phone, string address, string zip, bool isRector, StringCollection sc,
			List<string> rectedUnits, UserMore more)
		{
			// Rectors store null for ManagedUnits, and getUserExtInfo likewise returns null for
			// them. Unit lists are joined with "|", which getUserExtInfo splits on when reading.
			string managedUnits = isRector ? null : Util.ListToString(sc, "|", true);
			string strectedUnits = Util.ListToString(rectedUnits, "|", true);

			Database db = Sys.db;
			using (DbCommand cmd = db.GetSqlStringCommand("update UserExInfo set IsRector = @IsRector,ManagedUnits = @ManagedUnits, RectedUnits = @RectedUnits, RealName = @RealName, Sex = @Sex, Phone = @Phone, [Address] = @Address, Zip = @Zip, More = @More where [UserName] = @UserName"))
			{
				db.AddInParameter(cmd, "IsRector", DbType.Boolean, isRector);
				db.AddInParameter(cmd, "ManagedUnits", DbType.String, managedUnits);
				db.AddInParameter(cmd, "RectedUnits", DbType.String, strectedUnits);
				db.AddInParameter(cmd, "RealName", DbType.String, realName);
				db.AddInParameter(cmd, "Sex", DbType.Boolean, sex);
				db.AddInParameter(cmd, "Phone", DbType.String, phone);
				db.AddInParameter(cmd, "Address", DbType.String, address);
				db.AddInParameter(cmd, "Zip", DbType.String, zip);
				// The whole UserMore object is stored as XML, replacing any earlier More value,
				// including an auto-unlock time set by SetUserAutoUnlockTime.
				db.AddInParameter(cmd, "More", DbType.String, Util.XmlSerialiaze(more));
				db.AddInParameter(cmd, "UserName", DbType.String, userName);
				db.ExecuteNonQuery(cmd);
			}

			// 刷新全局数据
			DataRow row = UsersTable.Rows.Find(userName);
			if (row == null)
			{
				Comm.RefreshGlobalDs("Users");
				return;
			}

			// Only IsRector, RealName, ManagedUnits and RectedUnits are patched in the cache. Sex,
			// phone, address, zip and More change only in the database.
			lock (Comm.objLock)
			{
				row["IsRector"] = isRector;
				row["RealName"] = realName;
				row["ManagedUnits"] = managedUnits;
				row["RectedUnits"] = strectedUnits;

				UsersTable.AcceptChanges();	// NOTE：接受这些变化，以免后续使用sc.diff时由于包含了较早修改而出错
			}
		}

		public static void SetUserAutoUnlockTime(string userName, DateTime time)
		{
			Database db = Sys.db;
			// This is a read-modify-write of the More XML. It loads the current settings, or
			// starts from a new UserMore when the column or row is missing, changes only
			// AutoUnlockTime, and writes the XML back in a second command.
			using (DbCommand cmd = db.GetSqlStringCommand("select More from UserExInfo where [UserName] = @UserName"))
			{
				db.AddInParameter(cmd, "UserName", DbType.String, userName);
				object more = db.ExecuteScalar(cmd);
				UserMore m;
				if (Util.IsDbNullOrNull(more))
					m = new UserMore();
				else
					m = Util.XmlDeserialize<UserMore>(more as string);

				m.AutoUnlockTime = time;

				using (DbCommand cmd2 = db.GetSqlStringCommand("update UserExInfo set More = @More where [UserName] = @UserName"))
				{
					db.AddInParameter(cmd2, "More", DbType.String, Util.XmlSerialiaze(m));
					db.AddInParameter(cmd2, "UserName", DbType.String, userName);
					db.ExecuteNonQuery(cmd2);
				}
			}
		}

		public static DateTime getUserUnlockTime(string userName)
		{
			Database db = Sys.db;
			using (DbCommand cmd = db.GetSqlStringCommand("select More from UserExInfo where [UserName] = @UserName"))
			{
				db.AddInParameter(cmd, "UserName", DbType.String, userName);
				object more = db.ExecuteScalar(cmd);
				// When no row exists or More is null, the result is DateTime.MaxValue rather than
				// an exception.
				if (Util.IsDbNullOrNull(more))
					return DateTime.MaxValue;
				return Util.XmlDeserialize<UserMore>(more as string).AutoUnlockTime;
			}
		}

		/// <summary>
		/// 删除角色相关数据
		/// </summary>
  public static void delRoleRelatedData(string roleName)
		{
			// RolePower
			DataRow roleRow = Comm.GlobalDs.Tables["RolePower"].Rows.Find(roleName);
			// Delete only marks the RolePower row. UpdateGlobalDs then applies that change for the
			// table.
			if (roleRow != null)
			{
				roleRow.Delete();
				Comm.UpdateGlobalDs("RolePower");
			}
			// DirPower
			using (DataView dw = new DataView(Comm.GlobalDs.Tables["DirPower"]))
			{
				// The role name is escaped the same way as in the user filters. The view selects
				// this role's rows so each can be marked deleted before the table is pushed.
				dw.RowFilter = "Role='" + EscapeFilterLiteral(roleName) + "'";
				// OriginalRows makes the view work from original row versions, which keeps rows
				// visible after they are marked deleted.
				dw.RowStateFilter = DataViewRowState.OriginalRows;
				foreach (DataRowView row in dw)
					row.Row.Delete();
				Comm.UpdateGlobalDs("DirPower");
			}
			// TempletPower
			using (DataView dw = new DataView(Comm.GlobalDs.Tables["TempletPower"]))
			{
				dw.RowFilter = "Role='" + EscapeFilterLiteral(roleName) + "'";
				dw.RowStateFilter = DataViewRowState.OriginalRows;
				foreach (DataRowView row in dw)
					row.Row.Delete();
				Comm.UpdateGlobalDs("TempletPower");
			}
		}

  public static UserExtInfo? getUserExtInfo(string userName)
		{
			Database db = Sys.db;
			using (DbCommand cmd = db.GetSqlStringCommand("select * from UserExInfo where [UserName] = @UserName"))
			{
				db.AddInParameter(cmd, "UserName", DbType.String, userName);
				using (IDataReader reader = db.ExecuteReader(cmd))
				{
					// A user without a UserExInfo row yields null, which is why the return type is
					// nullable.
					if (reader.Read())
					{
						// A null IsRector reads as false, and a null UnitID reads as 0.
						// ManagedUnits is not parsed for rectors, mirroring the update that stores
						// null for them.
						bool isRector = Util.ToNotNull(reader["IsRector"], false);
						return new UserExtInfo()
						{
							Sex = (bool)reader["Sex"],
							Address = reader["Address"] as string,
							Phone = reader["Phone"] as string,
							UserName = reader["UserName"] as string,
							RealName = reader["RealName"] as string,
							Zip = reader["Zip"] as string,
							UnitID = Util.ToNotNull(reader["UnitID"], 0),
							IsRector = isRector,
							ManagedUnits = isRector ? null : Util.getInts(reader["ManagedUnits"], '|'),
							RectedUnits = Util.getInts(reader["RectedUnits"], '|'),
							UserMore = Util.XmlDeserialize<UserMore>(reader["More"] as string)
						};
					}
					else
						return null;
				}
			}
		}

		/// <summary>
		/// 生成指定id列表的单位名称文本，以 "，" 分隔 
		/// </summary>
		/// <param name="list">要判断的单位id，若包含 0 则表示是根单位名称</param>
		/// <returns>单位名称文本</returns>
		public static string MakeUnitNames(List<int> list)
		{
			// A null or empty list yields null, not an empty string.
			if (list != null && list.Count > 0)
			{
				StringBuilder sb = new StringBuilder();
				foreach (int unitid in list)
				{
					// Any id of 0 or below is shown as the root name. A positive id missing from
					// UnitsTable is skipped. For [0, 5], where unit 5 is named X, the result is
					// "<root>(0)，X(5)".
					if (unitid > 0)
					{
						DataRow unitDetail = UnitsTable.Rows.Find(unitid);
						if (unitDetail != null) sb.Append((string)unitDetail["UnitName"] + "(" + unitid + ")，");
					}
					else sb.Append(getRootName() + "(0)，");
				}
				return sb.ToString().TrimEnd('，');
			}
			return null;
		}
	}
}
