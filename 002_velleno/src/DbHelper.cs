/*
 * Works out which database engine the program talks to, builds the ALTER TABLE text for adding,
 * changing or dropping a form field's column, and runs commands in one transaction. It also names
 * scratch tables and creates or drops the per-field indexes that forms need. UpgradeDataBase runs
 * the schema upgrade. It checks the stored version first, then calls each numbered step in a fixed
 * order, and each step tests the live schema before it changes anything. Most tests run a no-op
 * UPDATE that fails when a column or table is missing. getModifySql, MakeTempTable and several
 * tests read the engine from Sys.DatabaseType or Sys.IsAccess, so that must be set before they are
 * called.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using Microsoft.Practices.EnterpriseLibrary.Data;
using Microsoft.Practices.EnterpriseLibrary.Data.Sql;
using velleno.Model;
using velleno.Utility;

namespace velleno
{
	public static partial class DbHelper
	{
		internal static DateTime? NextOptimize;

		/// <summary>
		/// 检查版本
		/// </summary>
		/// <param name="db"></param>
		public static DatabaseType getDatabaseType(Database db)
		{
			// The connection is opened only to read the provider's DataSourceInformation schema,
			// and the using block closes it whichever branch returns or throws.
			using (var cnn = db.CreateConnection())
			{
				cnn.Open();
				DataTable schema = cnn.GetSchema("DataSourceInformation");
				Type type = db.GetType();
				// A GenericDatabase is accepted only when its product name is "MS Jet", which this
				// code treats as Access; any other generic provider is rejected.
				if (type == typeof(GenericDatabase))
				{
					if ((string)schema.Rows[0]["DataSourceProductName"] == "MS Jet")
					{
						return DatabaseType.Access;
					}
					throw new Exception("不支持的数据库类型！");
				}
				if (type != typeof(SqlDatabase))
				{
					throw new Exception("不支持的数据库类型！");
				}
				// Only the text before the first dot of the product version is kept, and it must
				// match a case exactly, with a leading zero. For example, "15.00.2000" gives "15",
				// which is SQLServer2019, while "09.00.5000" gives "09", which is SQLServer2005.
				// Any other major version throws.
				string version = ((string)schema.Rows[0]["DataSourceProductVersion"]).Split(new char[] { '.' })[0];
				switch (version)
				{
				case "09":
					return DatabaseType.SQLServer2005;
				case "10":
					return DatabaseType.SQLServer2008;
				case "11":
					return DatabaseType.SQLServer2012;
				case "12":
					return DatabaseType.SQLServer2014;
				case "13":
					return DatabaseType.SQLServer2016;
				case "14":
					return DatabaseType.SQLServer2017;
				case "15":
					return DatabaseType.SQLServer2019;
				case "16":
					return DatabaseType.SQLServer2022;
				default:
					throw new Exception("不支持的SQL Server版本！");
				}
			}
		}

		/// <summary>
		/// 获取用于修改表结构的SQL语句。
		/// </summary>
		/// <param name="tableName">要修改的表名</param>
		/// <param name="field">要修改的字段</param>
		/// <param name="action">要执行的操作类型</param>
		/// <returns></returns>
		internal static string getModifySql(string tableName, Field field, Operate action)
		{
			// Holds the column type; it stays empty for Formula and Query fields on Delete, which
			// is the only action that does not use it.
			string text = "";
			if (Sys.DatabaseType == DatabaseType.Access)
			{
				switch (field.DataType)
				{
				case DataType.Text:
					// An Access TEXT column holds at most 255 characters, so a length of 0, a
					// negative length or one over 255 becomes MEMO; ContentLen 300 gives MEMO and
					// 50 gives TEXT(50).
					if (field.ContentLen > 255 || field.ContentLen < 1)
					{
						text = "MEMO";
						break;
					}
					text = "TEXT(" + field.ContentLen.ToString() + ")";
					break;
				case DataType.MultipleList:
				case DataType.File:
				case DataType.Photo:
				case DataType.HyperLink:
				case DataType.Signature:
					text = "MEMO";
					break;
				case DataType.YesNo:
					text = "yesno";
					break;
				case DataType.SingleList:
				case DataType.SpecialText:
				case DataType.AutoNumber:
					text = "TEXT(255)";
					break;
				case DataType.Variable:
					// A Variable field's column type follows the DbType its argument resolves to:
					// DateTime gives a date column, and every other type gives text.
					if (Fields.getVariableDbType(field.Argument) == DbType.DateTime)
					{
						text = "DATETIME";
						break;
					}
					text = "TEXT(255)";
					break;
				case DataType.Formula:
				case DataType.Query:
					// Formula and Query fields have no physical column of their own to add or
					// alter, so only dropping is allowed.
					if (action == Operate.Delete)
					{
						break;
					}
					throw new Exception("公式和查询类型字段不允许添加和修改物理字段！");
				case DataType.Numeric:
					text = "Currency";
					break;
				case DataType.DateTime:
					text = "DATETIME";
					break;
				default:
					throw new Exception("意外的数据类型！");
				}
			}
			else
			{
				switch (field.DataType)
				{
				case DataType.Variable:
					if (Fields.getVariableDbType(field.Argument) == DbType.DateTime)
					{
						text = "DATETIME";
						break;
					}
					text = "nvarchar(255)";
					break;
				case DataType.Formula:
				case DataType.Query:
					if (action == Operate.Delete)
					{
						break;
					}
					throw new Exception("公式和查询类型字段不允许添加和修改物理字段！");
				case DataType.Signature:
					text = "nvarchar(max)";
					break;
				case DataType.HyperLink:
					text = "nvarchar(4000)";
					break;
				case DataType.SingleList:
					text = "nvarchar(1000)";
					break;
				case DataType.Text:
					// Lengths from 1 to 4000 keep an exact nvarchar size; anything else, such as 0
					// or 5000, becomes nvarchar(max).
					if (field.ContentLen >= 1 && field.ContentLen <= 4000)
					{
						text = "nvarchar(" + field.ContentLen.ToString() + ")";
						break;
					}
					text = "nvarchar(max)";
					break;
				case DataType.Numeric:
					text = "Decimal(28,10)";
					break;
				case DataType.DateTime:
					text = "DATETIME";
					break;
				case DataType.MultipleList:
					text = "nvarchar(4000)";
					break;
				case DataType.File:
				case DataType.Photo:
					text = "nvarchar(max)";
					break;
				case DataType.YesNo:
					text = "bit";
					break;
				case DataType.SpecialText:
					text = "nvarchar(500)";
					break;
				case DataType.AutoNumber:
					text = "nvarchar(255)";
					break;
				default:
					throw new Exception("意外的数据类型！");
				}
			}
			// Names go inside square brackets, so a closing bracket in a name is doubled: "a]b"
			// becomes [a]]b].
			string table = EscapeIdentifier(tableName);
			string column = EscapeIdentifier(field.FieldName);
			switch (action)
			{
			case Operate.Add:
				// Access SQL needs ADD COLUMN here, while SQL Server takes plain ADD.
				if (Sys.DatabaseType == DatabaseType.Access)
				{
					return "ALTER TABLE [" + table + "] ADD COLUMN [" + column + "] " + text;
				}
				return "ALTER TABLE [" + table + "] ADD [" + column + "] " + text;
			case Operate.Delete:
				return "ALTER TABLE [" + table + "] DROP COLUMN [" + column + "]";
			case Operate.Edit:
				return "ALTER TABLE [" + table + "] ALTER COLUMN [" + column + "] " + text;
			default:
				throw new Exception(action.ToString() + "不是有效的Action参数！");
			}
		}

		/// <summary>
		/// A null name stays null, and string concatenation then writes it as empty text.
		/// </summary>
		private static string EscapeIdentifier(string name)
		{
			return name == null ? null : name.Replace("]", "]]");
		}

		/// <summary>
		/// 传入若干SQL语句，以事务方式执行
		/// </summary>
		/// <param name="db"></param>
		/// <param name="cmds"></param>
		internal static void ExeTransaction(Database db, IEnumerable<DbCommand> cmds)
		{
			// All commands share one connection and one transaction, and null entries are skipped.
			// If any command throws, Commit is never reached and the work is left uncommitted when
			// the connection is disposed.
			using (DbConnection dbConnection = db.CreateConnection())
			{
				dbConnection.Open();
				DbTransaction dbTransaction = dbConnection.BeginTransaction();
				foreach (DbCommand item in cmds)
				{
					if (item != null)
					{
						db.ExecuteNonQuery(item, dbTransaction);
					}
				}
				dbTransaction.Commit();
			}
		}

		/// <summary>
		/// 创建临时表
		/// </summary>
		/// <returns></returns>
		internal static string MakeTempTable()
		{
			// Access has no temporary tables, so it gets an ordinary table with a "Temp_" prefix.
			// SQL Server gets a "##" global temporary table, which other connections can also see.
			// Both names end in Util.RanCode(5).
			return (Sys.IsAccess ? "Temp_" : "##") + Util.RanCode(5);
		}

		/// <summary>
		/// 升级数据库
		/// </summary>
		internal static void UpgradeDataBase(Database db)
		{
			// When CanUpgrade says no, nothing is probed and FinishUpgrade does not save.
			if (!CanUpgrade(db))
			{
				return;
			}
			// Each probe runs against the schema as earlier upgrades in this method have left it,
			// so moving a pair of calls can change what later probes find.
			if (NeedAddUserWeixin(db))
			{
				AddUserWeixin(db);
			}
			if (NeedUpgradeStep1(db))
			{
				UpgradeStep1(db);
			}
			if (NeedAddRoleUserAdmin(db))
			{
				AddRoleUserAdmin(db);
			}
			if (NeedUpgradeStep2(db))
			{
				UpgradeStep2(db);
			}
			if (NeedAddTempletValidator(db))
			{
				AddTempletValidator(db);
			}
			if (NeedUpgradeStep3(db))
			{
				UpgradeStep3(db);
			}
			if (NeedUpgradeStep4(db))
			{
				UpgradeStep4(db);
			}
			if (NeedAddUpgradeMark(db))
			{
				AddUpgradeMark(db);
			}
			if (NeedAddInfoAudited(db))
			{
				AddInfoAudited(db);
			}
			if (NeedAddInfoExt(db))
			{
				AddInfoExt(db);
			}
			if (NeedAddReadLogUid(db))
			{
				AddReadLogUid(db);
			}
			if (NeedUpgradeStep5(db))
			{
				UpgradeStep5(db);
			}
			if (NeedUpgradeStep6(db))
			{
				UpgradeStep6(db);
			}
			if (NeedAddUserMore(db))
			{
				AddUserMore(db);
			}
			// This test runs the other way: the upgrade runs when the Sh_Address column is still
			// present.
			if (HasUserShAddress(db))
			{
				UpgradeUserShAddress(db);
			}
			if (NeedUpgradeStep7(db))
			{
				UpgradeStep7(db);
			}
			if (NeedUpgradeStep8(db))
			{
				UpgradeStep8(db);
			}
			if (NeedUpgradeStep9(db))
			{
				UpgradeStep9(db);
			}
			if (NeedUpgradeStep10(db))
			{
				UpgradeStep10(db);
			}
			if (NeedUpgradeStep11(db))
			{
				UpgradeStep11(db);
			}
			if (NeedUpgradeStep12(db))
			{
				UpgradeStep12(db);
			}
			if (NeedUpgradeStep13(db))
			{
				UpgradeStep13(db);
			}
			if (NeedUpgradeStep14(db))
			{
				UpgradeStep14(db);
			}
			// Reached only after every step has run without throwing, so an exception in any step
			// leaves the settings unsaved.
			FinishUpgrade(db);
		}

		// UpgradeDataBase's numbered steps. Each step groups the probes and upgrades of one stage
		// of the schema, in the order the tables grew; an upgrade runs only when its own probe
		// finds it missing, because some of them reset data when they run.

		/// <summary>
		/// The upgrade is skipped when the database was already upgraded by this version, and
		/// refused when a newer version of the program wrote it.
		/// </summary>
		private static bool CanUpgrade(Database db)
		{
			int stored;
			// A stored version that is missing or not a number counts as needing an upgrade.
			// Otherwise the numbers are compared: stored 20 against program 21 upgrades, while
			// equal or higher skips. Sys.Version must parse, or int.Parse throws.
			if (!int.TryParse(Sys.getVars().Version, out stored)) return true;
			return stored < int.Parse(Sys.Version);
		}

		/// <summary>
		/// Records the version that upgraded the database, with the current settings.
		/// </summary>
		private static void FinishUpgrade(Database db)
		{
			Sys.Save();
		}

		private static bool NeedUpgradeStep1(Database db)
		{
			// A step is needed when any one of its sub-tests is true; UpgradeStep1 then tests each
			// one again, so only the missing pieces run.
			return NeedAddInfoClickTimes(db) || NeedAddFolderLastMender(db) || NeedAddRoleSmsAllowSend(db)
				|| NeedAddTempletPowerAllowAdd(db) || NeedWidenAutoComplete(db) || NeedAddTempletRelations(db);
		}

		private static void UpgradeStep1(Database db)
		{
			DatabaseType type = Sys.DatabaseType;
			// The engine type is read once and passed to each sub-upgrade; each test is run again
			// here rather than reusing the result from NeedUpgradeStep1.
			if (NeedAddInfoClickTimes(db)) UpgradeTempletsAndInfo(db, type);
			if (NeedAddFolderLastMender(db)) UpgradeTempletFolders(db, type);
			if (NeedAddRoleSmsAllowSend(db)) UpgradeMessagePowers(db, type);
			if (NeedAddTempletPowerAllowAdd(db)) UpgradeTempletPower(db, type);
			if (NeedWidenAutoComplete(db)) UpgradeFieldAutoComplete(db, type);
			if (NeedAddTempletRelations(db)) UpgradeTempletRelations(db, type);
		}

		private static bool NeedUpgradeStep2(Database db)
		{
			return NeedAddTempletPowerReadComment(db) || HasHtmlTemplets(db);
		}

		private static void UpgradeStep2(Database db)
		{
			// Each part is tested on its own, so a database lacking only one of these features
			// runs only that part.
			if (NeedAddTempletPowerReadComment(db)) UpdateV3_0(db, Sys.DatabaseType);
			if (HasHtmlTemplets(db)) UpdateV2_0(db);
		}

		private static bool NeedUpgradeStep3(Database db)
		{
			return NeedAddWorkFlowOptions(db) || NeedAddHistoryMent(db) || NeedAddTempletPowerVisible(db) || NeedAddTempletGenerators(db);
		}

		private static void UpgradeStep3(Database db)
		{
			if (NeedAddWorkFlowOptions(db)) UpdateV2_2(db);
			if (NeedAddHistoryMent(db)) UpdateHistoryMent(db);
			if (NeedAddTempletPowerVisible(db)) UpdateV2_3(db);
			if (NeedAddTempletGenerators(db)) UpdateV2_4(db);
		}

		private static bool NeedUpgradeStep4(Database db)
		{
			return NeedAddTempletOperations(db) || NeedAddRemindCheckMoment(db) || NeedAddAppBindProfile(db) || NeedUpgrade17(db);
		}

		private static void UpgradeStep4(Database db)
		{
			if (NeedAddTempletOperations(db)) V_2_0_5_4(db);
			if (NeedAddRemindCheckMoment(db)) V_2_0_5_5(db);
			if (NeedAddAppBindProfile(db)) UpVers16(db);
			if (NeedUpgrade17(db)) Upgrade17(db);
		}

		private static bool NeedUpgradeStep5(Database db) { return NeedAddVsTempTime(db); }

		private static void UpgradeStep5(Database db) { UpVers13(db); }

		private static bool NeedUpgradeStep6(Database db) { return NeedAddRemindOptions(db); }

		private static void UpgradeStep6(Database db) { UpVers17(db); }

		private static bool NeedUpgradeStep7(Database db) { return NeedCreateTokens(db); }

		private static void UpgradeStep7(Database db) { UpVers19(db); }

		private static bool NeedUpgradeStep8(Database db) { return NeedAddTempletExtSetting(db); }

		private static void UpgradeStep8(Database db) { UpVers20(db); }

		private static bool NeedUpgradeStep9(Database db) { return AppBindsAppTypeMissing(db); }

		private static void UpgradeStep9(Database db) { AddAppSendColumns(db); }

		private static bool NeedUpgradeStep10(Database db) { return IsUpgradeMarkUnset(db); }

		private static void UpgradeStep10(Database db) { InitDatabase11(db); }

		private static bool NeedUpgradeStep11(Database db) { return IsUpgradeMarkBelow4(db); }

		private static void UpgradeStep11(Database db) { InitDatabase(db); }

		private static bool NeedUpgradeStep12(Database db) { return FieldRemarkMissing(db); }

		private static void UpgradeStep12(Database db) { InitDatabase4(db); }

		/// <summary>
		/// The mark is read again after InitDatabase5, so InitDatabase6 sees whatever mark the
		/// first upgrade left behind.
		/// </summary>
		private static bool NeedUpgradeStep13(Database db) { return IsUpgradeMarkBelow5(db) || IsUpgradeMarkBelow6(db); }

		private static void UpgradeStep13(Database db)
		{
			if (IsUpgradeMarkBelow5(db)) InitDatabase5(db);
			if (IsUpgradeMarkBelow6(db)) InitDatabase6(db);
		}

		private static bool NeedUpgradeStep14(Database db) { return PlansFormDataMissing(db) || TasksAutoMissing(db); }

		private static void UpgradeStep14(Database db)
		{
			if (PlansFormDataMissing(db)) InitDatabase7(db);
			if (TasksAutoMissing(db)) InitDatabase8(db);
		}

		/// <summary>
		/// A scalar query found a row: its result is neither null nor DBNull.
		/// </summary>
		public static bool isExist(object scalar)
		{
			// A query with no row returns null, and a row with a NULL column returns DBNull; both
			// count as not found.
			return !Util.IsDbNullOrNull(scalar);
		}

		/// <summary>
		/// Adds a parameter whose value may be null; null is stored as DBNull.
		/// </summary>
		public static void AddInParameterWithNullableValue(this Database db, DbCommand cmd, string name, DbType dbType, object value)
		{
			// A null value is passed to the provider as DBNull.Value.
			db.AddInParameter(cmd, name, dbType, value ?? DBNull.Value);
		}

		/// <summary>
		/// 优化索引：为表单的唯一键、关联键、自动完成与查询所用字段建立 X_ 索引，删去不再需要的 X_ 索引。
		/// templets 为 null 时处理全部表单。
		/// </summary>
		public static void OptimizeIndex(List<Templet> templets)
		{
			Database db = Sys.db;
			if (templets == null) templets = Templets.getTemplets();
			// Maps each table name to the field names that need an index; both the table and field
			// keys ignore case.
			var dic = new Dictionary<string, HashSet<string>>(StringComparer.OrdinalIgnoreCase);
			foreach (Templet t in templets)
			{
				// Every templet's own table gets an entry even when it needs no indexes, so that
				// table's unneeded indexes are still dropped below.
				if (!dic.ContainsKey(t.TableName)) dic[t.TableName] = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
				if (t.UnionKeys != null)
					foreach (string key in t.UnionKeys) AddFieldToDic(dic, t.TableName, key);
				if (t.Relations != null)
					foreach (Relation r in t.Relations)
					{
						// A relation needs its key field indexed on this templet's table and its
						// foreign key indexed on the target templet's table, when that templet is
						// found.
						AddFieldToDic(dic, t.TableName, r.KeyField);
						Templet target = Templets.getTempletById(r.TargetTempletId);
						if (target != null) AddFieldToDic(dic, target.TableName, r.ForeignKeyField);
					}
				foreach (Field f in Fields.getStaticFields(t.ID))
				{
					if (f.AutoComplete.HasValue && !string.IsNullOrEmpty(f.AutoComplete.Value.TempletTable))
					{
						AutoComplete ac = f.AutoComplete.Value;
						// Auto-complete and query lookups read another table, so the fields they
						// match and filter on are recorded against that source table.
						AddFieldToDic(dic, ac.DynConditions, ac.TempletTable, t.TableName);
						AddFilterFieldToDic(dic, ac.TempletTable, ac.Filter);
					}
					if (f.Query.HasValue && !string.IsNullOrEmpty(f.Query.Value.TempletTable))
					{
						Query q = f.Query.Value;
						AddFieldToDic(dic, q.DynConditions, q.TempletTable, t.TableName);
						AddFilterFieldToDic(dic, q.TempletTable, q.Filter);
					}
				}
			}

			foreach (KeyValuePair<string, HashSet<string>> kv in dic)
			{
				// Only tables of the templets being optimised lose unneeded indexes; a table that is
				// only the target of a relation keeps the indexes it has.
				bool own = templets.Exists(t => string.Equals(t.TableName, kv.Key, StringComparison.OrdinalIgnoreCase));
				// The index names from getIndex are compared with Comm.IndexPrefix plus the field
				// name, ignoring case.
				List<string> existing = getIndex(db, kv.Key);
				foreach (string fieldName in kv.Value)
				{
					string indexName = Comm.IndexPrefix + fieldName;
					// Only missing indexes are created. TryExecute's result is not checked, so a
					// failed create does not stop the other tables.
					if (!existing.Exists(x => string.Equals(x, indexName, StringComparison.OrdinalIgnoreCase)))
						TryExecute(db, "create index [" + EscapeIdentifier(indexName) + "] on [" + EscapeIdentifier(kv.Key) + "] ([" + EscapeIdentifier(fieldName) + "])");
				}
				if (!own) continue;
				foreach (string indexName in existing)
				{
					// The prefix is cut off each existing index name to recover the field name;
					// for example, Comm.IndexPrefix plus "Code" is dropped when "Code" is no
					// longer needed.
					if (!kv.Value.Contains(indexName.Substring(Comm.IndexPrefix.Length)))
						TryExecute(db, "drop index [" + EscapeIdentifier(indexName) + "] on [" + EscapeIdentifier(kv.Key) + "]");
				}
			}
		}

		private static bool NeedAddInfoClickTimes(Database a)
		{
			// The update sets a column to itself on no row, so data is never changed; it fails
			// only when the table or column is missing, and that failure means the upgrade is
			// needed.
			return !TryExecute(a, "update [Info] set ClickTimes = ClickTimes where ID < 0");
		}

		private static bool NeedAddFolderLastMender(Database a)
		{
			return !TryExecute(a, "update [TempletFolders] set LastMender = LastMender where ID < 0");
		}

		private static bool NeedAddRoleSmsAllowSend(Database a)
		{
			// "1 <> 1" matches no row whatever the table's keys are, so this probe does not depend
			// on an ID column.
			return !TryExecute(a, "update [RolePower] set Sms_AllowSend = Sms_AllowSend where 1 <> 1");
		}

		private static bool NeedAddTempletPowerAllowAdd(Database a)
		{
			return !TryExecute(a, "update [TempletPower] set AllowAdd = AllowAdd where 1 <> 1");
		}

		private static bool NeedWidenAutoComplete(Database a)
		{
			// Access always reports false, so the AutoComplete column is never widened there.
			if (Sys.IsAccess)
			{
				return false;
			}
			// syscolumns gives the length in bytes, so nvarchar(4000) shows as 8000. If no row is
			// found, ExecuteScalar returns null, Convert.ToInt32 turns that into 0, and the result
			// is true.
			string commandText = "SELECT col.length as ColumnLength ,col.Name as ColumnName, COLUMNPROPERTY(col.id,col.name,'PRECISION')as ColumnCount ,types.name as ColumnTypeName FROM syscolumns col\r\nLEFT JOIN sysobjects tab ON col.id=tab.id \r\nLEFT JOIN systypes types ON col.xtype=types.xusertype \r\nWHERE tab.Name='Fields' AND col.Name='AutoComplete'";
			return Convert.ToInt32(a.ExecuteScalar(CommandType.Text, commandText)) < 8000;
		}

		private static bool NeedAddTempletRelations(Database a)
		{
			return !TryExecute(a, "update [Templets] set Relations = Relations where ID < 0");
		}

		private static bool HasHtmlTemplets(Database a)
		{
			bool result;
			try
			{
				// Any error, such as a missing table or column, is caught and counts as no HTML
				// templets, so UpdateV2_0 is skipped.
				result = ((int)a.ExecuteScalar(CommandType.Text, "select count(*) from Templets where ViewSetting like '%<UseHtmlTemplet>%'") > 0);
			}
			catch
			{
				result = false;
			}
			return result;
		}

		private static bool NeedAddTempletPowerReadComment(Database a)
		{
			return !TryExecute(a, "update [TempletPower] set ReadComment = ReadComment where 1 <> 1");
		}

		private static bool NeedAddWorkFlowOptions(Database a)
		{
			return !TryExecute(a, "update [WorkFlow] set [Options] = [Options] where 1 <> 1");
		}

		private static bool NeedAddTempletPowerVisible(Database a)
		{
			return !TryExecute(a, "update [TempletPower] set [Visible] = [Visible] where 1 <> 1");
		}

		private static bool NeedAddTempletGenerators(Database a)
		{
			return !TryExecute(a, "update [Templets] set [Generators] = [Generators] where 1 <> 1");
		}

		private static bool NeedAddHistoryMent(Database a)
		{
			return !TryExecute(a, "update [History] set [Ment] = [Ment] where 1 <> 1");
		}

		private static bool NeedAddTempletOperations(Database a)
		{
			return !TryExecute(a, "update [Templets] set [Operations] = [Operations] where 1 <> 1");
		}

		private static bool NeedAddUserWeixin(Database a)
		{
			return !TryExecute(a, "update [UserExInfo] set [Weixin] = [Weixin] where 1 <> 1");
		}

		private static bool NeedAddRemindCheckMoment(Database a)
		{
			return !TryExecute(a, "update [Remind] set [CheckMoment] = [CheckMoment] where 1 <> 1");
		}

		private static bool NeedAddRoleUserAdmin(Database a)
		{
			return !TryExecute(a, "update [RolePower] set [UserAdmin] = [UserAdmin] where 1 <> 1");
		}

		public static bool NeedUpgrade17(Database db)
		{
			// The count comes back as an int here; the test is true when Vars has no "OptimizeDB"
			// row.
			return (int)db.ExecuteScalar(CommandType.Text, "select count(*) from Vars where [Key] = 'OptimizeDB'") == 0;
		}

		private static bool NeedAddTempletValidator(Database a)
		{
			return !TryExecute(a, "update [Templets] set [Validator] = [Validator] where 1 <> 1");
		}

		private static bool NeedAddTempletExtSetting(Database a)
		{
			return !TryExecute(a, "update [Templets] set [ExtSetting] = [ExtSetting] where 1 <> 1");
		}

		private static bool NeedCreateTokens(Database a)
		{
			return !TryExecute(a, "update [Tokens] set [ID] = [ID] where 1 <> 1");
		}

		private static bool NeedAddInfoAudited(Database a)
		{
			return !TryExecute(a, "update [Info] set [Audited] = [Audited] where 1 <> 1");
		}

		private static bool NeedAddRemindOptions(Database a)
		{
			return !TryExecute(a, "update [Remind] set [Options] = [Options] where 1 <> 1");
		}

		private static bool NeedAddReadLogUid(Database a)
		{
			return !TryExecute(a, "update ReadLog set [uid] = [uid] where 1 <> 1");
		}

		private static bool NeedAddInfoExt(Database a)
		{
			return !TryExecute(a, "update [Info] set [Ext] = [Ext] where 1 <> 1");
		}

		private static bool NeedAddUpgradeMark(Database a)
		{
			// True only when Vars has no "UpgradeMark" row; the mark's value is read later by
			// IsUpgradeMarkUnset and the below-N tests.
			return (int)a.ExecuteScalar(CommandType.Text, "select count(*) from Vars where [Key] = 'UpgradeMark'") == 0;
		}

		private static bool NeedAddAppBindProfile(Database a)
		{
			return !TryExecute(a, "update [AppBinds] set [Profile] = [Profile] where 1 <> 1");
		}

		private static bool NeedAddUserMore(Database a)
		{
			return !TryExecute(a, "update [UserExInfo] set [More] = [More] where 1 <> 1");
		}

		private static bool HasUserShAddress(Database a)
		{
			// Unlike the tests around it, success here means the old column exists and should be
			// moved.
			return TryExecute(a, "update [UserExInfo] set [Sh_Address] = [Sh_Address] where 1 <> 1");
		}

		private static bool NeedAddVsTempTime(Database a)
		{
			return !TryExecute(a, "update [VsTemp] set [Time] = [Time] where 1 <> 1");
		}

		private static bool IsUpgradeMarkUnset(Database a)
		{
			// A NULL Remark counts as unset. If the row is missing, ExecuteScalar gives null, the
			// string cast gives null, TryParse fails, and the result is false. A Remark of "0"
			// gives true, while "3" or "abc" gives false.
			object obj = a.ExecuteScalar(CommandType.Text, "select Remark from Vars where [Key] = 'UpgradeMark'");
			if (Convert.IsDBNull(obj))
			{
				return true;
			}
			int mark;
			if (!int.TryParse(obj as string, out mark))
			{
				return false;
			}
			return mark < 1;
		}
	}
}
