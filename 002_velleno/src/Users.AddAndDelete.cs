/*
 * Handles user and role administration against the database, the Membership and Roles providers
 * and in-memory caches. A user is deleted only after a check that they have no pending workflow
 * tasks. Their extended rows and membership account are then removed in one transaction, and their
 * row is dropped from the cached UsersTable. A phone verification time can be stored in the user's
 * JSON More column. Roles can be created, and one role's permissions can be copied into another,
 * followed by a cache refresh.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Web;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Web.Security;
using velleno.Model;

namespace velleno
{
	public static partial class Users
	{
		public static void DelUser(string userName)
		{
			// The logged-in user cannot delete their own account.
			if (HttpContext.Current.User.Identity.Name != userName)
			{
				Database db = Sys.db;
				// A user id of zero or less skips the pending-task check, but the deletes below
				// still run.
				int uid = getUserID(userName);
				if (uid > 0)
				{
					// Looks for a Working or Processed task in a Running workflow whose Exers list
					// holds "|uid|" and which has no History entry by this user in a state other
					// than Working. Any row returned means pending work.
					DbCommand chk = db.GetSqlStringCommand("select top 1 1 from Tasks as b" + Comm.Nolock + ", WorkFlows as a" + Comm.Nolock
						+ " where b.FlowID = a.ID and a.State = " + (byte)FlowState.Running + " and b.State in (" + (byte)TaskState.Working + "," + (byte)TaskState.Processed + ") and b.Exers like '%|" + uid + "|%' and not exists (select ID from History as c" + Comm.Nolock
						+ " where TaskID = b.ID and State <> " + (byte)TaskState.Working + " and c.Exer = @Exer)");
					db.AddInParameter(chk, "Exer", DbType.String, userName);
					if (db.ExecuteScalar(chk) != null)
						throw new Exception("该用户有待办事项，请先为其移交事务！");
				}
				using (DbConnection cn = db.CreateConnection())
				{
					cn.Open();
					DbTransaction trans = cn.BeginTransaction();
					DbCommand cmd;
					// ReadLog must be cleared first, because its subquery finds the ids through
					// UserExInfo rows that are deleted next.
					cmd = db.GetSqlStringCommand("delete from ReadLog where uid in (select ID from UserExInfo where [UserName] = @UserName)");
					db.AddInParameter(cmd, "UserName", DbType.String, userName);
					db.ExecuteNonQuery(cmd, trans);
					cmd.CommandText = "delete from UserExInfo where [UserName] = @UserName";
					db.ExecuteNonQuery(cmd, trans);
					cmd.CommandText = "delete from AppBinds where [UserName] = @UserName";
					db.ExecuteNonQuery(cmd, trans);
					// A false return counts as an error only if the account still exists.
					if (!Membership.DeleteUser(userName, true) && Membership.GetUser(userName) != null)
						throw new Exception("操作失败：意外错误！");
					trans.Commit();
				}
				// The cache row is removed under the shared lock only after the commit.
				DataRow dr1 = UsersTable.Rows.Find(userName);
				if (dr1 != null)
					lock (Comm.objLock)
					{
						dr1.Delete();
						UsersTable.AcceptChanges();
					}
			}
			else
			{
				throw new Exception("禁止删除当前登录的用户！");
			}
		}

		public static void AddSmsVerifyLog(string userName, string phone)
		{
			UserMore um = null;
			// Nothing is written when no extended info exists for the user.
			var user = getUserExtInfo(userName);
			if (user != null)
			{
				um = user.Value.UserMore;
				if (um == null)
					um = new UserMore();
			}
			if (um != null)
			{
				// The same phone number overwrites its earlier timestamp.
				um.ValidatedInfo[phone] = DateTime.Now;
				Database db = Sys.db;
				DbCommand cmd = db.GetSqlStringCommand("update UserExInfo set More = @More where [UserName] = @UserName");

				db.AddInParameter(cmd, "More", DbType.String, um.ToJSON());
				db.AddInParameter(cmd, "UserName", DbType.String, userName);
				db.ExecuteNonQuery(cmd);
			}
		}


		public static void AddRole(string roleName)
		{
			if (Roles.RoleExists(roleName))
				throw new Exception("该角色已经存在！");

			if (!IsValidName(roleName))
				throw new Exception("角色名称不能包含逗号、单引号等特殊字符！");

			Roles.CreateRole(roleName);
		}

		public static void ClonePower(string roleName, string srcRole)
		{
			// Plain permissions are set before and outside the transaction, so a rollback below
			// does not undo them.
			RolePower srcrp = Power.getRolePower(srcRole);
			Power.setPower(roleName, srcrp);

			Database db = Sys.db;
			using (DbConnection cn = db.CreateConnection())
			{
				cn.Open();
				DbTransaction trans = cn.BeginTransaction();
				try
				{
					#region 权限内容
					DbCommand cmd = db.GetSqlStringCommand("INSERT INTO TempletPower (TempletID, [Role], Power, ReadPower, WritableFields,"
						+ " AdminMadeByOther, WritableAllFields, ReadCondition, EditCondition, AllowAdd, ReadComment, WriteComment,"
						+ " AdminComment, Visible) select TempletID, @Role, Power, ReadPower, WritableFields,"
						+ " AdminMadeByOther, WritableAllFields, ReadCondition, EditCondition, AllowAdd, ReadComment, WriteComment,"
						+ " AdminComment, Visible from TempletPower where [Role] = @SrcRole"); 
					#endregion

					db.AddInParameter(cmd, "Role", DbType.String, roleName);
					db.AddInParameter(cmd, "SrcRole", DbType.String, srcRole);
					db.ExecuteNonQuery(cmd, trans);

					cmd.CommandText = "INSERT INTO DirPower (DirID, [Role], Power) select DirID, @Role, Power from DirPower where [Role] = @SrcRole";
					db.ExecuteNonQuery(cmd, trans);

					trans.Commit();
				}
				catch (Exception ex)
				{
					// Rollback is attempted only while the transaction still holds its connection.
					if (trans.Connection != null)
						trans.Rollback();
					throw new Exception("复制角色权限失败：" + ex.Message);
				}
			}
			// Cached tables and permissions are reloaded so the copied rows take effect.
			Comm.RefreshGlobalDs("TempletPower", "DirPower");
			Power.RefreshCachePower();
		}
	}
}
