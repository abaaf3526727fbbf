/*
 * Manages user accounts on top of ASP.NET Membership and Roles, keeps links between local user
 * names and third-party app accounts in the AppBinds table, and stores the default field values
 * used for new users. CreateUser runs chkUserName and chkRealName before it creates anything, then
 * adds the UserExInfo data and roles. CreateInitUser fills in every field from getInitData, which
 * reads the defaults saved by SaveUserDefaultValue, and then calls CreateUser. The user-count
 * limit in chkUserName counts rows of the cached UsersTable that the static constructor takes from
 * Comm.GlobalDs. Every rejection or failure is reported by throwing Exception with a Chinese
 * message.
 */
using System;
using System.Text.RegularExpressions;
using System.Web.Security;
using System.Security.Cryptography;
using System.Threading;
using System.Data;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Collections.Generic;

namespace velleno
{
	/// <summary>
	/// 用户管理类
	/// </summary>
	public static partial class Users
	{
		#region 变量

		#region SyncRoot
		static object SyncRoot = new object();
		#endregion

		/// <summary>
		/// 保护对用户表的访问
		/// </summary>
		static ReaderWriterLockSlim rwlSync = new ReaderWriterLockSlim();

		/// <summary>
		/// 用户表
		/// </summary>
		public static DataTable UsersTable;

		/// <summary>
		/// 组织机构表
		/// </summary>
		public static DataTable UnitsTable;
		#endregion

		#region 构造函数
		/// <summary>
		/// Runs once, before the first use of Users, so the "Users" and "Units" tables must already
		/// be in Comm.GlobalDs by then; the DataSet string indexer gives null for a missing table.
		/// </summary>
		static Users()
		{
			UsersTable = Comm.GlobalDs.Tables["Users"];
			UnitsTable = Comm.GlobalDs.Tables["Units"];
		}
		#endregion

		#region CreateUser()

		/// <summary>
		/// Both names are checked before anything is created, so a rejected name leaves no account
		/// behind. After that come the Membership user, the extra info, the roles and an optional
		/// login.
		/// </summary>
		public static void CreateUser(string UserName, string RealName, int unitid, string PassWord, bool Sex, string Address, string Zip, string Phone, string Question, string Answer, string Email, bool AutoLogin, string Role)
		{
			MembershipUser newUser = null;
			string msg;

			chkUserName(UserName);
			chkRealName(RealName, null);

            MembershipCreateStatus status;
			// The overload with question and answer reports failure through the out status and
			// leaves newUser null. The three-argument overload throws
			// MembershipCreateUserException instead, so its status is read from the exception.
			if (Sys.UserFieldRequired(Model.UserFields.PasswordQuestion))
			{
				newUser = Membership.CreateUser(UserName, PassWord, Email, Question, Answer, true, out status);
			}
			else
			{
				try
				{
					newUser = Membership.CreateUser(UserName, PassWord, Email);
					status = MembershipCreateStatus.Success;
				}
				catch (MembershipCreateUserException e)
				{
					status = e.StatusCode;
				}
			}

			if (newUser != null)
			{
				try
				{
					SaveUserExInfo(UserName, unitid, Sex, Phone, Address, Zip, RealName);
				}
				catch
				{
					// Deletes the new Membership user so that no account is left without its extra
					// info, then rethrows the original exception.
					Membership.DeleteUser(UserName);
					throw;
				}

				// A role name that doesn't exist is ignored without an error. The configured
				// default role is added in the same way after it.
				if (!string.IsNullOrEmpty(Role) && Roles.RoleExists(Role))
				{
					Roles.AddUserToRole(UserName, Role);
				}

				if (!string.IsNullOrEmpty(Sys.DefaultRole) && Roles.RoleExists(Sys.DefaultRole))
				{
					Roles.AddUserToRole(UserName, Sys.DefaultRole);
				}

				if (AutoLogin)
				{
					// Passing false gives a session cookie that is not kept after the browser
					// closes.
					FormsAuthentication.SetAuthCookie(UserName, false);
                }
				return;
			}

			// Reached only when newUser is null. Statuses without a message here fall back to the
			// enum name, for example InvalidQuestion gives the message "InvalidQuestion".
			switch (status)
			{
				case MembershipCreateStatus.InvalidUserName:
					msg = "无效的用户名。";
					break;
				case MembershipCreateStatus.InvalidPassword:
					msg = "无效的密码。";
					break;
				case MembershipCreateStatus.InvalidEmail:
					msg = "无效的电子邮件地址。";
					break;
				case MembershipCreateStatus.DuplicateUserName:
					msg = "已存在该用户名。";
					break;
				case MembershipCreateStatus.DuplicateEmail:
					msg = "电子邮件地址已被使用。";
					break;
				default:
					msg = status.ToString();
					break;
			}
			throw new Exception(msg);
        }
		#endregion

		#region getUser()
		/// <summary>
		/// 取第三方系统当前绑定的本系统用户名。
		/// </summary>
		/// <param name="appid">第三方系统ID。</param>
		/// <param name="appUser">第三方系统自己的用户名。</param>
		/// <returns></returns>
		public static string getUser(string appid, string appUser)
		{
			var db = Sys.db;
			var cmd = db.GetSqlStringCommand("select UserName from AppBinds where AppID = @AppID and AppUser = @AppUser");
			db.AddInParameter(cmd, "AppID", DbType.String, appid);
			db.AddInParameter(cmd, "AppUser", DbType.String, appUser);

			// ExecuteScalar gives null when no row matches, and "as string" also turns DBNull into
			// null, so an unbound app user yields null.
			return db.ExecuteScalar(cmd) as string;
		}

		/// <summary>
		/// 获取用户绑定的企业微信应用
		/// </summary>
		/// <param name="userName">用户名</param>
		/// <returns></returns>
		public static string getBoundWeixin(string userName)
		{
			// Returns null when no apps are configured, which differs from "" when apps exist but
			// none is bound.
			if (!Util.Have(Sys.Weixin.QyApps)) return null;

			var _apps = new List<Model.QyApp>(Sys.Weixin.QyApps.Values);
			string s = "";
			var cmd = Sys.db.GetSqlStringCommand(@"select distinct AppID from AppBinds where UserName = @UserName and AppType = " + (byte)Model.AppType.Weixin);
			Sys.db.AddInParameter(cmd, "UserName", DbType.String, userName);
            using (var rdr = Sys.db.ExecuteReader(cmd))
            {
                while (rdr.Read())
				{
					var appid = rdr.GetString(0);
					// AppIDs that match no configured app are skipped. The names are joined with 、
					// and the trailing one is trimmed, so "A、B、" becomes "A、B".
					var app = _apps.Find(a => string.Equals(a.AppID, appid));
					if (app != null)
						s += app.Name + "、";
				}
			}

			return s.TrimEnd('、');
		}

		/// <summary>
		/// 删除用户绑定的企业微信信息
		/// </summary>
		/// <param name="userName">用户名</param>
		public static void UnbindWeixin(string userName)
		{
			var db = Sys.db;
			// Removes every Weixin binding of the user, whatever the AppID.
			var cmd = db.GetSqlStringCommand(@"delete from AppBinds where UserName = @UserName and AppType = " + (byte)Model.AppType.Weixin);
			db.AddInParameter(cmd, "UserName", DbType.String, userName);
			db.ExecuteNonQuery(cmd);
        }

		/// <summary>
		/// 获取用户绑定的飞书应用
		/// </summary>
		/// <param name="userName">用户名</param>
		/// <returns></returns>
		public static string getBoundFeishu(string userName)
		{
			if (!Util.Have(Sys.Feishu.Apps))
				return null;

			var _apps = new List<Model.FeishuApp>(Sys.Feishu.Apps.Values);
			string s = "";
			var cmd = Sys.db.GetSqlStringCommand(@"select distinct AppID from AppBinds where UserName = @UserName and AppType = " + (byte)Model.AppType.Feishu);
			Sys.db.AddInParameter(cmd, "UserName", DbType.String, userName);
			using (var rdr = Sys.db.ExecuteReader(cmd))
			{
				while (rdr.Read())
				{
					var appid = rdr.GetString(0);
					// Feishu apps are matched on ClientID, not on AppID.
					var app = _apps.Find(a => string.Equals(a.ClientID, appid));
					if (app != null)
						s += app.Name + "、";
				};
			}

			return s.TrimEnd('、');
		}

		/// <summary>
		/// 删除用户绑定的飞书信息
		/// </summary>
		/// <param name="userName">用户名</param>
		public static void UnbindFeishu(string userName)
		{
			var db = Sys.db;
			var cmd = db.GetSqlStringCommand(@"delete from AppBinds where UserName = @UserName and AppType = " + (byte)Model.AppType.Feishu);
			db.AddInParameter(cmd, "UserName", DbType.String, userName);
			db.ExecuteNonQuery(cmd);
		}
		#endregion

		#region bindUser()
		/// <summary>
		/// 绑定用户
		/// </summary>
		/// <param name="appid"></param>
		/// <param name="appUser"></param>
		/// <param name="userName"></param>
		/// <param name="appType">默认：企业微信</param>
		/// <returns></returns>
		public static bool bindUser(string appid, string appUser, string userName, Model.AppType appType = Model.AppType.Weixin)
		{
            // Deletes the old bindings and then inserts the new one, reusing a single command. The
            // branch follows Sys.Weixin.Use, not appType. With Weixin on, only this app user's
            // binding is removed, so one local user can stay bound to several app users. Otherwise
            // any existing binding of this local user in the app is removed too, which keeps the
            // link one-to-one.
            Microsoft.Practices.EnterpriseLibrary.Data.Database db = Sys.db;
            System.Data.Common.DbCommand cmd;
			var isWx = Sys.Weixin.Use;
			if (isWx)
				cmd = db.GetSqlStringCommand("delete from AppBinds where AppID = @AppID and AppUser = @AppUser");
			else
				cmd = db.GetSqlStringCommand("delete from AppBinds where AppID = @AppID and (AppUser = @AppUser or UserName = @UserName)");

			db.AddInParameter(cmd, "AppID", DbType.String, appid);
			db.AddInParameter(cmd, "AppUser", DbType.String, appUser);
			if (!isWx) db.AddInParameter(cmd, "UserName", DbType.String, userName);
			db.ExecuteNonQuery(cmd);

			cmd.CommandText = "insert into AppBinds (AppID, AppUser, UserName, AppType) values (@AppID, @AppUser, @UserName, @AppType)";
			// UserName is added only once on either path, so the insert has all four parameters.
			if (isWx) db.AddInParameter(cmd, "UserName", DbType.String, userName);
            db.AddInParameter(cmd, "AppType", DbType.Byte, (byte)appType);
            // Returns true when the insert wrote a row.
            return db.ExecuteNonQuery(cmd) > 0;
		}
		#endregion

		#region SaveUserDefaultValue
		/// <summary>
		/// Checks the password against the Membership rules, then replaces Sys.InitUserData as a
		/// whole and saves it. An empty question or answer keeps the default stored before.
		/// </summary>
		public static void SaveUserDefaultValue(string PassWord, bool Sex, string Address, string Zip, string Phone, string Question, string Answer, string Email)
		{
			bool bOK;

			//验证密码
			bOK = (Membership.MinRequiredNonAlphanumericCharacters == 0) || (Regex.Replace(PassWord, @"[a-zA-Z0-9]", "").Length >= Membership.MinRequiredNonAlphanumericCharacters);
			if (bOK)
			{
				if (PassWord.Length < Membership.MinRequiredPasswordLength)
					bOK = false;
			}
			if (!bOK)
				throw new Exception("密码无效！密码要求至少" + Membership.MinRequiredPasswordLength.ToString() + "位"
					+ (Membership.MinRequiredNonAlphanumericCharacters > 0 ? "，并至少包含" + Membership.MinRequiredNonAlphanumericCharacters.ToString() + "个非字母和数字的字符！" : "。"));

			if (string.IsNullOrEmpty(Question)) Question = getInitData(Model.UserFields.PasswordQuestion);
			if (string.IsNullOrEmpty(Answer)) Answer = getInitData(Model.UserFields.PasswordAnswer);

			// Sex is stored as "True" or "False", the form that bool.Parse in CreateInitUser reads
			// back.
			Sys.InitUserData = new Dictionary<Model.UserFields, string>
			{
				{ Model.UserFields.Address, Address },
				{ Model.UserFields.PasswordAnswer, Answer },
				{ Model.UserFields.Email, Email },
				{ Model.UserFields.Password, PassWord },
				{  Model.UserFields.PasswordQuestion, Question },
				{ Model.UserFields.Phone, Phone },
				{ Model.UserFields.Sex, Sex.ToString() },
				{ Model.UserFields.Zip, Zip }
			};
			Sys.SaveInitUserData();
		}
		#endregion

		#region getUserByPhone()
		/// <summary>
		/// 取指定手机号码绑定的用户名。
		/// </summary>
		/// <param name="phoneNumber"></param>
		/// <returns></returns>
		public static string getUserByPhone(string phoneNumber)
		{
			if (string.IsNullOrEmpty(phoneNumber)) return null;

			var db = Sys.db;
			// Several users can share a phone number, so sorting by ID descending returns the row
			// with the highest ID.
			var cmd = db.GetSqlStringCommand("select UserName from UserExInfo" + Comm.Nolock + " where Phone = @Phone order by ID desc");
			db.AddInParameter(cmd, "Phone", DbType.String, phoneNumber);
			return db.ExecuteScalar(cmd) as string;
		}

		/// <summary>
		/// 查询所有匹配手机号码的用户名
		/// </summary>
		/// <param name="phoneNumber"></param>
		/// <returns></returns>
		public static string[] getUsersByPhone(string phoneNumber)
		{
            if (string.IsNullOrEmpty(phoneNumber)) return null;
            var a = new List<string>();
            // Matches the number anywhere within Phone. The input goes through filterForLikeSQL
            // before it is wrapped in %. No matches give an empty array, while empty input gives
            // null.
            var cmd = Sys.db.GetSqlStringCommand("select UserName from UserExInfo" + Comm.Nolock + " where Phone like @Phone");
            Sys.db.AddInParameter(cmd, "Phone", DbType.String, "%" + Util.filterForLikeSQL(phoneNumber) + "%");
            using (var rdr = Sys.db.ExecuteReader(cmd))
            {
                while (rdr.Read()) a.Add(rdr.GetString(0));
            }
            return a.ToArray();
		}
		#endregion

		#region CreateInitUser()
		/// <summary>
		/// Builds the user only from stored defaults. The new user is never logged in, because
		/// AutoLogin is passed as false.
		/// </summary>
		public static void CreateInitUser(string UserName, int unitid, string Role)
		{
			string PassWord = getInitData(Model.UserFields.Password);
			string Sex = getInitData(Model.UserFields.Sex);
			string Email = getInitData(Model.UserFields.Email);
			string Zip = getInitData(Model.UserFields.Zip);
			string Address = getInitData(Model.UserFields.Address);
			string Question = getInitData(Model.UserFields.PasswordQuestion);
			string Answer = getInitData(Model.UserFields.PasswordAnswer);
			bool b;
			string RealName = null;
			try
			{
				// A missing default is "" and fails to parse, as does any other unparsable text,
				// so the user falls back to Sex true.
				b = bool.Parse(Sex);
			}
			catch
			{
				b = true;
			}
			string Phone = getInitData(Model.UserFields.Phone);

			if (Sys.EnRealName)
			{
				// Generates a real name only when real names are enabled and required. For
				// example, ticks ending in 1234567 give "U34567".
				if (Sys.UserFieldRequired(Model.UserFields.RealName)) RealName = "U" + ticks(5);
			}
			else
			{
				RealName = null;
			}
			CreateUser(UserName, RealName, unitid, PassWord, b, Address, Zip, Phone, Question, Answer, Email, false, Role);

		}
		#endregion

		/// <summary>
		/// 当前授权允许的用户数
		/// </summary>
		static int Max { get { return License.getUserLimit(); } }

		/// <summary>
		/// 当前时刻 Ticks 的末 n 位数字，用于生成不重复的名称
		/// </summary>
		static string ticks(int n)
		{
			string s = DateTime.Now.Ticks.ToString();
			// The tick count is far longer than n digits for small n, so Substring stays in range.
			return s.Substring(s.Length - n);
		}

		#region chkUserName(string UserName)
		/// <summary>
		/// 检查用户名是否有效
		/// </summary>
		/// <param name="UserName"></param>
		public static void chkUserName(string UserName)
		{
			// For example, with Max 50 and 50 rows already in UsersTable, the new user is
			// rejected.
			if (Max > 0 && Users.UsersTable.Rows.Count >= Max)
				throw new Exception("根据系统当前的授权类型，不能添加更多的用户！请购买或升级授权。");

			if (!IsValidName(UserName))
				throw new Exception("用户名不允许包含引号、逗号等特殊字符，且长度不大于200！");

			if (IsAnonymous(UserName))
				throw new Exception("不允许使用的用户名！");

			// The comparison ignores case, so "all" or "ALL" are refused as well.
			if (UserName.Equals(Sys.Identity.UserName, StringComparison.OrdinalIgnoreCase)
				|| UserName.Equals(Sys.Identity.RealName, StringComparison.OrdinalIgnoreCase)
				|| UserName.Equals("All", StringComparison.OrdinalIgnoreCase)) throw new Exception("不允许使用的用户名！");

			// Passing null means no user is excluded from the check.
			if (ExistName(UserName, null))
				throw new Exception("用户名“" + UserName + "”已被使用！");
        }
		#endregion

		#region chkRealName(string RealName)
		/// <summary>
		/// excludeUserName goes to ExistName with the real name. An empty real name passes unless
		/// real names are enabled and required.
		/// </summary>
		public static void chkRealName(string RealName, string excludeUserName)
		{
			if (!string.IsNullOrEmpty(RealName))
			{
				if (ExistName(RealName, excludeUserName))
					throw new Exception("真实姓名“" + RealName + "”已被使用！注：真实姓名不能与用户名相同。");

				if (!IsValidName(RealName))
					throw new Exception("真实姓名不允许包含引号、逗号等特殊字符，且长度不大于200！");

                if (IsAnonymous(RealName) || RealName.Equals(Sys.Identity.UserName, StringComparison.OrdinalIgnoreCase)
					|| RealName.Equals(Sys.Identity.RealName, StringComparison.OrdinalIgnoreCase))
					throw new Exception("不允许使用的名称！");
			}
			else if (Sys.EnRealName)
			{
				if (Sys.UserFieldRequired(Model.UserFields.RealName)) throw new Exception("必须填写真实姓名！");
			}
		}
		#endregion

		/// <summary>
		/// Returns "" rather than null for a field with no stored value. Sys.InitUserData must not
		/// be null.
		/// </summary>
		public static string getInitData(Model.UserFields field)
        {
			if (Sys.InitUserData.TryGetValue(field, out string v))
				return v;
            else return "";
		}
	}
}
