/*
 * Upgrade steps that change the database schema and data, one static method per step. Each method
 * takes an Enterprise Library Database and picks Access DDL or SQL Server DDL by Sys.IsAccess.
 * V_2_0_5_4 rewrites each template's ViewSetting XML into a serialized TableSetting with one
 * default layout, reading column positions from Fields before it drops those columns. The other
 * methods add permission or option columns and then fill existing rows, or replace old indexes and
 * primary keys with SX_-prefixed ones. Schema statements go through TryExecute, while the data
 * updates call db.ExecuteNonQuery directly.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Linq;
using System.Web;
using System.Xml;

using velleno.Model;

using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    public static partial class DbHelper
    {
        /// <summary>
        /// Moves the table view settings of each template into the new TableSetting/TableLayout XML
        /// shape, then drops the Fields and Templets columns that held the old values. The copy
        /// loop must run before the DROP COLUMN statements at the end, because it reads
        /// ColIndex_Display_Table and ColWidth_Display_Table.
        /// </summary>
        static void V_2_0_5_4(Database db)
        {
            //V1的部分信息已经通过系统升级时自动保存在了新版的Templets表 ViewSetting字段里,这里要做一个转存的工作
            DbCommand cmd, cmd1;
            DbParameter parameter, paramId;

            // The whole result is loaded into a DataSet before the loop, so no reader on Templets
            // is open while the loop runs its UPDATE against the same table. The like '' test has
            // no wildcard, so it only excludes empty strings.
            DataSet ds = db.ExecuteDataSet(CommandType.Text, "select ID, ViewSetting from Templets where ViewSetting is not null and ViewSetting not like '' order by ID");

            // The update and select commands are built once; the loop only reassigns the cached
            // parameter values.
            cmd = db.GetSqlStringCommand("update Templets set ViewSetting = @ViewSetting where ID = @ID");
            db.AddInParameter(cmd, "ViewSetting", DbType.String);
            db.AddInParameter(cmd, "ID", DbType.Int32, 0);
            // The parameters are fetched by index, so this relies on AddInParameter order matching
            // the placeholders. With OleDb on Access, parameters bind by position, not by name.
            parameter = cmd.Parameters[0];
            paramId = cmd.Parameters[1];

            cmd1 = db.GetSqlStringCommand("select ID, ColIndex_Display_Table, ColWidth_Display_Table from Fields where TempletID = @TempletID");
            db.AddInParameter(cmd1, "TempletID", DbType.Int32, 0);
            DbParameter param1 = cmd1.Parameters[0];

            string strViewSetting, templetName;
            foreach (DataRow r in ds.Tables[0].Rows)
            {
                // The cast requires the ID column to come back as Int32; any other type throws
                // InvalidCastException.
                int templetID = (int)r[0];
                strViewSetting = r[1] as string;

                TableLayout layout = new TableLayout();
                // The same fixed name is used for the layout and, below, for the TableSetting that
                // holds it.
                layout.Name = templetName = "默认版式";

                StringCollection hiddenCols = new StringCollection();
                XmlDocument xmlDoc = new XmlDocument();
                // With no resolver, LoadXml does not fetch external DTDs or entities referenced by
                // the stored XML.
                xmlDoc.XmlResolver = null;
                // The loop has no per-row guard, so malformed XML throws here and ends the method;
                // rows updated in earlier iterations keep their new value.
                xmlDoc.LoadXml(strViewSetting);
                XmlNode tableSettingNode = xmlDoc.SelectSingleNode("/ViewSetting/TableSetting/HiddenCols");
                // A missing or childless HiddenCols node hides every BaseAttribute name. For
                // example, an empty HiddenCols element gives the full list from Enum.GetNames, not
                // an empty one.
                if (tableSettingNode != null && tableSettingNode.HasChildNodes)
                {
                    foreach (XmlNode node in tableSettingNode.ChildNodes)
                        hiddenCols.Add(node.InnerText);
                }
                else
                    hiddenCols.AddRange(Enum.GetNames(typeof(BaseAttribute)));
                layout.HiddenCols = hiddenCols;

                tableSettingNode = xmlDoc.SelectSingleNode("/ViewSetting/TableSetting/TableStyle");
                if (tableSettingNode != null)
                    layout.TableStyle = (TableStyle)Enum.Parse(typeof(TableStyle), tableSettingNode.InnerText);

                tableSettingNode = xmlDoc.SelectSingleNode("/ViewSetting/TableSetting/ShowThumbs");
                if (tableSettingNode != null)
                    layout.ShowThumbs = bool.Parse(tableSettingNode.InnerText);

                tableSettingNode = xmlDoc.SelectSingleNode("/ViewSetting/TableSetting/PageSize");
                if (tableSettingNode != null)
                    layout.PageSize = int.Parse(tableSettingNode.InnerText);

                tableSettingNode = xmlDoc.SelectSingleNode("/ViewSetting/TableSetting/FooterFunction");
                if (tableSettingNode != null)
                {
                    strViewSetting = tableSettingNode.InnerText;
                    // strViewSetting is reused as a scratch string here. An undefined name,
                    // including one that differs only in case, is skipped, so the layout keeps its
                    // default FooterFunction.
                    if (Enum.IsDefined(typeof(ComputeFunction), strViewSetting))
                        layout.FooterFunction = (ComputeFunction)Enum.Parse(typeof(ComputeFunction), strViewSetting);
                }

                // Maps each field ID of this template to its old display column index and width. A
                // NULL in either column makes GetInt32 throw.
                SerializableDictionary<int, ColPosition> colPosition = new SerializableDictionary<int, ColPosition>();
                param1.Value = templetID;
                // The using block closes the reader before the UPDATE below runs on the same
                // database.
                using (IDataReader r1 = db.ExecuteReader(cmd1))
                    while (r1.Read())
                        colPosition.Add(r1.GetInt32(0), new ColPosition(r1.GetInt32(1), r1.GetInt32(2)));
                layout.Fields = colPosition;

                TableSetting vs = new TableSetting();
                vs.Name = templetName;
                vs.Layouts = new List<TableLayout>();
                vs.Layouts.Add(layout);
                // The new setting is serialized and reparsed so its child elements can be spliced
                // into the old document. Only the TableSetting children are replaced, and other
                // sections of ViewSetting are kept.
                strViewSetting = Util.XmlSerialiaze(vs);
                XmlDocument xmlDoc1 = new XmlDocument();
                xmlDoc1.LoadXml(strViewSetting);
                XmlNode node1 = xmlDoc1.SelectSingleNode("/TableSetting");
                tableSettingNode = xmlDoc.SelectSingleNode("/ViewSetting/TableSetting");
                // If the stored XML has no /ViewSetting/TableSetting node, nothing is spliced and
                // the document is written back as it was parsed.
                if (tableSettingNode != null)
                    tableSettingNode.InnerXml = node1.InnerXml;
                strViewSetting = xmlDoc.OuterXml;

                // Every selected row is written back, even when nothing in it changed.
                parameter.Value = strViewSetting;
                paramId.Value = templetID;
                db.ExecuteNonQuery(cmd);
            }

            //附加文本字段
            if (Sys.IsAccess)
            {
                // Access has no nvarchar(max), so the long text column is memo and the short one
                // text(50).
                TryExecute(db, "ALTER TABLE [Templets] ADD COLUMN Operations memo");
                TryExecute(db, "ALTER TABLE [Info] ADD COLUMN Category text(50)");
            }
            else
            {
                // SQL Server refuses to drop a column while a default constraint or an index still
                // refers to it. These drops by fixed name therefore have to come before the DROP
                // COLUMN statements below.
                TryExecute(db, "ALTER TABLE [Fields] DROP constraint DF__Fields__ColIndex__2E1BDC42");
                TryExecute(db, "ALTER TABLE [Fields] DROP constraint DF__Fields__ColWidth__300424B4");
                TryExecute(db, "DROP INDEX [SortNum] ON [Fields]");
                TryExecute(db, "ALTER TABLE [Fields] DROP constraint DF__Fields__ColIndex__29572725");
                TryExecute(db, "ALTER TABLE [Fields] DROP constraint DF__Fields__RowIndex__2B3F6F97");
                TryExecute(db, "ALTER TABLE [Templets] ADD Operations nvarchar(max)");
                // Clears the default on LastModified so the drop of that column at the end can
                // succeed.
                TryExecute(db, "ALTER TABLE [Templets] DROP constraint DF__Templets__LastMo__06CD04F7");
                TryExecute(db, "ALTER TABLE [Info] ADD Category nvarchar(50)");
            }

            // These drops run for both engines. The display index and width values were already
            // copied into ViewSetting above.
            TryExecute(db, "ALTER TABLE [Templets] DROP COLUMN [LastModified]");
            TryExecute(db, "ALTER TABLE [Fields] DROP COLUMN [ColIndex_Display_Table]");
            TryExecute(db, "ALTER TABLE [Fields] DROP COLUMN [ColWidth_Display_Table]");
            TryExecute(db, "ALTER TABLE [Fields] DROP COLUMN [ColIndex_MultiColEdit]");
            TryExecute(db, "ALTER TABLE [Fields] DROP COLUMN [RowIndex_MultiColEdit]");
        }

        /// <summary>
        /// Adds the Weixin user column and two send permissions to RolePower, then sets both
        /// permissions to false for every existing role.
        /// </summary>
        static void AddUserWeixin(Database db)
        {
            if (Sys.IsAccess)
            {
                TryExecute(db, "ALTER TABLE [UserExInfo] ADD COLUMN [Weixin] text(50)");

                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN Wx_AllowSend yesno default false");
                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN Wx_AllowBatchSend yesno default false");
                // The UPDATE covers existing rows, which a nullable column added with a default
                // can leave NULL. It is not wrapped in TryExecute, so a failure here propagates.
                db.ExecuteNonQuery(CommandType.Text, "update [RolePower] set Wx_AllowSend = false, Wx_AllowBatchSend = false");
            }
            else
            {
                TryExecute(db, "ALTER TABLE [UserExInfo] ADD [Weixin] nvarchar(50)");

                // bit with default 0 is the SQL Server counterpart of the Access yesno default
                // false columns above.
                TryExecute(db, "ALTER TABLE [RolePower] ADD Wx_AllowSend bit default 0");
                TryExecute(db, "ALTER TABLE [RolePower] ADD Wx_AllowBatchSend bit default 0");
                db.ExecuteNonQuery(CommandType.Text, "update [RolePower] set Wx_AllowSend = 0, Wx_AllowBatchSend = 0");
            }
        }

        /// <summary>
        /// Adds AppType to AppBinds and the Fs_ and Dd_ send permissions to RolePower, with every
        /// permission false for existing roles.
        /// </summary>
        static void AddAppSendColumns(Database db)
        {
            if (Sys.IsAccess)
            {
                // AppType is NOT NULL with default 0, so existing rows first get 0. The UPDATE
                // below then sets every existing binding to AppType.Weixin, while new rows without
                // a value still get 0.
                TryExecute(db, "ALTER TABLE [AppBinds] ADD COLUMN AppType byte not null default 0");
                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN Fs_AllowSend yesno default false");
                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN Fs_AllowBatchSend yesno default false");
                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN Dd_AllowSend yesno default false");
                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN Dd_AllowBatchSend yesno default false");
                // The enum is cast to byte and concatenated as a number to match the byte or
                // tinyint column.
                db.ExecuteNonQuery(CommandType.Text, "update [AppBinds] set AppType = " + ((byte)AppType.Weixin).ToString());
                db.ExecuteNonQuery(CommandType.Text, "update [RolePower] set Fs_AllowSend = false, Fs_AllowBatchSend = false, Dd_AllowSend = false, Dd_AllowBatchSend = false");
            }
            else
            {
                TryExecute(db, "ALTER TABLE [AppBinds] ADD AppType tinyint not null default 0");
                TryExecute(db, "ALTER TABLE [RolePower] ADD Fs_AllowSend bit default 0");
                TryExecute(db, "ALTER TABLE [RolePower] ADD Fs_AllowBatchSend bit default 0");
                TryExecute(db, "ALTER TABLE [RolePower] ADD Dd_AllowSend bit default 0");
                TryExecute(db, "ALTER TABLE [RolePower] ADD Dd_AllowBatchSend bit default 0");
                db.ExecuteNonQuery(CommandType.Text, "update [AppBinds] set AppType = " + ((byte)AppType.Weixin).ToString());
                db.ExecuteNonQuery(CommandType.Text, "update [RolePower] set Fs_AllowSend = 0, Fs_AllowBatchSend = 0, Dd_AllowSend = 0, Dd_AllowBatchSend = 0");
            }
        }

        /// <summary>
        /// Adds Remind.CheckMoment and fills it for existing reminders depending on whether
        /// LoopCycle is set.
        /// </summary>
        static void V_2_0_5_5(Database db)
        {
            if (Sys.IsAccess)
                TryExecute(db, "ALTER TABLE [Remind] ADD COLUMN [CheckMoment] byte default 0");
            else
                TryExecute(db, "ALTER TABLE [Remind] ADD [CheckMoment] tinyint default 0");

            // Reminders with no LoopCycle (NULL or empty) get the CheckMoment.Loop value. Both
            // updates only touch rows where CheckMoment is still NULL, so running them again
            // changes nothing.
            db.ExecuteNonQuery(CommandType.Text, "update [Remind] set [CheckMoment] = " + ((byte)CheckMoment.Loop).ToString() + " where [CheckMoment] is null and (LoopCycle is null or LoopCycle like '')");
            // The remaining NULL rows, which have a LoopCycle, get the literal 1. A row with
            // CheckMoment NULL and LoopCycle 'Daily' matches only this second statement.
            db.ExecuteNonQuery(CommandType.Text, "update [Remind] set [CheckMoment] = 1 where [CheckMoment] is null and LoopCycle is not null and LoopCycle not like ''");
        }

        /// <summary>
        /// Adds a Search text column to Templets and a UserAdmin permission that is false for every
        /// existing role.
        /// </summary>
        static void AddRoleUserAdmin(Database db)
        {
            if (Sys.IsAccess)
            {
                //另,nvarchar类型Access不支持,只支持memo类型
                TryExecute(db, "ALTER TABLE [Templets] ADD COLUMN [Search] memo");

                // yesno default false on Access matches bit default 0 on SQL Server; the UPDATE
                // sets rows that already exist.
                TryExecute(db, "ALTER TABLE [RolePower] ADD COLUMN UserAdmin yesno default false");
                db.ExecuteNonQuery(CommandType.Text, "update [RolePower] set UserAdmin = false");
            }
            else
            {
                TryExecute(db, "ALTER TABLE [Templets] ADD [Search] nvarchar(max)");

                TryExecute(db, "ALTER TABLE [RolePower] ADD UserAdmin bit default 0");
                db.ExecuteNonQuery(CommandType.Text, "update [RolePower] set UserAdmin = 0");
            }
        }

        /// <summary>
        /// Replaces legacy indexes and primary keys with SX_-prefixed indexes and named PK_
        /// constraints, and branches where the two engines hold different indexes. Every schema
        /// statement goes through TryExecute. Only the final insert into Vars calls ExecuteNonQuery
        /// directly.
        /// </summary>
        static void Upgrade17(Database db)
        {
            // The index on Info.Time is descending, and this statement runs for both engines.
            TryExecute(db, "create index SX_Time on Info ([Time] desc)");

            if (Sys.IsAccess)
            {
                TryExecute(db, "drop index TaskID on BackRequest");
                TryExecute(db, "drop index ID on Comment");
                TryExecute(db, "drop index Tid on Comment");
                TryExecute(db, "drop index Rid on Comment");
                TryExecute(db, "drop index Uid on Comment");
            }
            else
            {
                // SQL Server index names only need to be unique within a table, so SX_FlowID can
                // be reused on several tables.
                TryExecute(db, "create index SX_FlowID on BackHistory (FlowID)");
                TryExecute(db, "create index SX_FlowID on BackRequest (FlowID)");
            }

            TryExecute(db, "create index SX_Tid_Rid on Comment (Tid, Rid)");
            TryExecute(db, "drop index TempletID on DirIndex");
            if (!Sys.IsAccess)
            {
                TryExecute(db, "drop index DirID on DirIndex");
                TryExecute(db, "drop index DirID on DirPower");
            }

            //去掉V2或更低版本中新增的IDENTITY ID列,这些列已经设为了主键,无需独立的索引
            TryExecute(db, "drop index ID on Dirs");
            // Lines from here on drop indexes such as ID on Dirs, whose columns are already
            // primary keys.
            TryExecute(db, "drop index parentId on Dirs");
            if (!Sys.IsAccess)
            {
                // A table holds only one primary key, so the old constraint is dropped before
                // PK_DirID is added on the same ID column.
                TryExecute(db, "alter table Dirs drop constraint aaaaaDirs_PK");
                TryExecute(db, "alter table Dirs add constraint PK_DirID PRIMARY KEY (ID)");
                TryExecute(db, "create index SX_TempletID on Fields (TempletID)");
            }

            TryExecute(db, "create index SX_Dir on Files ([Dir])");

            if (Sys.IsAccess)
                TryExecute(db, "drop index Uid on History");
            else
            {
                TryExecute(db, "create index SX_TaskID on History (TaskID)");
                TryExecute(db, "create index SX_InfoID on InfoComment (InfoID)");
            }

            if (Sys.IsAccess)
                TryExecute(db, "drop index RemindId on Message");
            TryExecute(db, "create index SX_SendTime on Message (SendTime)");

            if (Sys.IsAccess)
                TryExecute(db, "drop index TaskID on Notify");
            TryExecute(db, "create index SX_NotifyTime on Notify (NotifyTime)");

            // These OrderDetail and Orders drops run for both engines.
            TryExecute(db, "drop index Tid on OrderDetail");
            TryExecute(db, "drop index Rid on OrderDetail");
            TryExecute(db, "drop index ID on Orders");
            if (!Sys.IsAccess)
            {
                // Same pattern as Dirs: the old Orders key constraint goes first, then PK_OrderID
                // is added on ID.
                TryExecute(db, "alter table Orders drop constraint aaaaaOrders_PK");
                TryExecute(db, "alter table Orders add constraint PK_OrderID PRIMARY KEY (ID)");
            }

            //增加新创建的索引
            TryExecute(db, "create index SX_Submiter on Orders (Submiter)");
            TryExecute(db, "create index SX_SubmitTime on Orders (SubmitTime)");
            TryExecute(db, "create index SX_NextTime on Remind (NextTime)");

            if (!Sys.IsAccess)
            {
                TryExecute(db, "create index SX_TempletID on Remind (TempletID)");

                //去掉V2中新增的主键
                TryExecute(db, "alter table RolePower drop constraint aaaaaRolePower_PK");
                // RolePower's primary key moves to the Role column under the name PK_RoleName.
                TryExecute(db, "alter table RolePower add constraint PK_RoleName PRIMARY KEY (Role)");
            }

            if (Sys.IsAccess)
            {
                TryExecute(db, "drop index NodeID on Snapshot");
                TryExecute(db, "drop index TaskID on Snapshot");
                TryExecute(db, "drop index ID on Tasks");
                TryExecute(db, "drop index NodeID on Tasks");
                TryExecute(db, "drop index PrevNodeID on Tasks");
            }
            else
            {
                TryExecute(db, "create index SX_FlowID on Snapshot (FlowID)");
                TryExecute(db, "create index SX_FlowID on Tasks (FlowID)");
            }

            TryExecute(db, "create index SX_State on Tasks (State)");

            if (Sys.IsAccess)
            {
                TryExecute(db, "drop index ID on TempletFolders");
                TryExecute(db, "drop index parentId on TempletFolders");
            }
            // Created for both engines, after the Access branch drops the old TempletFolders
            // indexes.
            TryExecute(db, "create index SX_ParentID on TempletFolders (ParentID)");

            TryExecute(db, "drop index DirID on TempletPower");

            // The engines hold different extra Templets indexes; the four drops that follow are
            // tried on both.
            if (Sys.IsAccess)
                TryExecute(db, "drop index FolderID on Templets");
            else
                TryExecute(db, "drop index IdenFieldID_m on Templets");
            TryExecute(db, "drop index ID on Templets");
            TryExecute(db, "drop index IdenFieldID on Templets");
            TryExecute(db, "drop index PriceFieldID on Templets");
            TryExecute(db, "drop index TableName on Templets");

            if (Sys.IsAccess)
                TryExecute(db, "drop index ID on Units");
            else
            {
                TryExecute(db, "create index SX_ParentID on Units (ParentID)");
                TryExecute(db, "create index SX_SortNum on Units (SortNum)");
            }

            TryExecute(db, "drop index UserId on UserExInfo");
            if (Sys.IsAccess)
                TryExecute(db, "drop index UnitID on UserExInfo");
            else
            {
                // The UserExInfo key is rebuilt on UserName as PK_UserName. This block also
                // creates the WorkFlow index, which only SQL Server gets.
                TryExecute(db, "alter table UserExInfo drop constraint aaaaaUserExInfo_PK");
                TryExecute(db, "alter table UserExInfo add constraint PK_UserName PRIMARY KEY (UserName)");
                TryExecute(db, "create index SX_TempletID on WorkFlow (TempletID)");
            }

            if (Sys.IsAccess)
            {
                TryExecute(db, "drop index ID on WorkFlows");
                TryExecute(db, "drop index FormID on WorkFlows");
                TryExecute(db, "drop index TempletID on WorkFlows");
            }
            // A composite index on (TempletID, FormID) replaces the single-column WorkFlows
            // indexes that Access drops just above.
            TryExecute(db, "create index SX_ObjIndex on WorkFlows (TempletID, FormID)");

            // Records the key OptimizeDB with value '1' in Vars once the index work is done.
            db.ExecuteNonQuery(CommandType.Text, "insert into Vars ([Key], Remark) values ('OptimizeDB', '1')");
        }
    }
}
