/*
 * Schema and data migrations, one private static method per version step, each taking an
 * Enterprise Library Database and choosing Access or SQL Server syntax through Sys.IsAccess. Most
 * steps send each statement through TryExecute on its own. The V20 step instead runs its DDL and
 * row rewrite in one transaction on its own connection and rolls back on failure. Some steps
 * depend on others: V20 reads the Validator column that AddTempletValidator adds, and
 * AddUpgradeMark inserts into the AppBinds table that UpVers16 creates.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Data.Common;
using System.Collections.Generic;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;

namespace velleno
{
	public static partial class DbHelper
	{
		/// <summary>
		/// Adds the Validator column to Templets and renames chart types inside ViewSetting. One
		/// update command is built once and reused for every row, with only its parameter values
		/// changed.
		/// </summary>
		private static void AddTempletValidator(Database db)
		{
			#region 5.0改造

			DbCommand cmd = db.GetSqlStringCommand(
				"update Templets set ViewSetting = @ViewSetting where ID = @ID");
			db.AddInParameter(cmd, "ViewSetting", DbType.String, "");
			// BuildParameterName adds the provider's parameter prefix, so the lookup finds the
			// parameter under either dialect.
			DbParameter xml = cmd.Parameters[db.BuildParameterName("ViewSetting")];
			if (Sys.IsAccess)
				TryExecute(db, "ALTER TABLE [Templets] ADD COLUMN [Validator] memo");
			else
				TryExecute(db, "ALTER TABLE [Templets] ADD [Validator] nvarchar(2000)");
			db.AddInParameter(cmd, "ID", DbType.Int32, 0);
			DbParameter id = cmd.Parameters[db.BuildParameterName("ID")];
			// The filter picks rows containing "gram", which covers both Histogram and
			// ParetoDiagram. Rows matched for another reason are written back unchanged.
			var ds = db.ExecuteDataSet(
				CommandType.Text, "select ID, ViewSetting from Templets where ViewSetting like '%gram%'");
			foreach (DataRow dr in ds.Tables[0].Rows)
			{
				// LIKE never matches NULL, so every selected ViewSetting is a string and the
				// Replace calls are reached with a value.
				string vs = dr[1] as string;
				// For example, "<ChartType>Histogram</ChartType>" becomes
				// "<ChartType>bar</ChartType>", and ParetoDiagram becomes line.
				xml.Value = vs.Replace(
					"<ChartType>Histogram</ChartType>", "<ChartType>bar</ChartType>").Replace("<ChartType>ParetoDiagram</ChartType>", "<ChartType>line</ChartType>");
				id.Value = (int)dr[0];
				db.ExecuteNonQuery(cmd);
			}

			#endregion
		}
		#region 下一个可用版本号 21

		/// <summary>升级到V20</summary>
		private static void UpVers20(Database db)
		{
			#region 改造插入与修改表单

			DbCommand cmd = db.GetSqlStringCommand("update Templets set ExtSetting = @ExtSetting where ID = @ID");
			db.AddInParameter(cmd, "ExtSetting", DbType.String, "");
			// The parameters are taken by index because they were added in this order: ExtSetting
			// first, then ID.
			DbParameter xml = cmd.Parameters[0];
			db.AddInParameter(cmd, "ID", DbType.Int32, 0);
			DbParameter id = cmd.Parameters[1];
			// The old columns are read before the transaction starts and before they are dropped,
			// so the loop works from this snapshot.
			DataSet ds = db.ExecuteDataSet(
				CommandType.Text, "select ID, PriceField, EShop, CommentSetting, Validator from Templets");
			string sql;
			Eshop eshop;
			TempletExtSetting tes = null;
			var cnn = db.CreateConnection();
			try
			{
				cnn.Open();
				// The ALTERs, the per-row updates and the drops all share this transaction. A
				// failure anywhere leaves the table as it was.
				DbTransaction tran = cnn.BeginTransaction();
				try
				{
					if (Sys.IsAccess)
						db.ExecuteNonQuery(tran, CommandType.Text, "ALTER TABLE [Templets] ADD COLUMN [ExtSetting] memo");
					else
						db.ExecuteNonQuery(tran, CommandType.Text, "ALTER TABLE [Templets] ADD [ExtSetting] nvarchar(max)");
					foreach (DataRow dr in ds.Tables[0].Rows)
					{
						// New objects are made for each row, so no setting carries over from the
						// previous template.
						tes = new TempletExtSetting();
						eshop = new Eshop();
						// A DBNull in EShop makes this cast throw, which rolls back the whole
						// upgrade.
						eshop.Enabled = (bool)dr["EShop"];
						eshop.PriceField = Util.AsText(dr["PriceField"]);
						tes.Eshop = eshop;
						sql = Util.AsText(dr["CommentSetting"]);
						if (!string.IsNullOrEmpty(sql))
							tes.CommentSetting = Util.XmlDeserialize<CommentSetting>(sql);
						// "as string" turns DBNull into null, so a template without a validator
						// gets no Filter.
						sql = dr["Validator"] as string;
						if (!string.IsNullOrEmpty(sql))
							tes.Validator = Util.XmlDeserialize<Filter>(sql);
						// All four old columns are folded into one serialized ExtSetting value for
						// this row.
						xml.Value = tes.ToDBString();
						id.Value = (int)dr["ID"];
						db.ExecuteNonQuery(cmd, tran);
					}
					if (!Sys.IsAccess)
					{
						// SQL Server will not drop a column that a default constraint still
						// references, so these named defaults go first. IF EXISTS turns each
						// statement into a no-op when that name is absent.
						db.ExecuteNonQuery(tran, CommandType.Text, "IF EXISTS (SELECT * FROM dbo.sysobjects WHERE id = OBJECT_ID(N'[DF__Templets__EShop__05D8E0BE]') AND type = 'D') ALTER TABLE [Templets] DROP constraint DF__Templets__EShop__05D8E0BE");
						db.ExecuteNonQuery(tran, CommandType.Text, "IF EXISTS (SELECT * FROM dbo.sysobjects WHERE id = OBJECT_ID(N'[DF__Templets__EShop__4AB81AF0]') AND type = 'D') ALTER TABLE [Templets] DROP constraint DF__Templets__EShop__4AB81AF0");
					}
					// The columns are dropped only after their values have been copied into
					// ExtSetting for every row.
					db.ExecuteNonQuery(tran, CommandType.Text, "ALTER TABLE [Templets] DROP COLUMN [EShop]");
					db.ExecuteNonQuery(tran, CommandType.Text, "ALTER TABLE [Templets] DROP COLUMN [PriceField]");
					db.ExecuteNonQuery(tran, CommandType.Text, "ALTER TABLE [Templets] DROP COLUMN [CommentSetting]");
					db.ExecuteNonQuery(tran, CommandType.Text, "ALTER TABLE [Templets] DROP COLUMN [Validator]");
					tran.Commit();
				}
				catch (Exception ex)
				{
					tran.Rollback();
					// The new exception carries only the message text of the caught one.
					throw new Exception("升级数据库结构到V20时出错：" + ex.Message);
				}
			}
			finally
			{
				// The connection is released whether the transaction committed or rolled back.
				if (cnn != null)
					cnn.Dispose();
			}

			#endregion
		}

		/// <summary>升级到V19</summary>
		private static void UpVers19(Database db)
		{
			#region 添加令牌表

			// Tokens is keyed by a 10-character ID. Valid defaults to false only in the Access
			// form.
			if(Sys.IsAccess)
				TryExecute(db, "create table [Tokens] ([ID] TEXT(10) PRIMARY KEY, [User] TEXT(255) NOT NULL, Valid yesno default false, [From] DATETIME NOT NULL, [To] DATETIME NOT NULL)");
			else
				TryExecute(db, "create table [Tokens] ([ID] varchar(10) NOT NULL, [User] nvarchar(255) NOT NULL, [Valid] bit NOT NULL, [From] datetime NOT NULL, [To] datetime NOT NULL, CONSTRAINT [PK_Tokens] PRIMARY KEY CLUSTERED ([ID] ASC))");

			#endregion
		}

		/// <summary>升级到V18</summary>
		private static void AddInfoAudited(Database db)
		{
			#region 改造 Info，InfoComment 表

			if (Sys.IsAccess)
			{
				TryExecute(db, "ALTER TABLE [Info] ADD COLUMN Audited yesno default false");
				TryExecute(db, "ALTER TABLE [InfoComment] ADD COLUMN Audited yesno default false");
			}
			else
			{
				TryExecute(db, "ALTER TABLE [Info] ADD [Audited] bit default 0");
				TryExecute(db, "ALTER TABLE [InfoComment] ADD Audited bit default 0");
			}
			// Existing rows are set to true explicitly after the column is added. Comm.DbTrue
			// supplies the literal that the current dialect uses for true.
			TryExecute(db, "update [Info] set Audited = " + Comm.DbTrue);
			TryExecute(db, "update [InfoComment] set Audited = " + Comm.DbTrue);

			#endregion
		}

		/// <summary>升级到V17</summary>
		private static void UpVers17(Database db)
		{
			#region 3.0 插入 [Plans] 表

			// Plans is created in dialect-specific form, and Remind gets an Options column in the
			// same step.
			if (Sys.IsAccess)
			{
				TryExecute(db,
					"create table [Plans] ([ID] AUTOINCREMENT PRIMARY KEY, FlowID INTEGER NOT NULL default 0, Builder TEXT(255) NOT NULL, Period memo NOT NULL, MaxTimes INTEGER NOT NULL default 0, Times INTEGER NOT NULL default 0, NextTime DATETIME NOT NULL, LastTime DATETIME, Enabled yesno default true, CreatTime DATETIME default now(), Options memo)");
				TryExecute(db, "ALTER TABLE [Remind] ADD COLUMN [Options] memo");
			}
			else
			{
				TryExecute(db,
					"create table [Plans] ([ID] int IDENTITY(1,1) PRIMARY KEY, FlowID int not null default 0, Builder nvarchar(255) NOT NULL, Period nvarchar(2000) NOT NULL, MaxTimes int NOT NULL default 0, Times int NOT NULL default 0, NextTime datetime NOT NULL, LastTime datetime, Enabled bit default 1, CreatTime datetime default getdate(), Options nvarchar(4000))");
				TryExecute(db, "ALTER TABLE [Remind] ADD [Options] nvarchar(max)");
			}
			// The index statements are identical for both dialects, so they follow the branch.
			TryExecute(db, "create index SX_Builder on [Plans] (Builder)");
			TryExecute(db, "create index SX_FlowID on [Plans] (FlowID desc)");
			TryExecute(db, "create index SX_NextTime on [Plans] (NextTime desc)");

			#endregion
		}

		/// <summary>升级到V16</summary>
		private static void UpVers16(Database db)
		{
			#region 插入[AppBinds] 表

			/* Microsoft SQL */
			if (!Sys.IsAccess)
				TryExecute(db, "create table [AppBinds] (AppID varchar(32) NOT NULL, AppUser varchar(32) NOT NULL, UserName nvarchar(255) NOT NULL, Profile nvarchar(4000))");
			else
			/* MS Access */
				TryExecute(db, "create table [AppBinds] (AppID TEXT(32) NOT NULL, AppUser TEXT(32) NOT NULL, UserName TEXT(255) NOT NULL, Profile memo)");
			// Each lookup column of AppBinds gets its own index.
			TryExecute(db, "create index SX_AppID on [AppBinds] (AppID)");
			TryExecute(db, "create index SX_AppUser on [AppBinds] (AppUser)");
			TryExecute(db, "create index SX_UserName on [AppBinds] (UserName)");

			#endregion
		}

		/// <summary>升级到V15</summary>
		private static void AddUserMore(Database db)
		{
			// 增加一个　More 字段

			if (Sys.IsAccess)
				TryExecute(db, "ALTER TABLE [UserExInfo] ADD COLUMN More memo");
			else
				TryExecute(db, "ALTER TABLE [UserExInfo] ADD More nvarchar(2048)");
		}

		/// <summary>升级到V14</summary>
		private static void UpgradeUserShAddress(Database db)
		{
			// 删除一些账户字段
			TryExecute(db, "ALTER TABLE [UserExInfo] DROP COLUMN InvoiceTitle");
			// Each column is dropped in its own statement rather than in one ALTER.
			TryExecute(db, "ALTER TABLE [UserExInfo] DROP COLUMN Sh_Address");
			TryExecute(db, "ALTER TABLE [UserExInfo] DROP COLUMN Sh_Zip");
			TryExecute(db, "ALTER TABLE [UserExInfo] DROP COLUMN Sh_Name");
			TryExecute(db, "ALTER TABLE [UserExInfo] DROP COLUMN Sh_Phone");
			TryExecute(db, "ALTER TABLE [UserExInfo] DROP COLUMN Sh_Way");
			TryExecute(db, "ALTER TABLE [UserExInfo] DROP COLUMN Pay_Way");
		}
		#endregion 升级到V14 结束

		/// <summary>升级到V13</summary>
		private static void UpVers13(Database db)
		{
			# region 插入 VsTemp 表

			if (Sys.IsAccess)
				TryExecute(db,
					"create table [VsTemp] (ID TEXT(20) NOT NULL PRIMARY KEY, Data IMAGE, [Time] DATETIME NOT NULL default now())");
			else
				TryExecute(db,
					"create table [VsTemp] (ID varchar(20) NOT NULL PRIMARY KEY, Data varbinary(max), [Time] datetime NOT NULL default getdate())");
			// VsTemp rows carry a creation time, and this index supports lookups by that time.
			TryExecute(db, "create index SX_Time on [VsTemp] ([Time])");

			#endregion
		}

		/// <summary> 升级到V12</summary>
		private static void AddUpgradeMark(Database db)
		{
			#region 迁移 VDR 绑定信息

			// The default Qy app is used if it is a Service app. Otherwise the first Service app
			// met while iterating QyApps is used, and if there is none, no binding is copied.
			QyApp defapp = Sys.Weixin.getDefaultQyApp();
			if (defapp == null || defapp.Type != WeixinAppType.Service)
				foreach (KeyValuePair<string, QyApp> q in Sys.Weixin.QyApps)
					if (q.Value.Type == WeixinAppType.Service)
					{
						defapp = q.Value;
						break;
					}
			if (defapp != null && defapp.Type == WeixinAppType.Service)
			{
				// 绑定之前的VDR信息
				DbCommand cmd = db.GetSqlStringCommand("insert into AppBinds (AppID, AppUser, UserName) select @AppID, Weixin, UserName from UserExInfo where Weixin > ''");
				// A null CorpID is stored as an empty string.
				db.AddInParameter(cmd, "AppID", DbType.String, defapp.CorpID ?? "");
				db.ExecuteNonQuery(cmd);
			}
			// The update is tried first, and the insert runs only when no UpgradeMark row exists.
			// Either way exactly one row ends up with Remark '1'.
			if (db.ExecuteNonQuery(CommandType.Text, "update Vars set Remark = '1' where [Key] = 'UpgradeMark'") < 1)
				db.ExecuteNonQuery(CommandType.Text, "insert into Vars ([Key], Remark) values ('UpgradeMark', '1')");

			#endregion
		}
	}
}
