/*
 * Upgrade steps for a database reached through an Enterprise Library Database object, each issuing
 * schema or data changes in the Access dialect or the other dialect. Sys.IsAccess picks the
 * dialect, except in UpdateV3_0, which uses its dbType argument. UpdateV2_0 rewrites the XML view
 * settings stored in Templets into a form that can hold several named layouts, charts and reports.
 * The other steps add columns and tables. Some statements go through TryExecute and others through
 * ExecuteNonQuery directly, and an exception from a direct call leaves the method at that point.
 * UpdateV3_0 ends by recomputing Units.Deep for every unit and saving all of them in one
 * transaction.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Xml;
using System.Security.Cryptography;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Web;
using velleno.Model;
using System.Management;

namespace velleno
{
    public static partial class DbHelper
    {
        /// <summary>
        /// Converts each template's ViewSetting XML in place. The old single HtmlTemplet becomes
        /// one named FreeLayout inside HtmlTemplets. UseHtmlTemplet becomes DefaultLayout.
        /// ChartSetting and ReportSetting content is wrapped in one named chart or report, which is
        /// also made the default. Only rows whose text contains the UseHtmlTemplet tag are read.
        /// </summary>
        private static void UpdateV2_0(Database dbc)   //数据转换
        {
            // A row that is not well-formed XML or has no DetailSetting is left as it is; any other
            // failure stops the remaining rows and is passed on. Rows that were already written stay
            // converted, because there is no transaction.
            try
            {
                // LIKE on a NULL column is not true, so the selected rows have non-null text and
                // the string cast below does not meet DBNull.
                DataSet dsdbo = dbc.ExecuteDataSet(CommandType.Text, "select ID,ViewSetting from Templets where ViewSetting like '%<UseHtmlTemplet>%'");
                string hts, htmlTemplet;
                XmlDocument xd;
                XmlElement htsE;
                XmlElement htE, tlE, l, chartE, reportE, defaultLayoutE;
                XmlNode useHtE, oldHtE;
                // One parameterised command is built once and reused for every row. Only its two
                // parameter values are replaced before each execution.
                DbCommand cmd = dbc.GetSqlStringCommand("update Templets set ViewSetting = @ViewSetting where ID = @ID");
                dbc.AddInParameter(cmd, "ViewSetting", DbType.String, null);
                dbc.AddInParameter(cmd, "ID", DbType.Int32, 0);
                foreach (DataRow dsrow in dsdbo.Tables[0].Rows)
                {
                    hts = (string)dsrow["ViewSetting"];
                    if (string.IsNullOrEmpty(hts))
                        continue;
                    xd = new XmlDocument();
                    try { xd.LoadXml(hts); } catch (XmlException) { continue; }
                    // The casts to XmlElement rely on the XPath results being elements, and these
                    // absolute paths can only match elements.
                    htsE = (XmlElement)xd.SelectSingleNode("/ViewSetting/DetailSetting");
                    if (htsE == null)
                        continue;
                    // For example, a DetailSetting holding HtmlTemplet with "<b>x</b>" and
                    // UseHtmlTemplet "true" ends up holding HtmlTemplets/FreeLayout with a Name
                    // and HtmlTemplet "<b>x</b>", plus a DefaultLayout carrying that same name.
                    oldHtE = xd.SelectSingleNode("/ViewSetting/DetailSetting/HtmlTemplet");
                    htE = xd.CreateElement("HtmlTemplets");
                    if (oldHtE != null)
                    {
                        // InnerXml is used so that markup inside the old template is copied as
                        // nodes, not as escaped text.
                        htmlTemplet = oldHtE.InnerXml;
                        if (!string.IsNullOrEmpty(htmlTemplet))
                        {
                            tlE = xd.CreateElement("FreeLayout");
                            l = xd.CreateElement("Name");
                            l.AppendChild(xd.CreateTextNode("未命名"));
                            tlE.AppendChild(l);
                            l = xd.CreateElement("HtmlTemplet");
                            // The Name here and the DefaultLayout text must be the same string,
                            // since DefaultLayout selects a layout by its name.
                            l.InnerXml = htmlTemplet;
                            tlE.AppendChild(l);
                            htE.AppendChild(tlE);
                        }
                        // The old element is removed even when it is empty. In that case the new
                        // HtmlTemplets stays empty, and DefaultLayout may still name a layout that
                        // does not exist.
                        htsE.RemoveChild(oldHtE);
                    }
                    // HtmlTemplets is appended even when it has no children, so every converted
                    // DetailSetting has one.
                    htsE.AppendChild(htE);

                    defaultLayoutE = xd.CreateElement("DefaultLayout");
                    useHtE = xd.SelectSingleNode("/ViewSetting/DetailSetting/UseHtmlTemplet");
                    // The comparison ignores case, so "True" or "TRUE" also make the layout the
                    // default. Any other value leaves DefaultLayout present but empty.
                    if (string.Compare(useHtE.InnerText, "true", StringComparison.OrdinalIgnoreCase) == 0)
                        defaultLayoutE.InnerText = "未命名";
                    htsE.AppendChild(defaultLayoutE);
                    // UseHtmlTemplet is removed only after its value has been read into
                    // DefaultLayout.
                    htsE.RemoveChild(useHtE);

                    //chart
                    chartE = (XmlElement)xd.SelectSingleNode("/ViewSetting/ChartSetting");
                    // An empty ChartSetting is left unwrapped, because there is no chart to name.
                    if (chartE != null && chartE.HasChildNodes)
                    {
                        // A ChartSetting without a SortDirection child is wrapped as it is.
                        XmlElement sd = (XmlElement)chartE.SelectSingleNode("SortDirection");
                        // Only an empty SortDirection is filled with "Ascending". A non-empty one
                        // keeps its value.
                        if (sd != null && string.IsNullOrEmpty(sd.InnerXml))
                        {
                            sd.InnerText = "Ascending";
                            // Only the first attribute is removed, whatever its name.
                            if (sd.Attributes.Count > 0)
                                sd.Attributes.RemoveAt(0);
                        }
                        // The existing children move, unchanged, into the single Chart after its
                        // Name. DefaultChart comes first and points to that chart by the same
                        // name.
                        chartE.InnerXml = "<DefaultChart>未命名</DefaultChart><Charts><Chart><Name>未命名</Name>" + chartE.InnerXml + "</Chart></Charts>";
                    }

                    //report
                    reportE = (XmlElement)xd.SelectSingleNode("/ViewSetting/ReportSetting");
                    // Same wrapping as for charts. An empty ReportSetting is left as it is.
                    if (reportE != null && reportE.HasChildNodes)
                        reportE.InnerXml = "<DefaultReport>未命名</DefaultReport>"
                            + "<Reports><Report><Name>未命名</Name>" + reportE.InnerXml + "</Report></Reports>";
                    // OuterXml of the document serialises the whole tree, including any XML
                    // declaration that was loaded with it.
                    hts = xd.OuterXml;
                    cmd.Parameters[0].Value = hts;
                    cmd.Parameters[1].Value = dsrow["ID"];
                    dbc.ExecuteNonQuery(cmd);
                }
            }
            catch { throw; }
        }

        /// <summary>
        /// Adds WorkFlow.Options. Access gets ADD COLUMN with memo, and the other dialect gets ADD
        /// with nvarchar(4000). The call is direct, so an exception here, such as the column
        /// already existing, reaches the caller.
        /// </summary>
        private static void UpdateV2_2(Database dbc)
        {
            if (Sys.IsAccess) //Access
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [WorkFlow] ADD COLUMN [Options] memo");
            else
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [WorkFlow] ADD [Options] nvarchar(4000)");
        }

        /// <summary>
        /// Adds History.Ment, using the same dialect split and direct execution as UpdateV2_2.
        /// </summary>
        private static void UpdateHistoryMent(Database dbc)
        {
            if (Sys.IsAccess) //Access
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [History] ADD COLUMN [Ment] memo");
            else
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [History] ADD [Ment] nvarchar(4000)");
        }

        /// <summary>
        /// Adds TempletPower.Visible and then sets it on for existing rows. The update has to
        /// follow the ALTER, because adding a column with a default can leave existing rows null or
        /// false.
        /// </summary>
        private static void UpdateV2_3(Database dbc)
        {
            if (Sys.IsAccess) //Access
            {
                TryExecute(dbc, "ALTER TABLE [TempletPower] ADD COLUMN [Visible] yesno default true");
                // Catches rows that are null or false, so after this step every Access row is
                // visible. The statement is executed directly, so it fails if the column is
                // absent.
                dbc.ExecuteNonQuery(CommandType.Text, "update [TempletPower] set [Visible] = true where [Visible] is null or [Visible] = false");
            }
            else
            {
                TryExecute(dbc, "ALTER TABLE [TempletPower] ADD [Visible] bit default 1");
                // Same backfill for the other dialect, with bit values 1 and 0.
                TryExecute(dbc, "update [TempletPower] set [Visible] = 1 where [Visible] is null or [Visible] = 0");
            }
        }

        /// <summary>
        /// Adds Remind.LastCheck and Templets.Generators. All four statements go through
        /// TryExecute.
        /// </summary>
        private static void UpdateV2_4(Database dbc)
        {
            if (Sys.IsAccess) //Access
            {
                TryExecute(dbc, "ALTER TABLE [Remind] ADD COLUMN [LastCheck] DATETIME");
                TryExecute(dbc, "ALTER TABLE [Templets] ADD COLUMN [Generators] memo");
            }
            else
            {
                TryExecute(dbc, "ALTER TABLE [Remind] ADD [LastCheck] datetime");
                TryExecute(dbc, "ALTER TABLE [Templets] ADD [Generators] varchar(8000)");
            }
        }

        /// <summary>
        /// The version 3.0 upgrade. It drops and recreates Comment, then adds columns to Templets,
        /// Fields, TempletPower, UserExInfo and Units, and creates the workflow, messaging,
        /// reminder, file and snapshot tables. It finishes by filling Units.Deep. The drop runs
        /// before either branch, and each branch creates Comment again.
        /// </summary>
        private static void UpdateV3_0(Database dbc, DatabaseType dbType)
        {
            string longVarChar, longNVarChar;
            // Run directly, so if Comment does not exist the exception ends the upgrade here,
            // before any column is added.
            dbc.ExecuteNonQuery(CommandType.Text, "drop table Comment");
            TryExecute(dbc, "ALTER TABLE [Fields] DROP COLUMN [PreView]");
            if (dbType == DatabaseType.Access) //Access
            {
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [Templets] ADD COLUMN CommentSetting memo");
                TryExecute(dbc, "ALTER TABLE [Templets] ADD COLUMN UnionKeys TEXT(90)");
                TryExecute(dbc, "ALTER TABLE [Templets] ADD COLUMN PowerAs INTEGER");
                TryExecute(dbc, "ALTER TABLE [Fields] ADD COLUMN [Regex] memo");
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [Fields] ADD COLUMN [Note] TEXT(255)");
                TryExecute(dbc, "ALTER TABLE [TempletPower] ADD COLUMN EditCondition memo");

                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [TempletPower] ADD COLUMN ReadComment yesno default false");
                TryExecute(dbc, "ALTER TABLE [TempletPower] ADD COLUMN WriteComment yesno default false");
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [TempletPower] ADD COLUMN AdminComment yesno default false");
                TryExecute(dbc, "ALTER TABLE [UserExInfo] ADD COLUMN [ID] AUTOINCREMENT");
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [UserExInfo] ADD COLUMN RectedUnits memo");
                // Deep gets a default of 1 here. The loop at the end of the method replaces it
                // with each unit's computed level.
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [Units] ADD COLUMN Deep INTEGER default 1");
                TryExecute(dbc, "create table [Comment] ([ID] AUTOINCREMENT PRIMARY KEY, Tid INTEGER NOT NULL default 0, Rid INTEGER NOT NULL default 0, [UserName] TEXT(255) NOT NULL, [Content] memo NOT NULL, [Time] DATETIME default now(),EditTime DATETIME)");
                dbc.ExecuteNonQuery(CommandType.Text, "create table [WorkFlow] ([ID] AUTOINCREMENT PRIMARY KEY, TempletID INTEGER NOT NULL default 0, Nodes memo NOT NULL, DataOpera tinyint default 0, [Builder] TEXT(255) NOT NULL, [LastMender] TEXT(255) NOT NULL, LastModified DATETIME default now())");
                dbc.ExecuteNonQuery(CommandType.Text, "create table [WorkFlows] ([ID] AUTOINCREMENT PRIMARY KEY, Flow memo, Subject TEXT(255), TempletID INTEGER NOT NULL default 0, FormID INTEGER NOT NULL default 0, State tinyint default 0, [Builder] TEXT(255) NOT NULL, BuildTime DATETIME default now(), [Starter] TEXT(255), StartTime DATETIME, EndTime DATETIME NOT NULL, FinishTime DATETIME)");
                TryExecute(dbc, "create table [Tasks] ([ID] AUTOINCREMENT PRIMARY KEY, FlowID INTEGER NOT NULL default 0, NodeID TEXT(18) NOT NULL, NodeName TEXT(255), PrevNodeID TEXT(18), State tinyint NOT NULL default 0, Executor memo, ExersCount INTEGER, Exers memo NOT NULL, StartTime DATETIME NOT NULL default now(), EndTime DATETIME NOT NULL, FinishTime DATETIME, Handover TEXT(255) NOT NULL)");
                TryExecute(dbc, "create table [History] ([ID] AUTOINCREMENT PRIMARY KEY, FlowID INTEGER NOT NULL default 0, TaskID INTEGER NOT NULL default 0, State tinyint default 0, [Percent] INTEGER default 0, Exer TEXT(255) NOT NULL, Uid TEXT(255) NOT NULL, [Time] DATETIME NOT NULL default now())");
                TryExecute(dbc, "create table [Message] ([ID] AUTOINCREMENT PRIMARY KEY, Sender TEXT(255) NOT NULL, Sendee memo NOT NULL, Reader memo, Subject TEXT(255), [Content] memo NOT NULL, [Files] memo, SendTime DATETIME default now(), [Read] memo, DeletedBySender yesno default false, RemindId INTEGER default 0)");
                TryExecute(dbc, "create table [Notify] ([ID] AUTOINCREMENT PRIMARY KEY, [Name] TEXT(255) NOT NULL, TaskID INTEGER default 0, Exer memo, NotExer memo, Way tinyint default 0, NotifyTime DATETIME default now(), CreateTime DATETIME NOT NULL default now())");
                dbc.ExecuteNonQuery(CommandType.Text, "create table [Remind] ([ID] AUTOINCREMENT PRIMARY KEY, [Name] TEXT(255) NOT NULL, TempletID INTEGER default 0, Condition memo, StartTime DATETIME default now(), LoopCycle memo, Receiver memo, Way tinyint default 0, NextTime DATETIME default now(), RemindTimes INTEGER default 0, [Enabled] yesno default true)");
                dbc.ExecuteNonQuery(CommandType.Text, "create table [Files] ([ID] AUTOINCREMENT PRIMARY KEY, [Name] TEXT(255) NOT NULL, FileName TEXT(30) NOT NULL, FileType TEXT(15), [Size] INTEGER NOT NULL default 0, Creator TEXT(255) NOT NULL, CreateTime DATETIME default now(), Dir INTEGER default 0)");
                TryExecute(dbc, "create table [Snapshot] ([ID] AUTOINCREMENT PRIMARY KEY, FlowID INTEGER NOT NULL default 0, TaskID INTEGER default 0, NodeID TEXT(18) NOT NULL, NodeName TEXT(255), FormData IMAGE, FormHash INTEGER default 0, LastProcessor TEXT(255), [Time] DATETIME default now())");
                TryExecute(dbc, "create table [BackHistory] ([ID] AUTOINCREMENT PRIMARY KEY, FlowID INTEGER default 0, BackTo INTEGER default 0, BackType INTEGER default 0, FromNode TEXT(18), [UserName] TEXT(255) NOT NULL, Comment TEXT(255), [Time] DATETIME default now())");
                TryExecute(dbc, "create table [BackRequest] ([ID] AUTOINCREMENT PRIMARY KEY, FlowID INTEGER default 0, TaskID INTEGER default 0, Sendee TEXT(255), Comment TEXT(255), Requestor TEXT(255), [Time] DATETIME default now(), BackID INTEGER)");
            }
            else
            {
                // Widens Templets.Relations to 6000 characters before the new columns are added.
                TryExecute(dbc, "ALTER TABLE [Templets] ALTER COLUMN Relations varchar(6000)");
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [Templets] ADD CommentSetting varchar(400)");
                TryExecute(dbc, "ALTER TABLE [Templets] ADD UnionKeys varchar(90)");
                TryExecute(dbc, "ALTER TABLE [Templets] ADD PowerAs [int] NULL");
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [Fields] ADD [Regex] nvarchar(1024)");
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [Fields] ADD [Note] nvarchar(255)");
                TryExecute(dbc, "ALTER TABLE [TempletPower] ADD EditCondition nvarchar(2048)");

                TryExecute(dbc, "ALTER TABLE [TempletPower] ADD ReadComment bit default 0");
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [TempletPower] ADD WriteComment bit default 0");
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [TempletPower] ADD AdminComment bit default 0");
                TryExecute(dbc, "ALTER TABLE [UserExInfo] ADD [ID] [int] IDENTITY(1,1) NOT NULL");
                TryExecute(dbc, "ALTER TABLE [UserExInfo] ADD RectedUnits varchar(1024)");
                dbc.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [Units] ADD Deep int default 1");
                // Existing rows get null in the new bit columns, even with a default. Setting all
                // three flags to 0 wherever ReadComment is null gives old permission rows a
                // definite off state.
                TryExecute(dbc, "update [TempletPower] set ReadComment = 0, WriteComment = 0, AdminComment = 0 where ReadComment is null");
                // These two type names are set and used only in this branch. The Access branch
                // writes memo instead.
                longVarChar = "varchar(max)";
                longNVarChar = "nvarchar(max)";
                // The Comment table is recreated directly, so a failure stops the rest of this
                // branch and the Deep recomputation.
                dbc.ExecuteNonQuery(CommandType.Text, "create table [Comment] ([ID] int IDENTITY(1,1) PRIMARY KEY, Tid int not null default 0, Rid int not null default 0, [UserName] nvarchar(255) NOT NULL, [Content] " + longNVarChar + " NOT NULL, [Time] datetime default getdate(), EditTime datetime)");
                TryExecute(dbc, "create table [WorkFlow] ([ID] int IDENTITY(1,1) PRIMARY KEY, TempletID int not null default 0, Nodes " + longNVarChar + ", DataOpera tinyint default 0, Builder nvarchar(255) NOT NULL, LastMender nvarchar(255) NOT NULL, LastModified datetime default getdate())");
                TryExecute(dbc, "create table [WorkFlows] ([ID] int IDENTITY(1,1) PRIMARY KEY, Flow " + longNVarChar + ", Subject nvarchar(255), TempletID int not null default 0, FormID int not null default 0, State tinyint default 0, Builder nvarchar(255) NOT NULL, BuildTime datetime NOT NULL default getdate(), Starter nvarchar(255), StartTime datetime, EndTime datetime NOT NULL, FinishTime datetime)");
                dbc.ExecuteNonQuery(CommandType.Text, "create table [Tasks] ([ID] int IDENTITY(1,1) PRIMARY KEY, FlowID int not null default 0, NodeID varchar(18) not null, NodeName nvarchar(255), PrevNodeID varchar(18), State tinyint NOT NULL default 0, Executor " + longNVarChar + " NOT NULL, ExersCount int, Exers " + longVarChar + " NOT NULL, StartTime datetime NOT NULL default getdate(), EndTime datetime NOT NULL, FinishTime datetime, Handover nvarchar(255) NOT NULL)");
                dbc.ExecuteNonQuery(CommandType.Text, "create table [History] ([ID] int IDENTITY(1,1) PRIMARY KEY, FlowID int not null default 0, TaskID int not null default 0, State tinyint default 0, [Percent] int default 0, Exer nvarchar(255) NOT NULL, Uid nvarchar(255) NOT NULL, [Time] datetime NOT NULL default getdate())");
                TryExecute(dbc, "create table [Message] ([ID] int IDENTITY(1,1) PRIMARY KEY, Sender nvarchar(255) NOT NULL, Sendee " + longVarChar + " not null, Reader " + longVarChar + ", Subject nvarchar(255), [Content] " + longNVarChar + " NOT NULL, [Files] " + longNVarChar + ", SendTime datetime default getdate(), [Read] " + longVarChar + ", DeletedBySender bit default 0, RemindId int default 0)");
                TryExecute(dbc, "create table [Notify] ([ID] int IDENTITY(1,1) PRIMARY KEY, [Name] nvarchar(255) NOT NULL, TaskID int default 0, Exer " + longVarChar + ", NotExer " + longVarChar + ", Way tinyint not null default 0, NotifyTime datetime NOT NULL default getdate(), CreateTime datetime NOT NULL default getdate())");
                TryExecute(dbc, "create table [Remind] ([ID] int IDENTITY(1,1) PRIMARY KEY, [Name] nvarchar(255) NOT NULL, TempletID int default 0, Condition " + longNVarChar + ", StartTime datetime default getdate(), LoopCycle varchar(400), Receiver " + longNVarChar + ", Way tinyint not null default 0, NextTime datetime default getdate(), RemindTimes int default 0, [Enabled] bit not null default 1)");
                TryExecute(dbc, "create table [Files] ([ID] int IDENTITY(1,1) PRIMARY KEY, [Name] nvarchar(255) NOT NULL, FileName varchar(30) not null, FileType varchar(15), [Size] int not null default 0, Creator nvarchar(255) NOT NULL, CreateTime datetime not null default getdate(), Dir int not null default 0)");
                dbc.ExecuteNonQuery(CommandType.Text, "create table [Snapshot] ([ID] int IDENTITY(1,1) PRIMARY KEY, FlowID int not null default 0, TaskID int default 0, NodeID varchar(18) not null, NodeName nvarchar(255), FormData image, FormHash int default 0, LastProcessor nvarchar(255), [Time] datetime default getdate())");
                TryExecute(dbc, "create table [BackHistory] ([ID] int IDENTITY(1,1) PRIMARY KEY, FlowID int default 0, BackTo int default 0, BackType int default 0, FromNode varchar(18), [UserName] nvarchar(255) NOT NULL, Comment nvarchar(255), [Time] datetime default getdate())");
                TryExecute(dbc, "create table [BackRequest] ([ID] int IDENTITY(1,1) PRIMARY KEY, FlowID int default 0, TaskID int default 0, Sendee varchar(255), Comment nvarchar(255), Requestor nvarchar(255), [Time] datetime default getdate(), BackID int)");
            }

            // MissingSchemaAction.AddWithKey makes Fill load the primary key along with the data,
            // so the filled table knows which column identifies each unit.
            using (DbDataAdapter adapter = dbc.GetDataAdapter())
            {
                adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey;
                DataSet ds = new DataSet();
                DataTable units;
                DbCommand updateCmd;
                // Fill opens the closed connection for the read and closes it again. The DataSet
                // is then used disconnected after the connection is disposed.
                using (DbConnection conn = dbc.CreateConnection())
                {
                    using (DbCommand selectCmd = dbc.GetSqlStringCommand(Comm.sqls["Units"]))
                    {
                        selectCmd.Connection = conn;
                        adapter.SelectCommand = selectCmd;
                        adapter.Fill(ds, "Units");
                    }
                }
                // The query under the "Units" key must return both Deep and ID, because the loop
                // and the update parameters refer to those columns.
                units = ds.Tables[0];
                // Each row's level is computed with getNodeLevel from the whole table, so every
                // row is loaded before any Deep value is written. Setting Deep marks the row
                // modified for the update below.
                foreach (DataRow unit in units.Rows)
                    unit["Deep"] = getNodeLevel(units, unit);
                updateCmd = dbc.GetSqlStringCommand("update Units set Deep = @Deep where ID = @ID");
                // Deep is read from the current row version, which holds the new level. ID is read
                // from the original version, which matches the key as loaded.
                dbc.AddInParameter(updateCmd, "Deep", DbType.Int32, "Deep", DataRowVersion.Current);
                dbc.AddInParameter(updateCmd, "ID", DbType.Int32, "ID", DataRowVersion.Original);
                // Only an update command is supplied, with null for insert and delete. The
                // transactional behaviour writes all the changed rows together or none of them.
                dbc.UpdateDataSet(ds, "Units", null, updateCmd, null, UpdateBehavior.Transactional);
            }
        }
    }
}
