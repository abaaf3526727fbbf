/*
 * Holds the schema upgrade steps, which switch on Sys.IsAccess between Access-style DDL and SQL
 * Server-style DDL. It also holds helpers that read existing indexes whose names start with X_,
 * and helpers that collect table-to-field sets for condition checks. Most steps send their
 * statements one at a time through TryExecute. InitDatabase instead queues commands for
 * ExeTransaction, and InitDatabase5 runs inside one explicit transaction. Several steps end by
 * writing a number into the Vars row keyed UpgradeMark: they update first and insert only when no
 * row was updated.
 */
using velleno.Model;
using velleno.Utility;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Runtime.ConstrainedExecution;
using System.Text.RegularExpressions;

namespace velleno
{
    /// <summary>
    /// 数据库访问辅助类 ，该类为单实例
    /// </summary>
    public static partial class DbHelper
    {
        /// <summary>
        /// 将数值字段转换为Decimal类型
        /// </summary>
        /// <param name="db">数据库对象</param>
        private static void InitDatabase(Database db)
        {
            // Set once any X_ index is queued for dropping, so that an optimization plan is added
            // after the upgrade.
            bool optimize = false;
            bool access = Sys.IsAccess;
            List<DbCommand> list = new List<DbCommand>();
            // Picks every field whose DataType is 1, plus DataType 6 fields whose Options begin
            // with 'Double|', and looks up the owning table name through TempletID; when no
            // template matches, tname comes back null and the row is skipped below.
            var sql = "select ID,FieldName,DataType,Options,(select TableName from Templets where ID = a.TempletID) as tname from Fields a where DataType = 1 or (DataType = 6 and [Options] like 'Double|%')";
            DbCommand cmd = db.GetSqlStringCommand(sql);
            cmd.CommandTimeout = 120;
            DataSet ds = db.ExecuteDataSet(cmd);
            // Loaded once before the loop, so each field checks for its X_ index by filtering this
            // table instead of querying the database again.
            DataTable indexTable = getIndexTable(db);
            Dictionary<string, string> dic = new Dictionary<string, string>();
            if (!access)
            {
                // On SQL Server only, collects the names of existing user tables as keys; the null
                // values are never read, so the dictionary serves as a set for skipping ALTER
                // statements on tables that do not exist.
                IDataReader reader = db.ExecuteReader(CommandType.Text, "select [name] from sysobjects where OBJECTPROPERTY(id, N'IsUserTable') = 1");
                try
                {
                    while (reader.Read())
                    {
                        dic[reader.GetString(0)] = null;
                    }
                }
                finally
                {
                    if (reader != null)
                        reader.Dispose();
                }

                CompactDatabase(false);
            }

            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                string tableName = dr["tname"] as string, fieldName = dr["FieldName"] as string, indexName, options;
                // Rows without a resolvable table name or field name are ignored.
                if (string.IsNullOrEmpty(tableName) || string.IsNullOrEmpty(fieldName))
                    continue;

                // Only DataType 6 rows reach this branch; their column type is left alone and only
                // the stored Options string is rewritten.
                if ((byte)dr["DataType"] != 1)
                {
                    options = dr["Options"] as string;
                    // Replaces a leading word 'Double' with the enum name 'Decimal', so 'Double|2'
                    // becomes 'Decimal|2'; because of the \b, a value such as 'DoubleX' is left
                    // unchanged.
                    options = Regex.Replace(options, @"^Double\b", DbType.Decimal.ToString());
                    DbCommand cmd2 = db.GetSqlStringCommand("update Fields set Options = @Options where ID = @ID");
                    db.AddInParameter(cmd2, "Options", DbType.String, options);
                    db.AddInParameter(cmd2, "ID", DbType.Int32, dr["ID"]);
                    // Queued instead of executed, so it runs together with the drops and ALTER
                    // statements in ExeTransaction.
                    list.Add(cmd2);
                    continue;
                }
                // The index for a column is looked for under X_ followed by the field name, which
                // matches the X_ filter in getIndexTable.
                indexName = "X_" + fieldName;
                // Names are spliced into the DataView filter: for table Orders and field Amount,
                // it reads TABLE_NAME = 'Orders' and INDEX_NAME = 'X_Amount'.
                if (indexTable.Select($"TABLE_NAME = '{tableName}' and INDEX_NAME = '{indexName}'").Length != 0)
                {
                    // Queued ahead of this field's ALTER COLUMN, so the index is gone before the
                    // column type changes.
                    list.Add(db.GetSqlStringCommand($"drop index {indexName} on {tableName}"));
                    optimize = true;
                }
                // On SQL Server, a field whose table is not among the user tables gets no ALTER;
                // Access skips this check.
                if (!access && !dic.ContainsKey(tableName))
                    continue;

                // Access gets Currency, while SQL Server gets Decimal(28,10), which allows 18
                // integer digits and 10 fractional digits.
                sql = "ALTER TABLE [" + tableName + "] ALTER COLUMN [" + fieldName + "] " + (access ? "Currency" : "Decimal(28,10)");
                cmd = db.GetSqlStringCommand(sql);
                cmd.CommandTimeout = 180;
                list.Add(cmd);
            }
            // Every queued update, drop and alter is handed over together, in the order it was
            // added.
            ExeTransaction(db, list);
            // The insert runs only when the update touched no row, so a repeated run does not add
            // a second UpgradeMark row; here the value is '4'.
            if (db.ExecuteNonQuery(CommandType.Text, "update Vars set Remark = '4' where [Key] = 'UpgradeMark'") < 1)
            {
                db.ExecuteNonQuery(CommandType.Text, "insert into Vars ([Key], Remark) values ('UpgradeMark', '4')");
            }
            CompactDatabase(false);
            if (optimize)
            {
                // Index optimization is deferred to a later time instead of being run now.
                AddOptimizePlan();
            }
        }
        /// <summary>
        /// 更新系统
        /// </summary>
        /// <param name="db">数据库</param>
        private static void InitDatabase4(Database db)
        {
            if (Sys.IsAccess)
            {
                TryExecute(db, "ALTER TABLE [Fields] ADD COLUMN Remark memo");
            }
            else
            {
                TryExecute(db, "ALTER TABLE [Fields] ADD Remark nvarchar(2000)");
                // SQL Server will not drop a column while a default constraint is bound to it, so
                // the constraint is dropped before AllowInput.
                TryExecute(db, "ALTER TABLE [Fields] DROP CONSTRAINT [DF_Fields_AllowInput]");
            }
            TryExecute(db, "ALTER TABLE [Fields] DROP COLUMN AllowInput");
        }
        /// <summary>
        /// v4.4.4
        /// </summary>
        /// <param name="db"></param>
        private static void InitDatabase5(Database db)
        {
            DbCommand cmd;
            DbParameter p1, p2;
            string nextCmd;

            // Only templates whose ExtSetting mentions a Carryover element are read.
            nextCmd = "select ID, ExtSetting from Templets where ExtSetting like '%<Carryover%'";
            // Built once and reused for every row; p1 and p2, the ExtSetting and ID parameters,
            // are reset before each execution.
            cmd = db.GetSqlStringCommand("update Templets set ExtSetting = @ExtSetting where ID = @ID");
            db.AddInParameter(cmd, "ExtSetting", DbType.String, null);
            db.AddInParameter(cmd, "ID", DbType.Int32, 0);
            p1 = cmd.Parameters[0];
            p2 = cmd.Parameters[1];
            DbConnection conn = db.CreateConnection();

            try
            {
                conn.Open();
                string str;
                // The reader, every update and the UpgradeMark write share this transaction, so
                // the rewritten settings and the marker '5' are committed together; if anything
                // throws, Commit is never reached.
                var trans = conn.BeginTransaction();
                IDataReader reader = db.ExecuteReader(trans, CommandType.Text, nextCmd);
                try
                {
                    while (reader.Read())
                    {
                        str = reader.GetString(1);
                        // Settings already wrapped in Carryovers are skipped, so running the step
                        // again does not nest the wrapper.
                        if (str.Contains("<Carryovers>"))
                            continue;
                        // For example, '<Carryover>a</Carryover>' becomes
                        // '<Carryovers><Carryover>a</Carryover></Carryovers>'.
                        str = str.Replace("<Carryover>", "<Carryovers><Carryover>").Replace("</Carryover>", "</Carryover></Carryovers>");
                        p1.Value = str;
                        p2.Value = reader.GetValue(0);
                        db.ExecuteNonQuery(cmd, trans);
                    }
                }
                finally
                {
                    if (reader != null)
                        reader.Dispose();
                }
                if (db.ExecuteNonQuery(trans, CommandType.Text, "update Vars set Remark = '5' where [Key] = 'UpgradeMark'") < 1)
                {
                    db.ExecuteNonQuery(trans, CommandType.Text, "insert into Vars ([Key], Remark) values ('UpgradeMark', '5')");
                }
                trans.Commit();
            }
            finally
            {
                if (conn != null)
                    conn.Dispose();
            }
        }
        /// <summary>
        /// 版本升级v4.5.0
        /// </summary>
        /// <param name="db">数据库</param>
        private static void InitDatabase6(Database db)
        {
            // These indexes use an SX_ prefix, so the X_ filters in getIndexTable and getIndex do
            // not list them.
            TryExecute(db, "create index SX_NodeID on [Tasks] (NodeID)");
            TryExecute(db, "create index SX_StartTime on [Tasks] (StartTime desc)");
            TryExecute(db, "create index SX_State on WorkFLows (State)");
            TryExecute(db, "create index SX_StartTime on WorkFLows (StartTime desc)");
            TryExecute(db, "create index SX_Builder on WorkFLows (Builder)");
            TryExecute(db, "create index SX_State on [History] (State)");
            TryExecute(db, "create index SX_Time on [History] ([Time])");
            TryExecute(db, "create index SX_FlowID on [History] (FlowID)");
            TryExecute(db, "create index SX_Exer on [History] (Exer)");
            // Two further indexes, on History.TaskID and Tasks.FlowID, are created only on Access.
            if (Sys.IsAccess)
            {
                TryExecute(db, "create index SX_TaskID on [History] (TaskID)");
                TryExecute(db, "create index SX_FlowID on [Tasks] (FlowID desc)");
            }
            if (db.ExecuteNonQuery(CommandType.Text, "update Vars set Remark = '6' where [Key] = 'UpgradeMark'") < 1)
            {
                db.ExecuteNonQuery(CommandType.Text, "insert into Vars ([Key], Remark) values ('UpgradeMark', '6')");
            }
        }
        /// <summary>
        /// v5.1.0
        /// </summary>
        /// <param name="db"></param>
        private static void InitDatabase7(Database db)
        {
            if (Sys.IsAccess)
            {
                TryExecute(db, "ALTER TABLE [Plans] ADD COLUMN FormData IMAGE");
            }
            else
            {
                TryExecute(db, "ALTER TABLE [Plans] ADD FormData varbinary(MAX)");
            }
        }
        /// <summary>
        /// v5.6.20
        /// </summary>
        /// <param name="db"></param>
        private static void InitDatabase8(Database db)
        {
            // The SQL Server branch returns after its own ADD, so the memo statement below runs
            // only on Access.
            if (Sys.IsAccess == false)
            {
                TryExecute(db, "ALTER TABLE [Tasks] ADD [Auto] nvarchar(2000)");
                return;
            }
            TryExecute(db, "ALTER TABLE [Tasks] ADD COLUMN [Auto] memo");
        }
        /// <summary>
        /// v6.22.0
        /// </summary>
        /// <param name="db"></param>
        private static void AddReadLogUid(Database db)
        {
            if (Sys.IsAccess)
            {
                // One row is allowed per tid, rid and uid combination; time defaults to now() on
                // Access and to getdate() on SQL Server.
                TryExecute(db, "create table [ReadLog] (tid INTEGER NOT NULL default 0, rid INTEGER NOT NULL, uid INTEGER NOT NULL, [time] DATETIME NOT NULL default now(), PRIMARY KEY(tid, rid, uid))");
            }
            else
            {
                TryExecute(db, "create table [ReadLog] (tid int not null default 0, rid int not null, uid int not null, [time] datetime not null default getdate(), PRIMARY KEY(tid, rid, uid))");
            }
            // Stores the moment read logging began in Vars under ReadLogStarted, formatted with
            // Time.Default.
            TryExecute(db, "insert into Vars ([Key], Remark) values ('ReadLogStarted', '" + DateTime.Now.ToString(Time.Default) + "')");
        }
        /// <summary>
        /// V7.0.39
        /// </summary>
        /// <param name="db"></param>
        private static void AddInfoExt(Database db)
        {
            if (Sys.IsAccess)
            {
                TryExecute(db, "ALTER TABLE [Info] ADD COLUMN [Ext] memo");
                return;
            }
            TryExecute(db, "ALTER TABLE [Info] ADD [Ext] nvarchar(max)");
        }
        /// <summary>
        /// v7.1.0
        /// </summary>
        /// <param name="db"></param>
        private static void InitDatabase11(Database db)
        {
            // Built once and reused for each matching template by resetting its two parameters.
            DbCommand cmd = db.GetSqlStringCommand("update Templets set ViewSetting = @ViewSetting where ID = @ID");
            db.AddInParameter(cmd, "ViewSetting", DbType.String, "");
            db.AddInParameter(cmd, "ID", DbType.Int32, 0);
            DbParameter p1 = cmd.Parameters[0];
            DbParameter p2 = cmd.Parameters[1];
            // All matching settings are loaded into a table before the first update runs.
            DataTable dt = db.ExecuteDataSet(CommandType.Text, "select ID, ViewSetting from Templets where ViewSetting like '%HiddenCols%'").Tables[0];
            foreach (DataRow dr in dt.Rows)
            {
                string setting = dr[1] as string;
                // Adds a 'No.' entry to the hidden-column list in both forms:
                // '<HiddenCols><string>A</string></HiddenCols>' gains '<string>No.</string>'
                // before its closing tag, and '<HiddenCols />' becomes a list holding only that
                // entry.
                p1.Value = setting.Replace("</HiddenCols>", "<string>No.</string></HiddenCols>").Replace("<HiddenCols />", "<HiddenCols><string>No.</string></HiddenCols>");
                p2.Value = (int)dr[0];
                db.ExecuteNonQuery(cmd);
            }

            // Only makes sure an UpgradeMark row exists, inserting '0' when none is present; an
            // existing value is left unchanged.
            if ((int)db.ExecuteScalar(CommandType.Text, "select count(*) from Vars where [Key] = 'UpgradeMark'") == 0)
            {
                db.ExecuteNonQuery(CommandType.Text, "insert into Vars ([Key], Remark) values ('UpgradeMark', '0')");
            }
        }
        /// <summary>
        /// 检查并优化数据库索引
        /// </summary>
        public static void CheckSystemTask()
        {
            // An OptimizeDB row with Remark '1' acts as a pending flag; after OptimizeIndex runs,
            // the flag is reset to '0' so the next check does not repeat the work.
            if ((int)Sys.db.ExecuteScalar(CommandType.Text, "select count(*) from Vars where [Key] = 'OptimizeDB' and Remark = '1'") > 0)
            {
                OptimizeIndex(null);
                Sys.db.ExecuteNonQuery(CommandType.Text, "update Vars set Remark = '0' where [Key] = 'OptimizeDB'");
            }
        }
        /// <summary>
        /// 添加优化数据库计划
        /// </summary>
        public static void AddOptimizePlan()
        {
            // Only assigns NextOptimize the moment 30 minutes after Sys.Now; no optimization runs
            // here.
            NextOptimize = new DateTime?(Sys.Now.AddMinutes(30.0));
        }
        /// <summary>
        /// 添加需要检查的字段
        /// </summary>
        /// <param name="dic">已存在的字典表</param>
        /// <param name="fields">条件字段</param>
        /// <param name="t1">被检查条件的表</param>
        /// <param name="t2">检查条件的表</param>
        private static void AddFieldToDic(Dictionary<string, HashSet<string>> dic, List<DynCondition> fields, string t1, string t2)
        {
            // Each condition registers its TargetField under t1 and its SourceField under t2; a
            // null list adds nothing.
            if (fields != null)
            {
                foreach (DynCondition fs in fields)
                {
                    AddFieldToDic(dic, t1, fs.TargetField);
                    AddFieldToDic(dic, t2, fs.SourceField);
                }
            }
        }
        /// <summary>
        /// 添加需要检查只读的字段
        /// </summary>
        /// <param name="dic">已存在的字典表</param>
        /// <param name="tid">被检查条件的模板ID</param>
        /// <param name="fid">被检查条件的视图ID</param>
        private static void AddFilterFieldToDic(Dictionary<string, HashSet<string>> dic, string tid, string fid)
        {
            // If the template, its filter list or a filter whose Name equals fid is missing,
            // nothing is added; otherwise every field named by that filter's conditions is
            // registered under tid.
            Templet t = Templets.getTemplet(tid);
            if (t != null && t.Filters != null)
            {
                Filter filter = t.Filters.Find((Filter f) =>
                {
                    return f.Name == fid;
                });
                if (filter != null)
                {
                    foreach (FilterCondition fc in filter.Filters)
                    {
                        AddFieldToDic(dic, tid, fc.FieldName);
                    }
                }
            }
        }
        /// <summary>
        /// 添加需要检查的字段
        /// </summary>
        /// <param name="dic"></param>
        /// <param name="t1">被检查条件的表</param>
        /// <param name="fid">被检查条件的字段</param>
        private static void AddFieldToDic(Dictionary<string, HashSet<string>> dic, string t1, string fid)
        {
            // Null or empty field ids are ignored. A table's set is created on first use, and the
            // HashSet keeps one entry when the same field is added twice.
            if (!string.IsNullOrEmpty(fid))
            {
                HashSet<string> fields;
                if (!dic.TryGetValue(t1, out fields))
                {
                    fields = new HashSet<string>();
                    dic[t1] = fields;
                }
                fields.Add(fid);
            }
        }
        /// <summary>
        /// 获取数据库里所存在的索引
        /// </summary>
        /// <param name="db"></param>
        /// <returns></returns>
        public static DataTable getIndexTable(Database db)
        {
            // Both branches return INDEX_NAME and TABLE_NAME for names starting with X_. The
            // brackets make the underscore literal, since a bare _ in LIKE matches any single
            // character. The SQL Server rows also carry an included column that counts each
            // index's included columns.
            if (Sys.IsAccess)
            {
                using (DbConnection conn = db.CreateConnection())
                {
                    conn.Open();
                    // The provider's full indexes schema is read, then a DataView keeps the X_
                    // names, sorts them by TABLE_NAME and copies out only the two name columns.
                    var dt = conn.GetSchema("indexes");
                    conn.Close();
                    return new DataView(dt, "INDEX_NAME like 'X[_]%'", "TABLE_NAME", DataViewRowState.CurrentRows).ToTable(false, "INDEX_NAME", "TABLE_NAME");
                }
            }
            else
            {
                string sql = @"select [name] as INDEX_NAME,(select [name] from SysObjects where id = a.object_id) as TABLE_NAME,(select count(*) from sys.index_columns where index_id = a.index_id and object_id = a.object_id and is_included_column = 1) as included from sys.indexes as a where [name] like 'X[_]%'";
                return db.ExecuteDataSet(CommandType.Text, sql).Tables[0];
            }
        }
        /// <summary>
        /// 获取数据库里所存在的索引
        /// </summary>
        /// <param name="db">数据库</param>
        /// <param name="tableName">索引所属的表名</param>
        /// <returns>数据库里所存在的索引集合</returns>
        private static List<string> getIndex(Database db, string tableName)
        {
            List<string> fields = new List<string>();
            if (Sys.IsAccess)
            {
                // The fifth restriction slot is the table name, so only that table's indexes are
                // returned before the X_ filter is applied.
                string[] restriction = new string[5];
                restriction[4] = tableName;
                using (DbConnection conn = db.CreateConnection())
                {
                    conn.Open();
                    foreach (DataRow dr in conn.GetSchema("indexes", restriction).Select("INDEX_NAME like 'X[_]%'"))
                        fields.Add(dr["INDEX_NAME"] as string);
                }
            }
            else
            {
                // The table name is passed as a parameter and resolved with object_id; an unknown
                // table matches no rows and leaves the list empty.
                DbCommand cmd = db.GetSqlStringCommand("select [name] from sysindexes where id=object_id(@TableName) and [name] like 'X[_]%'");
                db.AddInParameter(cmd, "TableName", DbType.String, tableName);
                using (IDataReader reader = db.ExecuteReader(cmd))
                {
                    while (reader.Read())
                    {
                        fields.Add(reader.GetString(0));
                    }
                }
            }
            // Holds index names only; the list is empty when the table has no X_ indexes.
            return fields;
        }
    }
}
