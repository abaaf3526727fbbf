/*
 * Holds the individual schema upgrade steps for the application database, written for both Access
 * and T-SQL dialects. A set of probes reads the 'UpgradeMark' value in Vars or tries a no-op
 * update against a column; each probe answers whether a given change still has to be applied. The
 * upgrade methods then add or drop columns and create tables through TryExecute, which swallows
 * any failure. Because of that, most DDL can be run again on a database that already has the
 * change. Only a few data-fixing statements run unguarded and can throw.
 */
using velleno.Model;
using System;
using System.Data;
using System.Data.Common;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Collections.Generic;

namespace velleno
{
    public static partial class DbHelper
    {
        /// <summary>
        /// The Remark is parsed as an integer and compared with the threshold. A missing row or a
        /// null Remark counts as below, so "3" gives true and "4" gives false. A non-numeric Remark
        /// such as "x" fails TryParse and gives false, as does a non-string value, since the
        /// as-cast yields null.
        /// </summary>
        private static bool IsUpgradeMarkBelow4(Database db)
        {
            object obj = db.ExecuteScalar(CommandType.Text, "select Remark from Vars where [Key] = 'UpgradeMark'");
            int upgradeMark;
            return Util.IsDbNullOrNull(obj) || (int.TryParse(obj as string, out upgradeMark) && upgradeMark < 4);
        }

        /// <summary>
        /// The where clause 1 &lt;&gt; 1 matches no row, so the update changes nothing. It can only
        /// fail when the statement cannot be compiled, for example when the column is absent. Any
        /// other exception is also reported as missing.
        /// </summary>
        private static bool FieldRemarkMissing(Database db)
        {
            return !TryExecute(db, "update [Fields] set [Remark] = [Remark] where 1 <> 1");
        }

        /// <summary>
        /// Works the same way as FieldRemarkMissing, but for the Auto column of Tasks.
        /// </summary>
        private static bool TasksAutoMissing(Database db)
        {
            return !TryExecute(db, "update [Tasks] set [Auto] = [Auto] where 1 <> 1");
        }

        /// <summary>
        /// Same no-op probe, aimed at the AppType column of AppBinds.
        /// </summary>
        private static bool AppBindsAppTypeMissing(Database db)
        {
            return !TryExecute(db, "update [AppBinds] set [AppType] = [AppType] where 1 <> 1");
        }

        /// <summary>
        /// Same logic as IsUpgradeMarkBelow4 with a threshold of 5; "4" gives true and "5" gives
        /// false.
        /// </summary>
        private static bool IsUpgradeMarkBelow5(Database db)
        {
            object obj = db.ExecuteScalar(CommandType.Text, "select Remark from Vars where [Key] = 'UpgradeMark'");
            int upgradeMark;
            return Util.IsDbNullOrNull(obj) || (int.TryParse(obj as string, out upgradeMark) && upgradeMark < 5);
        }

        /// <summary>
        /// Same logic with a threshold of 6; a null or missing mark also counts as below.
        /// </summary>
        private static bool IsUpgradeMarkBelow6(Database db)
        {
            object obj = db.ExecuteScalar(CommandType.Text, "select Remark from Vars where [Key] = 'UpgradeMark'");
            int upgradeMark;
            return Util.IsDbNullOrNull(obj) || (int.TryParse(obj as string, out upgradeMark) && upgradeMark < 6);
        }

        /// <summary>
        /// Same no-op probe, aimed at the FormData column of Plans.
        /// </summary>
        private static bool PlansFormDataMissing(Database db)
        {
            return !TryExecute(db, "update [Plans] set [FormData] = [FormData] where 1 <> 1");
        }

        /// <summary>
        /// An extension method that reports success as true. Every exception is caught and turned
        /// into false, so callers can fire DDL that may already have been applied.
        /// </summary>
        internal static bool TryExecute(this Database db, string sql)
        {
            try
            {
                db.ExecuteNonQuery(CommandType.Text, sql);
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Folds the old per-template view columns into the ViewSetting XML and then drops those
        /// columns. It also adds the Info, InfoComment and Tags tables and the Info_* role
        /// permissions.
        /// </summary>
        private static void UpgradeTempletsAndInfo(Database db, DatabaseType currentDatabaseType)
        {
            try
            {
                // Each template row gets one combined ViewSetting. Any error, whether a bad XML
                // value, a missing column on a second run, or a cast failure, ends the loop and
                // is passed on, so the column drops below do not run. Rows already rewritten stay
                // rewritten.
                using (IDataReader dr = db.ExecuteReader(CommandType.Text, "select * from Templets"))
                    while (dr.Read())
                    {
                        // The row's existing ViewSetting XML is the starting point; an empty or
                        // null value starts from defaults.
                        ViewSetting vs;
                        string vsXml;
                        if (Convert.IsDBNull(dr["ViewSetting"]) || string.IsNullOrEmpty(vsXml = (string)dr["ViewSetting"]))
                            vs = new ViewSetting();
                        else
                            vs = Util.XmlDeserialize<ViewSetting>(vsXml);
                        // DefaultView is read as a byte and then cast to the enum, so a column of
                        // another numeric type would fail the cast.
                        if (!Convert.IsDBNull(dr["DefaultView"]))
                            vs.DefaultView = (DataViews)(byte)dr["DefaultView"];
                        // vsXml is reused here to hold the DefaultSort XML.
                        vsXml = Convert.IsDBNull(dr["DefaultSort"]) ? "" : (string)dr["DefaultSort"];
                        if (!string.IsNullOrEmpty(vsXml))
                            vs.DefaultSort = Util.XmlDeserialize<SortSetting>(vsXml);
                        if (!Convert.IsDBNull(dr["HtmlTemplet"]))
                        {
                            if (vs.DetailSetting.HtmlTemplets == null)
                                vs.DetailSetting.HtmlTemplets = new List<FreeLayout>();
                            // A stored HtmlTemplet becomes one named free layout, appended to any
                            // that the XML already held.
                            vs.DetailSetting.HtmlTemplets.Add(new FreeLayout("未命名", (string)dr["HtmlTemplet"]));
                        }
                        // The same literal name is used for the layout added above, so the flag
                        // selects that layout as current.
                        if (!Convert.IsDBNull(dr["UseHtmlTemplet"]) && (bool)dr["UseHtmlTemplet"])
                            vs.DetailSetting.CurrentHtmlTemplet = "未命名";
                        // Each row is written back by ID while the reader is still open.
                        DbCommand comm = db.GetSqlStringCommand("update Templets set ViewSetting = @ViewSetting where ID = @ID");
                        db.AddInParameter(comm, "ViewSetting", DbType.String, Util.XmlSerialiaze(vs));
                        db.AddInParameter(comm, "ID", DbType.Int32, dr["ID"]);
                        db.ExecuteNonQuery(comm);
                    }
            }
            catch { throw; }
            // These are the columns whose data was moved into ViewSetting, plus other columns that
            // are no longer used; each drop is attempted on its own.
            string[] columnsRemove = new string[]{"DisAdd", "DisEdit", "DisDel", "DisRead", "DisExport", "DefaultView", "DefaultSort", "TempletFiles", "HtmlTemplet", "UseHtmlTemplet", "AllowComment"};
            if (currentDatabaseType == DatabaseType.Access)
            {
                foreach (string colName in columnsRemove)
                    TryExecute(db, "ALTER TABLE [Templets] DROP COLUMN " + colName);
                TryExecute(db, "ALTER TABLE [Templets] ADD COLUMN SecOptions memo");
                TryExecute(db, "ALTER TABLE [OrderDetail] ADD COLUMN Remark memo");

                // Access DDL uses AUTOINCREMENT, memo, yesno and now(). If the table already
                // exists, creation fails silently.
                TryExecute(db, "create table [Info] ([ID] AUTOINCREMENT PRIMARY KEY, [Title] TEXT(255) NOT NULL, [Content] memo NOT NULL, [Attach] memo, [Time] DATETIME default now(),EditTime DATETIME,Author TEXT(255) NOT NULL,Tags TEXT(255),Summary memo,SecLevel INTEGER NOT NULL default 0,AllowComment yesno default false,AtTop yesno default false,ClickTimes INTEGER NOT NULL default 0,Readers memo)");
                TryExecute(db, "create table [InfoComment] ([ID] AUTOINCREMENT PRIMARY KEY, InfoID INTEGER NOT NULL default 0, [UserName] TEXT(255) NOT NULL, [Content] memo NOT NULL, [Time] DATETIME default now(),EditTime DATETIME)");
                TryExecute(db, "create table [Tags] ([Tag] TEXT(50) NOT NULL, InfoID INTEGER NOT NULL default 0, PRIMARY KEY(Tag, InfoID))");

                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN Info_AllowPublish yesno default false");
                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN Info_AllowRead yesno default false");
                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN Info_ReadLevel INTEGER default -1");
                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN Info_AllowComment yesno default false");
                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN Info_AllowAdmin yesno default false");
            }
            else
            {
                foreach (string colName in columnsRemove)
                {
                    // In SQL Server a column with a default cannot be dropped until its
                    // DF_Templets_<name> constraint is gone. The attempt is ignored when no such
                    // constraint exists.
                    TryExecute(db, "ALTER TABLE [Templets] DROP constraint DF_Templets_" + colName);
                    TryExecute(db, "ALTER TABLE [Templets] DROP COLUMN " + colName);
                }
                TryExecute(db, "ALTER TABLE [Templets] ADD SecOptions nvarchar(2048)");
                // The column is widened so the combined XML written above fits.
                TryExecute(db, "ALTER TABLE [Templets] ALTER COLUMN ViewSetting nvarchar(max)");
                TryExecute(db, "create table [Info] ([ID] int IDENTITY(1,1) PRIMARY KEY, [Title] nvarchar(255) NOT NULL, [Content] nvarchar(max) NOT NULL, [Attach] nvarchar(max), [Time] datetime default getdate(),EditTime datetime,Author nvarchar(255) NOT NULL,Tags nvarchar(255),Summary nvarchar(500),SecLevel int NOT NULL default 0,AllowComment bit default 0,AtTop bit default 0,ClickTimes int default 0,Readers nvarchar(4000))");
                TryExecute(db, "create table [InfoComment] ([ID] int IDENTITY(1,1) PRIMARY KEY, InfoID int not null default 0, [UserName] nvarchar(255) NOT NULL, [Content] nvarchar(max) NOT NULL, [Time] datetime default getdate(),EditTime datetime)");
                TryExecute(db, "create table [Tags] ([Tag] nvarchar(50) NOT NULL, InfoID int NOT NULL default 0, PRIMARY KEY(Tag, InfoID))");
                TryExecute(db, "ALTER TABLE [OrderDetail] ADD Remark nvarchar(1024)");
                TryExecute(db, "ALTER TABLE [RolePower] ADD Info_AllowPublish bit default 0");
                TryExecute(db, "ALTER TABLE [RolePower] ADD Info_AllowRead bit default 0");
                TryExecute(db, "ALTER TABLE [RolePower] ADD Info_ReadLevel int default -1");
                TryExecute(db, "ALTER TABLE [RolePower] ADD Info_AllowComment bit default 0");
                TryExecute(db, "ALTER TABLE [RolePower] ADD Info_AllowAdmin bit default 0");
            }
            // This runs for both database types. It resets the Info permissions of every role to
            // off, with a read level of -1, each time the step runs.
            TryExecute(db, "update [RolePower] set Info_AllowPublish = 0, Info_AllowRead = 0, Info_ReadLevel = -1, Info_AllowComment = 0, Info_AllowAdmin = 0");
        }

        /// <summary>
        /// Adds a FolderID to templates and a TempletFolders table whose ParentID defaults to 0.
        /// </summary>
        private static void UpgradeTempletFolders(Database db, DatabaseType currentDatabaseType)
        {
            if (currentDatabaseType == DatabaseType.Access)
            {
                TryExecute(db, "ALTER TABLE [Templets] ADD COLUMN FolderID INTEGER default 0");
                TryExecute(db, "create table [TempletFolders] ([ID] AUTOINCREMENT PRIMARY KEY, [FolderName] TEXT(255) NOT NULL, [ParentID] INTEGER NOT NULL default 0, [BuildTime] DATETIME default Now(), Builder TEXT(255), LastMender TEXT(255))");
            }
            else
            {
                TryExecute(db, "ALTER TABLE [Templets] ADD FolderID int default 0");
                TryExecute(db, "create table [TempletFolders] ([ID] int IDENTITY(1,1) PRIMARY KEY, [FolderName] nvarchar(255) NOT NULL, [ParentID] int not null default 0, [BuildTime] DATETIME DEFAULT GETDATE(),[Builder] nvarchar(255),[LastMender] nvarchar(255))");
            }
            // This statement is not guarded, so it throws if FolderID could not be added. In SQL
            // Server, adding a nullable column leaves existing rows null despite the default, and
            // this update sets them to 0.
            db.ExecuteNonQuery(CommandType.Text, "update [Templets] set FolderID = 0 where FolderID is null");
        }

        /// <summary>
        /// Adds seven messaging permission columns to RolePower and a RealName column to
        /// UserExInfo.
        /// </summary>
        private static void UpgradeMessagePowers(Database db, DatabaseType currentDatabaseType)
        {
            string[] columnsAdd = new string[]{"Sms_AllowSend", "Sms_AllowBatchSend", "Sms_AllowReceive", "Msg_AllowSend", "Msg_AllowBatchSend", "Mail_AllowSend", "Mail_AllowBatchSend"};
            if (currentDatabaseType == DatabaseType.Access)
            {
                foreach (string colName in columnsAdd)
                    TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN " + colName + " yesno default false");
                TryExecute(db, "ALTER TABLE [UserExInfo] ADD COLUMN RealName TEXT(255)");
                // Every role is switched off for all seven flags, not only rows that are null. The
                // update throws if any column is absent.
                db.ExecuteNonQuery(CommandType.Text, "update [RolePower] set Sms_AllowSend = false, Sms_AllowBatchSend = false, Sms_AllowReceive = false, Msg_AllowSend = false, Msg_AllowBatchSend = false, Mail_AllowSend = false, Mail_AllowBatchSend = false");
            }
            else
            {
                foreach (string colName in columnsAdd)
                    TryExecute(db, "ALTER TABLE [RolePower] ADD " + colName + " bit default 0");
                TryExecute(db, "ALTER TABLE [UserExInfo] ADD RealName nvarchar(255)");
                // Same unconditional reset as on Access, written with bit values.
                db.ExecuteNonQuery(CommandType.Text, "update [RolePower] set Sms_AllowSend = 0, Sms_AllowBatchSend = 0, Sms_AllowReceive = 0, Msg_AllowSend = 0, Msg_AllowBatchSend = 0, Mail_AllowSend = 0, Mail_AllowBatchSend = 0");
            }
        }

        /// <summary>
        /// Adds a per-template read condition and an AllowAdd flag to TempletPower.
        /// </summary>
        private static void UpgradeTempletPower(Database db, DatabaseType currentDatabaseType)
        {
            if (currentDatabaseType == DatabaseType.Access)
            {
                TryExecute(db, "ALTER TABLE [TempletPower] ADD COLUMN ReadCondition memo");
                TryExecute(db, "ALTER TABLE [TempletPower] ADD COLUMN AllowAdd yesno default false");
            }
            else
            {
                TryExecute(db, "ALTER TABLE [TempletPower] ADD ReadCondition nvarchar(2048)");
                TryExecute(db, "ALTER TABLE [TempletPower] ADD AllowAdd bit default 0");
            }
            try
            {
                // Only rows left null by the new column are set to 0. Any error here is ignored,
                // unlike in the folder and message steps.
                db.ExecuteNonQuery(CommandType.Text, "update [TempletPower] set AllowAdd = 0 where AllowAdd is null");
            }
            catch
            {
            }
        }

        private static void UpgradeFieldAutoComplete(Database db, DatabaseType currentDatabaseType)
        {
            // Access is skipped; on other databases AutoComplete is changed to varbinary(8000).
            if (currentDatabaseType != DatabaseType.Access)
                TryExecute(db, "ALTER TABLE [Fields] ALTER COLUMN AutoComplete varbinary(8000)");
        }

        private static void UpgradeTempletRelations(Database db, DatabaseType currentDatabaseType)
        {
            // Adds a Relations text column to Templets, as memo on Access and nvarchar(2048)
            // elsewhere.
            if (currentDatabaseType == DatabaseType.Access)
                TryExecute(db, "ALTER TABLE [Templets] ADD COLUMN Relations memo");
            else
                TryExecute(db, "ALTER TABLE [Templets] ADD Relations nvarchar(2048)");
        }
    }
}
