/*
 * Keeps roles and user accounts in step across ASP.NET Roles and Membership and the application's
 * own tables. RenameRole carries a new role name through the three power tables, workflow XML,
 * reminders, the provider's aspnet_Roles table and every template's role lists. DelRole drops an
 * empty role and its power rows. setRolesForUser replaces a user's roles behind checks on
 * system-admin rights. UpdateUserInfo saves the signed-in user's own profile. Power-table changes
 * are followed by Comm.RefreshGlobalDs for those tables, and DelRole also clears the power caches.
 */
using velleno;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.IO;
using System.Linq;
using System.Management;
using System.Security.Cryptography;
using System.Security.Principal;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Xml;

namespace velleno
{
	public static partial class Users
	{
		public static void RenameRole(string oldName, string newName)
		{
			Database db;
			string[] tables;
			DbConnection cn;
			List<string> ra;
			int items;
			// Renaming to the same name returns at once; without this the RoleExists check below
			// would reject the call as a duplicate.
			if (oldName == newName)
			{
				return;
			}
			if (!Util.IsValidString(newName))
			{
				throw new Exception("角色名称不能包含逗号、单引号等特殊字符！");
			}
			if (Roles.RoleExists(newName))
			{
				throw new Exception("该角色已经存在！");
			}
			db = Sys.db;
			// All three tables record rights in a [Role] column; the same list is renamed here and
			// passed to RefreshGlobalDs after commit.
			tables = new string[] { "RolePower", "DirPower", "TempletPower" };
			cn = db.CreateConnection();
			try
			{
				Comm.OpenConnection(cn);
				// The statements on db below share tr and are committed together at the end; the
				// aspnet_Roles update and Templets.Update do not go through tr.
				DbTransaction tr = Comm.IfNullThenBeginTransaction(cn);
				try
				{
					DbCommand cmd;
					foreach (string table in tables)
					{
						cmd = db.GetSqlStringCommand("UPDATE " + table + " SET [Role] = @NewName WHERE [Role] = @OldName");
						Comm.AddInParameter(db, cmd, "NewName", DbType.String, newName);
						Comm.AddInParameter(db, cmd, "OldName", DbType.String, oldName);
						db.ExecuteNonQuery(cmd, tr);
					}
					bool wfChanged = false;
					// LIKE is only a coarse filter and the XML parse below decides. The name is
					// HTML-encoded because XML text is stored escaped: a role "R&D" appears as
					// "R&amp;D" in Nodes, so that is the pattern searched.
					DataRowCollection drs = db.ExecuteDataSet(tr, CommandType.Text, "select ID,Nodes from WorkFlow where Nodes like '%" + Util.filterForLikeSQL(HttpUtility.HtmlEncode(oldName)) + "%'").Tables[0].Rows;


					if (drs.Count > 0)
					{
						cmd = db.GetSqlStringCommand("update WorkFlow set Nodes = @Nodes where ID = @ID");
						// One command is prepared with placeholder values and reused for each
						// changed row by setting Value; indexes 0 and 1 follow the order the
						// parameters were added.
						Comm.AddInParameter(db, cmd, "Nodes", DbType.String, null);
						Comm.AddInParameter(db, cmd, "ID", DbType.Int32, 0);
						DbParameter pFlow = cmd.Parameters[0];
						DbParameter pID = cmd.Parameters[1];

						foreach (DataRow dr in drs)
						{
							bool changed = false;
							XmlDocument doc = new XmlDocument();
							doc.LoadXml(dr[1] as string);
							foreach (XmlNode node in doc.GetElementsByTagName("Roles"))
							{
								foreach (XmlNode node2 in node.ChildNodes)
								{
                                    // The match is case-insensitive and on the whole element text,
                                    // so an old name "Sales" also renames an entry "sales" but not
                                    // "SalesTeam".
                                    if (oldName.Equals(node2.InnerText, StringComparison.OrdinalIgnoreCase))
                                    {
                                        node2.InnerText = newName;
                                        changed = true;
                                    }
								}
							}
							if (changed)
							{
								pFlow.Value = doc.OuterXml;
								pID.Value = dr[0];
								db.ExecuteNonQuery(cmd, tr);
								// Only workflow definitions set this flag, so clients are told to
								// refresh AllWorkFlows just when a definition changed.
								wfChanged = true;
							}
						}
					}

					{
						// Running and finished instances keep their own copy of the flow XML; rows
						// in the Aborted state are left untouched.
						drs = db.ExecuteDataSet(tr, CommandType.Text, "select ID,Flow from WorkFlows where State <> " + ((byte)(FlowState.Aborted)) + " and Flow like '%" + Util.filterForLikeSQL(HttpUtility.HtmlEncode(oldName)) + "%'").Tables[0].Rows;
						if (drs.Count > 0)
						{
							cmd = db.GetSqlStringCommand("update WorkFlows set Flow = @Flow where ID = @ID");
							Comm.AddInParameter(db, cmd, "Flow", DbType.String, null);
							db.AddInParameter(cmd, "ID", DbType.Int32, 0);
							DbParameter pFlow = cmd.Parameters[0];
							DbParameter pID = cmd.Parameters[1];

							foreach (DataRow dr in drs)
							{
								bool changed = false;
								XmlDocument doc = new XmlDocument();
								doc.LoadXml(dr[1] as string);
								foreach (XmlNode node in doc.GetElementsByTagName("Roles"))
								{
									foreach (XmlNode node2 in node.ChildNodes)
									{
                                        if (oldName.Equals(node2.InnerText, StringComparison.OrdinalIgnoreCase))
                                        {
                                            node2.InnerText = newName;
                                            changed = true;
                                        }
									}
								}
								if (changed)
								{
									// The loaded document keeps its XML declaration, so OuterXml
									// writes the instance back in the form it was read.
									pFlow.Value = doc.OuterXml;
									pID.Value = dr[0];
									db.ExecuteNonQuery(cmd, tr);
								}
							}
						}
					}

					// Reminder receivers are stored as XML with the same Roles elements, so they
					// are rewritten the same way.
					drs = db.ExecuteDataSet(tr, CommandType.Text, "select ID,Receiver from [Remind] where Receiver like '%" + Util.filterForLikeSQL(HttpUtility.HtmlEncode(oldName)) + "%'").Tables[0].Rows;
					if (drs.Count > 0)
					{
						cmd = db.GetSqlStringCommand("update [Remind] set Receiver = @Receiver where ID = @ID");
						db.AddInParameter(cmd, "Receiver", DbType.String, null);
						Comm.AddInParameter(db, cmd, "ID", DbType.Int32, 0);
						DbParameter pReceiver = cmd.Parameters[0];
						DbParameter pID = cmd.Parameters[1];
						foreach (DataRow dr in drs)
						{
							bool changed = false;
							XmlDocument doc = new XmlDocument();
							doc.LoadXml(dr[1] as string);
							foreach (XmlNode node in doc.GetElementsByTagName("Roles"))
							{
								foreach (XmlNode node2 in node.ChildNodes)
								{
                                    if (oldName.Equals(node2.InnerText, StringComparison.OrdinalIgnoreCase))
                                    {
                                        node2.InnerText = newName;
                                        changed = true;
                                    }
								}
							}
							if (changed)
							{
								pReceiver.Value = doc.OuterXml;
								pID.Value = dr[0];
								db.ExecuteNonQuery(cmd, tr);
							}
						}
					}


					// The role store is reached through the membership provider's own database,
					// chosen by Sys.IsAccess, and this update runs on its own connection outside
					// tr.
					string datasource = Sys.IsAccess ? "AccessProviderDB" : "SqlProviderDB";
					Database db4 = new DatabaseProviderFactory().Create(datasource);
					if (Sys.IsAccess)
					{
						cmd = db4.GetSqlStringCommand("UPDATE aspnet_Roles SET RoleName = @NewName WHERE RoleName = @OldName");
						db4.AddInParameter(cmd, "NewName", DbType.String, newName);
						db4.AddInParameter(cmd, "OldName", DbType.String, oldName);
						db4.ExecuteNonQuery(cmd);
					}
					else
					{
						// SQL Server rows also carry a lower-cased name, e.g. "Sales" is stored as
						// "sales" in LoweredRoleName.
						cmd = db4.GetSqlStringCommand("UPDATE aspnet_Roles SET RoleName = @NewName, LoweredRoleName = @LoweredRoleName WHERE RoleName = @OldName");
						Comm.AddInParameter(db4, cmd, "NewName", DbType.String, newName);
						db4.AddInParameter(cmd, "LoweredRoleName", DbType.String, newName.ToLower());
						Comm.AddInParameter(db4, cmd, "OldName", DbType.String, oldName);
						db4.ExecuteNonQuery(cmd);
					}
					// Each template collects its layout-rule lists, operations and exceptive
					// roles, and is saved only if one of them named the old role.
					foreach (velleno.Model.Templet t in Templets.getTemplets())
					{
						bool changed = false;
						List<List<velleno.Model.DefaultLayoutRule>> rulesList = new List<List<velleno.Model.DefaultLayoutRule>>();
						if (t.Search != null)
						{
							rulesList.Add(t.Search.DefaultLayoutRules);
						}
						rulesList.Add(t.ViewSetting.TableSetting.DefaultLayoutRules);
						rulesList.Add(t.ViewSetting.DetailSetting.DefaultLayoutRules);
						rulesList.Add(t.ViewSetting.EditSetting.DefaultLayoutRules);
						rulesList.Add(t.ViewSetting.ChartSetting.DefaultLayoutRules);
						rulesList.Add(t.ViewSetting.ReportSetting.DefaultLayoutRules);
						rulesList.Add(t.ViewSetting.EditSetting.DefaultLayoutRules);
						foreach (List<velleno.Model.DefaultLayoutRule> defaultRules in rulesList)
						{
							if (defaultRules != null)
							{
								foreach (velleno.Model.DefaultLayoutRule defaultRule in defaultRules)
								{
									if (Util.Have(defaultRule.Roles))
									{
										ra = new List<string>(defaultRule.Roles);
										// IndexOf is an exact, case-sensitive match and finds only
										// the first occurrence; the rule gets a new array with
										// that entry replaced.
										items = ra.IndexOf(oldName);
										if (items > -1)
										{
											ra[items] = newName;
											defaultRule.Roles = ra.ToArray();
											changed = true;
										}
									}
								}
							}
						}
						if (t.Operations != null)
						{
							foreach (velleno.Model.Operation op in t.Operations)
							{
								if (Util.Have(op.Roles))
								{
									List<string> list = new List<string>(op.Roles);
									int pos = list.IndexOf(oldName);
									if (pos > -1)
									{
										list[pos] = newName;
										op.Roles = list.ToArray();
										changed = true;
									}
								}
							}
						}
						if (t.SecOptions != null && t.SecOptions.ExceptiveRoles != null)
						{
							// ExceptiveRoles is edited in place through its indexer, while the
							// array-based Roles properties above are rebuilt and reassigned.
							int pos = t.SecOptions.ExceptiveRoles.IndexOf(oldName);
							if (pos > -1)
							{
								t.SecOptions.ExceptiveRoles[pos] = newName;
								changed = true;
							}
						}
						if (changed)
						{
							Templets.Update(t);
						}
					}
					// Caches are refreshed only after commit, so an exception anywhere earlier
					// leaves them untouched.
					tr.Commit();
					Comm.RefreshGlobalDs(tables);
					if (wfChanged)
					{
						Comm.SendRefreshScriptToAllClients("AllWorkFlows");
					}
				}
				catch (Exception ex)
				{
					// A transaction that has already committed or rolled back has a null
					// Connection, so Rollback runs only while tr is still open.
					if (tr.Connection != null)
					{
						tr.Rollback();
					}
					// Only the message survives, prefixed, in the rethrown exception.
					throw new Exception("操作失败：" + ex.Message);
				}
			}
			finally
			{
				if (cn != null)
				{
					// Disposing closes the connection that tr used, whether the rename succeeded
					// or failed.
					cn.Dispose();
				}
			}
		}

		public static string getUserByID(int uid)
		{
			// Filters the cached users table by ID; e.g. uid 5 becomes the filter "ID = 5".
			// Returns the first row's UserName, or null when no row matches or the value is not a
			// string.
			DataRow[] drs = UsersTable.Select("ID = " + uid.ToString());
			if (drs.Length == 0)
			{
				return null;
			}
			return drs[0]["UserName"] as string;
		}

		public static void DelRole(string roleName)
		{
            // A role that still has members is refused here, before anything is deleted.
            if (Roles.GetUsersInRole(roleName).Length > 0)
            {
                throw new Exception("该角色不为空，不能删除！");
            }
			// With throwOnPopulatedRole set to true, the provider also refuses populated roles;
			// power rows are removed only when it reports success.
			if (Roles.DeleteRole(roleName, true))
			{
				// The role's rights go with it, so a new role of the same name starts without them.
				Database db = Sys.db;
				string[] tables = new string[] { "RolePower", "DirPower", "TempletPower" };
				foreach (string table in tables)
				{
					DbCommand cmd = db.GetSqlStringCommand("DELETE FROM " + table + " WHERE [Role] = @Role");
					Comm.AddInParameter(db, cmd, "Role", DbType.String, roleName);
					db.ExecuteNonQuery(cmd);
				}
				Comm.RefreshGlobalDs(tables);
				// The power cache and the cached Dir_RolePower entry are cleared so that no cached
				// copy keeps the deleted role's rights.
				Power.ClearPowerCache();
				if (Util.Cache["Dir_RolePower"] != null)
				{
					Util.Cache.Remove("Dir_RolePower");
				}
			}
		}

		//对用户重新赋予角色
		public static void setRolesForUser(string user, List<string> selectedRoles, velleno.Model.RolePower myPower)
		{
			// Despite its name, this flag describes the target user's current SysAdmin right, not
			// the caller's.
			bool isSelfAdmin = velleno.Power.getRolePowerForUser(user).SysAdmin;
			bool userIsAdmin = selectedRoles.Exists(w => w == "admin");
			// Taking away the "admin" role needs a caller with SysAdmin and never applies to
			// oneself; granting it needs SysAdmin too; other changes pass unchecked.
			if (isSelfAdmin && !userIsAdmin)
			{
				if (!myPower.SysAdmin)
				{
					throw new Exception("该操作将取消用户的系统管理权限，但你没有这个操作权限！");
				}
				if (user == Util.getUserName())
				{
					throw new Exception("不允许取消自己的系统管理权限！");
				}
			}
			else if (!isSelfAdmin && userIsAdmin)
			{
				if (!myPower.SysAdmin)
				{
					throw new Exception("该操作将为用户添加系统管理权限，但你没有这个操作权限！");
				}
			}
			// The user's roles are replaced wholesale: all current roles are removed, then the
			// selected list is added; each call is skipped when its list is empty.
			string[] filterRoles = Roles.GetRolesForUser(user);
			if (filterRoles.Length != 0)
			{
				Roles.RemoveUserFromRoles(user, filterRoles);
			}
			if (selectedRoles.Count > 0)
			{
				Roles.AddUserToRoles(user, selectedRoles.ToArray());
			}
		}

		public static void UpdateUserInfo(bool Sex, string Email, string Address, string Zip, string Phone, string Question, string Answer, string RealName, velleno.Model.RolePower rp)
		{
			string userName = HttpContext.Current.User.Identity.Name;
			// The real name is checked only when it may be changed, and the same flag tells
			// UpdateUserExInfo whether to save it.
			bool allow = rp.SysAdmin || rp.ChangeRealName || Sys.AllowChangeRealNameBySelf;
			if (allow)
			{
				chkRealName(RealName, userName);
			}
			MembershipUser user = Membership.GetUser(false);
			// The question and answer change only when both are given and the PasswordQuestion
			// field is enabled; otherwise the stored pair stays.
			if (!string.IsNullOrEmpty(Question) && !string.IsNullOrWhiteSpace(Answer) && Sys.UserFieldEnabled(velleno.Model.UserFields.PasswordQuestion))
			{
				string datasource = Sys.IsAccess ? "AccessProviderDB" : "SqlProviderDB";
				Microsoft.Practices.EnterpriseLibrary.Data.Database db = new DatabaseProviderFactory().Create(datasource);
				string uguid = user.ProviderUserKey.ToString();
				DbCommand cmd;
				// On SQL Server the answer is hashed with the user's own PasswordSalt and the
				// membership hash algorithm before storing; on Access it is stored as entered.
				if (!Sys.IsAccess)
				{
					cmd = db.GetSqlStringCommand("select PasswordSalt from aspnet_Membership WHERE UserId = @UserId");
					db.AddInParameter(cmd, "UserId", DbType.String, uguid);
					string salt = db.ExecuteScalar(cmd) as string;
					Answer = EncodePassword(Answer, salt, Membership.HashAlgorithmType);
				}
				cmd = db.GetSqlStringCommand("UPDATE aspnet_Membership SET [PasswordQuestion] = @Question, PasswordAnswer = @Answer WHERE @UserId = UserId");
				Comm.AddInParameter(db, cmd, "Question", DbType.String, Question);
				Comm.AddInParameter(db, cmd, "Answer", DbType.String, Answer);
				db.AddInParameter(cmd, "UserId", DbType.String, user.ProviderUserKey.ToString());
				// Zero rows affected means no membership row matched the user's key, which is
				// reported as a failure.
				if (db.ExecuteNonQuery(cmd) == 0)
				{
					throw new Exception("修改密码问题和答案失败！");
				}
			}
			// Membership.UpdateUser is called only when the e-mail actually differs.
			if (user.Email != Email)
			{
				user.Email = Email;
				Membership.UpdateUser(user);
			}
			UpdateUserExInfo(userName, Sex, Phone, Address, Zip, RealName, allow);
		}
	}
}
