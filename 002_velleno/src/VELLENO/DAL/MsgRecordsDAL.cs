/*
 * Stores and queries chat message records in a local SQLite database, along with read-status rows
 * in Msg_ReadStatus and two audio flags in APPBaseInfo. Every method is static and filters or tags
 * rows by a belongContact value, so one database can hold records for several contacts side by
 * side. Each call fetches the shared connection from ConnMng, and most methods return early with
 * false, an empty list, "0" or an empty string when that connection is missing or not open. Single
 * statements go through SQLiteHelper with named parameters. The batch methods reuse one command
 * inside one transaction and close the connection after committing. Query results come back as
 * DataTables, which the ToList extension turns into MsgRecord lists.
 */
using VELLENO.Model;
using IPIProtocol.msg;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SQLite;
using System.Data.Common;
using System.Data;

namespace VELLENO.DAL
{
    /// <summary>
    /// Holds no fields of its own. The only state its methods share is the connection ConnMng hands
    /// out, and the four batch methods close that connection when they finish.
    /// </summary>
    public static class MsgRecordsDAL
    {
        /// <summary>
        /// Inserts one record under belongContact. Returns true when SQLite reports at least one
        /// affected row, and false without touching the database when no open connection is
        /// available. Unlike AddRecords, it leaves the connection open afterwards.
        /// </summary>
        public static bool AddRecord(MsgRecord record, long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();
            bool jg = false;
            SQLiteConnection con = ConnMng.GetConnection();

            // A null connection or any state other than Open makes the method give up at once and
            // report false. Nearly every method in this class starts with the same guard.
            if (con == null || con.State != System.Data.ConnectionState.Open)
                return false;
           
            // Parameters are bound by name, so this array's order need not match the placeholders.
            // Here @Text comes before @AudioIsRead, while the statement uses them in the opposite
            // order.
            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@Id",record.Id),
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",record.ConversationId),
                new SQLiteParameter("@SpeakerId",record.SpeakerId),
                new SQLiteParameter("@Content",record.Content),
                new SQLiteParameter("@OccureTime",record.OccureTime),
                new SQLiteParameter("@Type",record.Type),  
                new SQLiteParameter("@msgid",record.msgid), 
                new SQLiteParameter("@model",record.model), 
                new SQLiteParameter("@sourceid",record.sourceid), 
                new SQLiteParameter("@Text",record.Text), 
                new SQLiteParameter("@AudioIsRead",record.AudioIsRead), 
                new SQLiteParameter("@Title",record.Title), 
            };


            // The statement has no column list, so SQLite fills the columns by position. The
            // thirteen placeholders must therefore follow the table's column order, with
            // AudioIsRead before Text. Adding or reordering a Msg_Records column means changing
            // this string and the identical one in AddRecords together.
            string strSql = "insert into Msg_Records values(@Id,@BelongContact,@ConversationId,@SpeakerId,@Content,@OccureTime,@Type,@msgid,@model,@sourceid,@AudioIsRead,@Text,@Title)";

            // ExecuteNonQuery returns the number of affected rows. A successful single-row insert
            // gives 1, which sets jg to true.
            jg = SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams) > 0;
           
            return jg;
        }

        /// <summary>
        /// Inserts a whole list for one contact through a single command. Nothing is written when
        /// the connection is unavailable. An empty list still begins and commits an empty
        /// transaction, then closes the connection.
        /// </summary>
        public static void AddRecords(List<MsgRecord> records,long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;

            var cmd = con.CreateCommand();
            // All inserts in the loop commit together at the end. An exception inside the loop
            // rolls back the whole batch and closes the connection.
            DbTransaction ts = con.BeginTransaction();
            // The command text is set once and reused for every record. Only the parameter values
            // supplied in each iteration differ.
            cmd.CommandText = "insert into Msg_Records values(@Id,@BelongContact,@ConversationId,@SpeakerId,@Content,@OccureTime,@Type,@msgid,@model,@sourceid,@AudioIsRead,@Text,@Title)";

            foreach (var record in records)
            {
                cmd.Parameters.AddWithValue("@Id", record.Id);
                cmd.Parameters.AddWithValue("@BelongContact", belongContact);
                cmd.Parameters.AddWithValue("@ConversationId", record.ConversationId);
                cmd.Parameters.AddWithValue("@SpeakerId", record.SpeakerId);
                cmd.Parameters.AddWithValue("@Content", record.Content);
                cmd.Parameters.AddWithValue("@OccureTime", record.OccureTime);
                cmd.Parameters.AddWithValue("@Type", record.Type);
                cmd.Parameters.AddWithValue("@msgid", record.msgid);
                cmd.Parameters.AddWithValue("@model", record.model);
                cmd.Parameters.AddWithValue("@sourceid", record.sourceid);
                cmd.Parameters.AddWithValue("@Text", record.Text);
                cmd.Parameters.AddWithValue("@AudioIsRead", record.AudioIsRead);
                cmd.Parameters.AddWithValue("@Title", record.Title);
                try
                {
                    cmd.ExecuteNonQuery();
                }
                catch
                {
                    ts.Rollback();
                    ts.Dispose();
                    con.Close();
                    // The bare throw rethrows the original exception with its stack trace, after
                    // the rollback and close above have run.
                    throw;
                }
            }
            // Commit runs only after every record has been inserted, so the batch becomes visible
            // as a whole. The Close that follows means later calls depend on ConnMng to supply an
            // open connection again.
            ts.Commit();
            con.Close();
        }


        /// <summary>
        /// 将接受到的阅读状态写入
        /// </summary>
        public static void AddReadStatus(MsgReadedReq msgReq, long belongContact)
        {
            // Adds one read-status row per call without first looking for an existing one. Whether
            // a second row for the same message is rejected depends on the Msg_ReadStatus schema.
            // UpdateReadStatus changes every row it matches.
            string conStr = ConnMng.GetConnectionString();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return ;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@conversationId",msgReq.conversationId),
                new SQLiteParameter("@sendid",msgReq.sendId),
                new SQLiteParameter("@msgID",msgReq.msgId),   
                new SQLiteParameter("@isreaded",msgReq.isReaded),   
                new SQLiteParameter("@reciveTime",msgReq.reciveTime),                
            };


            // The six placeholders fill columns by position: BelongContact, conversationId,
            // sendid, msgID, isreaded, reciveTime. The table's columns must appear in that order.
            string strSql = "insert into Msg_ReadStatus values(@BelongContact,@conversationId,@sendid,@msgID,@isreaded,@reciveTime)";

            // The affected-row count is discarded here, so the caller cannot tell whether the row
            // was written.
            SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams);
        }

        /// <summary>
        /// 更新接受到的阅读标记
        /// </summary>
        public static void UpdateReadStatus(MsgReadedReq msgReq, long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@sendid",msgReq.sendId),
                new SQLiteParameter("@msgID",msgReq.msgId),   
                new SQLiteParameter("@isreaded",msgReq.isReaded),                  
            };


            // A row matches only when contact, sender and message id all agree; the conversation
            // id is not part of the filter. When nothing matches, the update changes zero rows and
            // raises no error.
            string strSql = "update Msg_ReadStatus set isreaded=@isreaded where BelongContact=@BelongContact and sendid=@sendid and msgID=@msgID";

            SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams);
        }

        /// <summary>
        /// 将临时群组消息记录的会话ID更改为群组的ID
        /// </summary>
        public static void UpdateGropOnTem(GropOnTem grop, long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@groupId",grop.groupId),
                new SQLiteParameter("@tempGroupId",grop.tempGroupId), 
            };


            // Moves every record of this contact that still carries the temporary group id onto
            // the permanent group id, so later lookups by ConversationId find them under the
            // group. Records of other contacts that have the same temporary id are left alone.
            // Rows in Msg_ReadStatus keep the temporary id, because only Msg_Records is updated.
            string strSql = "update Msg_Records set ConversationId=@groupId where BelongContact=@BelongContact and ConversationId=@tempGroupId";

            SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams);
        }

        /// <summary>
        /// 根据MsgId来修改文件传输记录（废弃）
        /// </summary>
        public static void UpdateRecordbyMsgId(string msgid, long belongContact, string text, byte[] content)
        {
            string conStr = ConnMng.GetConnectionString();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@msgid",msgid),
                new SQLiteParameter("@Content",text), 
                new SQLiteParameter("@con",content),  
            };


            // For every record of this contact with the given msgid, this overwrites Text with the
            // text argument, forces Type to 4 and replaces Content with the byte array. The
            // parameter named @Content carries the text, while @con carries the bytes.
            string strSql = "update Msg_Records set Text=@Content,Type = 4,Content=@con where msgid=@msgid and BelongContact = @BelongContact";

            SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams);
        }


        /// <summary>
        /// 根据MsgId来修改文件传输记录
        /// </summary>
        public static void UpdateRecordbyMsgIdAll(List<MsgBackOffline> req, long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;

            var cmd = con.CreateCommand();
            // All updates share one transaction. Unlike AddRecords, this loop has no catch block,
            // so an exception from ExecuteNonQuery propagates before Commit and Close run.
            DbTransaction ts = con.BeginTransaction();
            // Applies the same update as UpdateRecordbyMsgId to each item: its content becomes
            // Text, its Bcontent becomes Content, and Type is set to 4.
            cmd.CommandText = "update Msg_Records set Text=@Content,Type = 4,Content=@con where msgid=@msgid and BelongContact = @BelongContact";

            foreach (var item in req)
            {
                cmd.Parameters.AddWithValue("@BelongContact", belongContact);
                cmd.Parameters.AddWithValue("@msgid", item.msgId);
                cmd.Parameters.AddWithValue("@Content", item.content);
                cmd.Parameters.AddWithValue("@con", item.Bcontent); 
                cmd.ExecuteNonQuery();
            }

            // Commit, then close, as in AddRecords. An empty list commits an empty transaction.
            ts.Commit();
            con.Close();
        }

        /// <summary>
        /// 更新文件传输记录（sourceid）改（废弃）
        /// </summary>
        public static bool UpdateRecord(long sourceid, long belongContact, string msgid)
        {
            string conStr = ConnMng.GetConnectionString();
            bool jg = false;
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return false;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@sourceid",sourceid),
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@msgid",msgid),  
                };

            // Sets sourceid on every record of this contact with the given msgid. The result is
            // true when at least one row changed, so an unknown msgid gives false.
            string strSql = "update Msg_Records set sourceid=@sourceid where msgid=@msgid and BelongContact = @BelongContact";

            jg = SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams) > 0;

            return jg;
        }

        /// <summary>
        /// 根据ConversationId更新状态表isreaded修改为已读（废弃）
        /// </summary>
        public static void UpdateIsReadStatus(string ConversationId, long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",ConversationId),        
            };


            // Rows already marked 1 are skipped. A row whose isreaded is NULL is skipped too,
            // because NULL <> 1 does not evaluate to true in SQL.
            string strSql = "update Msg_ReadStatus set isreaded=1 where ConversationId=@ConversationId and BelongContact = @BelongContact and isreaded <> 1";

            SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams);
        }

        /// <summary>
        /// Marks a message's audio as played by setting AudioIsRead to 1. Returns true only when a
        /// row for this contact and msgid was updated, and false when no open connection is
        /// available.
        /// </summary>
        public static bool UpdateRecordIsRead(long belongContact, string msgid)
        {
            string conStr = ConnMng.GetConnectionString();
            bool jg = false;
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return false;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@msgid",msgid),  
                };

            string strSql = "update Msg_Records set AudioIsRead = 1 where msgid=@msgid and BelongContact = @BelongContact";

            jg = SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams) > 0;

            return jg;
        }


        /// <summary>
        /// Writes the type string into APPBaseInfo.IsCloseAudio for this contact and does not touch
        /// Msg_Records. If the contact has no APPBaseInfo row, nothing changes and no error is
        /// raised.
        /// </summary>
        public static void UpdateRecordIsAudio(long belongContact , string type)
        {
            string conStr = ConnMng.GetConnectionString();
           
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return ;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@IsCloseAudio",type),  
                };

            string strSql = "update APPBaseInfo set IsCloseAudio = @IsCloseAudio where BelongContact=@BelongContact";

            SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams);
        }

        /// <summary>
        /// Mirrors UpdateRecordIsAudio but writes IsCloseNoticeAudio, so the two flags are set
        /// independently of each other.
        /// </summary>
        public static void UpdateRecordIsNoticeAudio(long belongContact, string type)
        {
            string conStr = ConnMng.GetConnectionString();

            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@IsCloseNoticeAudio",type),  
                };

            string strSql = "update APPBaseInfo set IsCloseNoticeAudio = @IsCloseNoticeAudio where BelongContact=@BelongContact";

            SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams);
        }
        /// <summary>
        /// 更新文件传输记录（Content）改Path
        /// </summary>
        public static bool UpdateRecordContent(long sourceid, long belongContact, byte[] Content)
        {
            // A sourceid of 0 is refused and reported as false before any connection is fetched.
            // Records whose sourceid is 0 can therefore never be updated through this method.
            if (sourceid == 0)
                return false;
            string conStr = ConnMng.GetConnectionString();
            bool jg = false;
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return false;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@sourceid",sourceid),
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@Content",Content),};
              

            // Replaces Content on every record of this contact that shares the sourceid. If
            // several rows share one sourceid, all of them change.
            string strSql = "update Msg_Records set Content=@Content where BelongContact = @BelongContact and sourceid=@sourceid";

            jg = SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams) > 0;

            return jg;
        }

        /// <summary>
        /// 删除文件传输记录（废弃）
        /// </summary>
        public static void DeleteRecordbyMsgid(long belongContact, string msgid)
        {
            string conStr = ConnMng.GetConnectionString();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@msgid",msgid),
            };


            // Removes every row of this contact with this msgid. A msgid that is not stored
            // deletes nothing and raises no error.
            string strSql = "delete from Msg_Records where BelongContact=@BelongContact and msgid=@msgid";

            SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams);
        }

        public static void DeleteRecordbymsgid(long belongContact , string[] msgids)
        {
            // Deletes one msgid at a time inside a single transaction, then commits and closes the
            // connection. The name differs from DeleteRecordbyMsgid only in letter case, which C#
            // treats as a separate method.
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;
            var cmd = con.CreateCommand();
            DbTransaction ts = con.BeginTransaction();
            // An msgids array that is empty still begins and commits a transaction and closes the
            // connection.
            cmd.CommandText = "delete from Msg_Records where BelongContact=@BelongContact and msgid = @msgid";
            foreach (var item in msgids)
            {
                cmd.Parameters.AddWithValue("@BelongContact", belongContact);
                cmd.Parameters.AddWithValue("@msgid", item);
                cmd.ExecuteNonQuery();
            }
            ts.Commit();
            con.Close();
        }

        public static void DeleteRecordbyConid(List<StaticGroupFullMsg> list, long belongContact)
        {
            // Clears every record of each listed conversation for this contact in one transaction,
            // then closes the connection. If the list holds the same ConversationId twice, the
            // second pass deletes nothing.
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;
            
            var cmd = con.CreateCommand();
            DbTransaction ts = con.BeginTransaction();
            cmd.CommandText = "delete from Msg_Records where BelongContact=@BelongContact and ConversationId = @ConversationId";
            foreach (var item in list)
            {
                cmd.Parameters.AddWithValue("@BelongContact", belongContact);
                cmd.Parameters.AddWithValue("@ConversationId", item.ConversationId);
                cmd.ExecuteNonQuery();
            }
            ts.Commit();
            con.Close();
        }

        /// <summary>
        /// 删除文件传输记录（sourceid）
        /// </summary>
        public static void DeleteRecordbySourceid(long belongContact, string sourceid)
        {
            string conStr = ConnMng.GetConnectionString();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@sourceid",sourceid),
            };


            // The whole sourceid string is bound as one parameter, so the in list holds exactly
            // one value. A string such as "3,4" is compared as that literal text, not as two ids.
            string strSql = "delete from Msg_Records where BelongContact=@BelongContact and sourceid in (@sourceid)";

            SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams);
        }

        /// <summary>
        /// 删除文件传输记录
        /// </summary>
        public static void DeleteRecordKS(long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
            };


            // Deletes every record of this contact whose model column equals 1, across all of its
            // conversations.
            string strSql = "delete from Msg_Records where BelongContact=@BelongContact and model = 1";

            SQLiteHelper.ExecuteNonQuery(con, strSql, dbParams);
        }

        /// <summary>
        /// 查询消息记录，获取消息的路径
        /// </summary>
        public static List<MsgRecord> SelectFailePath(long sourceid, long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();

            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return list;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@sourceid",sourceid),
                new SQLiteParameter("@BelongContact",belongContact),
            };


            // Selects only Content and msgid for each record that shares the sourceid. Several
            // records may come back when they share one sourceid.
            string strSql = "select Content,msgid from Msg_Records where sourceid=@sourceid and BelongContact=@BelongContact";

            DataTable d = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            // When no row matches, the method returns the empty list created above.
            if (d.Rows.Count > 0 && d != null)
            {
                list= d.ToList<MsgRecord>();

            }
            return list;
        }

        /// <summary>
        /// 查询消息记录，获取消息的路径
        /// </summary>
        public static List<MsgRecord> SelectFailePathForMsgid(long sourceid, long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();

            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return list;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@sourceid",sourceid),
                new SQLiteParameter("@BelongContact",belongContact),
            };


            // Despite the parameter name, the long value is compared with the msgid column, not
            // the sourceid column. The query also returns each matching row's sourceid.
            string strSql = "select Content,msgid,sourceid from Msg_Records where msgid=@sourceid and BelongContact=@BelongContact";

            DataTable d = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (d.Rows.Count > 0 && d != null)
            {
                list = d.ToList<MsgRecord>();

            }
            return list;
        }

        /// <summary>
        /// 查询消息记录，获取消息的路径
        /// </summary>
        public static List<MsgRecord> SelectFaileName(long sourceid, long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();

            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return list;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@sourceid",sourceid),
                new SQLiteParameter("@BelongContact",belongContact),
            };


            // Runs the same lookup as SelectFailePath but reads only the Content column.
            string strSql = "select Content from Msg_Records where sourceid=@sourceid and BelongContact=@BelongContact";

            DataTable d = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (d.Rows.Count > 0 && d != null)
            {
                list = d.ToList<MsgRecord>();

            }
            return list;
        }

        /// <summary>
        /// 查询消息记录，获取消息的内容
        /// </summary>
        public static List<MsgRecord> SelectRecallContent(string msgid, long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();

            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return list;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@msgid",msgid),
                new SQLiteParameter("@BelongContact",belongContact),
            };


            // Fetches the Content of the record with this msgid for this contact. The list is
            // empty when the message is not stored.
            string strSql = "select Content from Msg_Records where msgid=@msgid and BelongContact=@BelongContact";

            DataTable d = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (d.Rows.Count > 0 && d != null)
            {
                list = d.ToList<MsgRecord>();

            }
            return list;
        }
        
        /// <summary>
        /// 查询图片文件设置路径
        /// </summary>
        public static List<MsgRecord> SelectPicFilePath(string conversationid, long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();

            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return list;

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@ConversationId",conversationid),
                new SQLiteParameter("@BelongContact",belongContact),
                };


            // Reads only types 2 and 12, ordered by id ascending. The list runs from the
            // conversation's oldest matching record to its newest.
            string strSql = "select Content from Msg_Records where ConversationId=@ConversationId and BelongContact=@BelongContact and (type = 2 or type = 12)  order by id";

            DataTable d = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (d.Rows.Count > 0 && d != null)
            {
                list = d.ToList<MsgRecord>();

            }
            return list;
        }

        /// <summary>
        /// 模糊搜索
        /// </summary>
        public static List<MsgRecord> SelectRecordNumPic(string conversationId, long belongContact, int day, string m)
        {
            string conStr = ConnMng.GetConnectionString();

            List<MsgRecord> list = new List<MsgRecord>();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return list;
            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };

            // The age test subtracts the record's time from the current local time, in days. The
            // record time is first converted to local time, with the stored value treated as UTC,
            // and cut to the minute. A record from 36 hours ago has an age of 1.5, so it passes
            // with @day = 2 but not with @day = 1. Text must contain @m, and only types 2 and 8
            // are returned.
            string strSql = "select * from Msg_Records where ConversationId=@ConversationId and BelongContact=@BelongContact and (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and Text like '%' || @m || '%' and type in(2,8)";

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            // No order or limit is applied, so every matching record in the window is returned in
            // one list.
            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }


        /// <summary>
        /// 模糊搜索
        /// </summary>
        public static List<MsgRecord> SelectRecordNumAudio(string conversationId, long belongContact, int day, string m)
        {
            string conStr = ConnMng.GetConnectionString();

            List<MsgRecord> list = new List<MsgRecord>();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return list;
            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };

            // Uses the same filter as SelectRecordNumPic but for type 1 only. A LIKE pattern with
            // '%' on both sides matches any non-null Text, so an empty @m keeps every type 1
            // record in the window. A record whose Text is NULL never matches.
            string strSql = "select * from Msg_Records where ConversationId=@ConversationId and BelongContact=@BelongContact and (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and Text like '%' || @m || '%' and type = 1";

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }


        /// <summary>
        /// 模糊搜索
        /// </summary>
        public static List<MsgRecord> SelectRecordNumFile(string conversationId, long belongContact, int day, string m)
        {
            string conStr = ConnMng.GetConnectionString();

            List<MsgRecord> list = new List<MsgRecord>();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return list;
            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };

            // The final type in (5,10) already makes the OR branch true, so @m does not narrow
            // this result. Every type 5 or 10 record within @day days comes back, whatever its
            // Text.
            string strSql = "select * from Msg_Records where ConversationId=@ConversationId and BelongContact=@BelongContact and (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and (Text like '%' || @m || '%' or type in (5,10)) and type in (5,10)";

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }

        /// <summary>
        /// 模糊搜索
        /// </summary>
        public static List<MsgRecord> SelectRecordNum(string conversationId, long belongContact, int day, string m)
        {
            string conStr = ConnMng.GetConnectionString();

            List<MsgRecord> list = new List<MsgRecord>();
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return list;
            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };

            // Returns every record in the window whose Text contains @m, plus all type 5 and 10
            // records whatever their Text. All other types must match @m.
            string strSql = "select * from Msg_Records where ConversationId=@ConversationId and BelongContact=@BelongContact and (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and (Text like '%' || @m || '%' or type in(5,10))";

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }


        /// <summary>
        /// 搜索阅读状态
        /// </summary>
        public static string SearchIsRead(long belongContact, string msgid)
        {
            string conStr = ConnMng.GetConnectionString();

            string isRead = "0";

            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return "0";

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@msgid",msgid),
            };


            // Returns the isreaded value of the first row returned as a string. The result is "0"
            // when no row exists or no open connection is available. The msgid column name here
            // differs in case from msgID in the insert, and SQLite column names are
            // case-insensitive.
            string strSql = "select isreaded from Msg_ReadStatus where BelongContact=@BelongContact and msgid=@msgid";

            DataTable d = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (d.Rows.Count > 0 && d != null)
            {
                isRead = d.Rows[0][0].ToString();

            }
            return isRead;
        }

        /// <summary>
        /// 查询消息记录，获取消息的会话ID
        /// </summary>
        public static string SelectConBySourceid(long belongContact , long sourceid)
        {
            string conStr = ConnMng.GetConnectionString();

            string conId = "";

            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return "";

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@sourceid",sourceid),
            };


            // Returns the ConversationId of the first record with this sourceid, or an empty
            // string when none matches. SelectConOnRecord runs the identical query.
            string strSql = "select ConversationId from Msg_Records where BelongContact=@BelongContact and sourceid=@sourceid";

            DataTable d = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (d.Rows.Count > 0 && d != null)
            {
                conId = d.Rows[0][0].ToString();

            }
            return conId;
        }


        /// <summary>
        /// 查询消息记录，获取会话ID
        /// </summary>
        public static string SelectConOnRecord(long belongContact , long sourceid)
        {
            string conStr = ConnMng.GetConnectionString();

            string ConversationId = "";

            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return "";

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@sourceid",sourceid),
            };


            // Runs the same query as SelectConBySourceid with the same result. Both read only the
            // first row.
            string strSql = "select ConversationId from Msg_Records where BelongContact=@BelongContact and sourceid=@sourceid";

            DataTable d = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (d.Rows.Count > 0 && d != null)
            {
                ConversationId = d.Rows[0][0].ToString();

            }
            return ConversationId;
        }

        /// <summary>
        /// 查询后面有几条信息
        /// </summary>
        public static string SearchAroundMsg(string conversationid, string msgid , long belongContact)
        {
            string conStr = ConnMng.GetConnectionString();

            string count = "";
          
            SQLiteConnection con = ConnMng.GetConnection();

            if (con == null || con.State != System.Data.ConnectionState.Open)
                return "";

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@msgid",msgid),
                new SQLiteParameter("@ConversationId",conversationid),
            };


            // Counts the conversation's records whose id is larger than the given message's id.
            // With ids 5, 7, 9 and 12 and the message at 7, the count is 2 and the method returns
            // "2". If the msgid is not found, the subquery yields NULL, no comparison is true, and
            // the result is "0".
            string strSql = @"select count(*) from Msg_Records where id >
(select id from Msg_Records where ConversationId = @ConversationId and msgid = @msgid and BelongContact = @BelongContact)
and ConversationId = @ConversationId and BelongContact = @BelongContact";

            DataTable d = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            // count(*) always produces one row, so an empty string is returned only when the
            // connection check fails.
            if (d.Rows.Count > 0 && d != null)
            {
                count = d.Rows[0][0].ToString();

            }
            return count;
        }



        /// <summary>
        /// 根据会话Id分页获取聊天消息，每页10条
        /// </summary>
        public static List<MsgRecord> GetRecordsByConversationId(string conversationId,bool gotToday , long belongContact,int beginNum , int day , string m)
        {
            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@beginNum",beginNum),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };
            string strSql = "";

           // Returns a newest-first page of at most 10 records; limit @beginNum,10 skips @beginNum
           // rows first. With @beginNum = 20, the call returns the 21st to 30th newest matches.
           // Records of type 5 or 10 bypass the text filter.
           strSql = @"select * from Msg_Records 
 where BelongContact=@BelongContact and ConversationId=@ConversationId 
 and  (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and (Text like '%' || @m || '%' or type in(5,10))  order by id DESC limit @beginNum,10";

           
            // This method and the other Get methods below pass the connection to SQLiteHelper
            // without the null or open-state guard used above. What happens when no connection is
            // available depends on SQLiteHelper.
            SQLiteConnection con = ConnMng.GetConnection();

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }

        public static List<MsgRecord> GetRecordsByConversationId(string conversationId,  long belongContact, int day, string m)
        {
            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };
            string strSql = "";


            // Unlike the paged overload, this returns every match in the window, newest first.
            // Text must contain @m for every type, so types 5 and 10 get no exception here.
            strSql = @"select * from Msg_Records 
 where BelongContact=@BelongContact and ConversationId=@ConversationId 
 and  (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and (Text like '%' || @m || '%')  order by id DESC";


            SQLiteConnection con = ConnMng.GetConnection();

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }
        

        /// <summary>
        /// 根据会话Id获取聊天图片
        /// </summary>
        public static List<MsgRecord> GetRecordsByTypePic(string conversationId, bool gotToday, long belongContact, int beginNum, int day, string m)
        {
            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@beginNum",beginNum),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };
            string strSql = "";

            // The type list 2, 8, 12 never includes 5 or 10, so the OR branch cannot hold and Text
            // must contain @m. Paging works as in GetRecordsByConversationId.
            strSql = @"select * from Msg_Records 
 where BelongContact=@BelongContact and ConversationId=@ConversationId 
 and  (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and (Text like '%' || @m || '%' or type in(5,10)) and(type = 2 or type=8 or type=12)  order by id DESC limit @beginNum,10";


            SQLiteConnection con = ConnMng.GetConnection();

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }

        /// <summary>
        /// 根据会话Id获取聊天音频
        /// </summary>
        public static List<MsgRecord> GetRecordsByTypeAudio(string conversationId, bool gotToday, long belongContact, int beginNum, int day, string m)
        {
            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@beginNum",beginNum),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };
            string strSql = "";

            // Only type 1 passes, so, as in GetRecordsByTypePic, the 5 or 10 branch never applies
            // and Text must contain @m.
            strSql = @"select * from Msg_Records 
 where BelongContact=@BelongContact and ConversationId=@ConversationId 
 and  (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and (Text like '%' || @m || '%' or type in(5,10)) and(type = 1)  order by id DESC limit @beginNum,10";


            SQLiteConnection con = ConnMng.GetConnection();

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }

        /// <summary>
        /// 根据会话Id获取聊天文件
        /// </summary>
        public static List<MsgRecord> GetRecordsByTypeFile(string conversationId, bool gotToday, long belongContact, int beginNum, int day, string m)
        {
            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@beginNum",beginNum),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };
            string strSql = "";

            // The type test keeps only 5 and 10, so the OR branch is always true and @m has no
            // effect. Pages are cut from all file records within @day days.
            strSql = @"select * from Msg_Records 
 where BelongContact=@BelongContact and ConversationId=@ConversationId 
 and  (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and (Text like '%' || @m || '%' or type in(5,10)) and(type = 5 or type = 10)  order by id DESC limit @beginNum,10";


            SQLiteConnection con = ConnMng.GetConnection();

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }


        /// <summary>
        /// 根据会话Id获取最近的若干条聊天消息
        /// </summary>
        public static List<MsgRecord> GetRecordsByConversationId2(string conversationId, long belongContact , int num)
        {
            List<MsgRecord> list = new List<MsgRecord>();
         
            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",conversationId),
               };
            string strSql ="";


            // num is concatenated into the SQL rather than bound; because it is an int, it can
            // contribute only digits and a minus sign. num = 5 gives limit 0,5, the five newest
            // records by id. SQLite reads a negative limit as no upper bound, so every record is
            // returned. No date or text filter applies here.
            strSql = @"select * from Msg_Records 
 where BelongContact=@BelongContact and ConversationId=@ConversationId order by id DESC limit 0," + num;


            SQLiteConnection con = ConnMng.GetConnection();

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }

        /// <summary>
        /// 取消发送获取上条消息
        /// </summary>
        public static List<MsgRecord> GetBeforeMsgByConId(string conversationId, long belongContact)
        {
            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",conversationId),
             };
            string strSql = "";


            // Reads only SpeakerId, Type, Text and OccureTime from the single newest record by id,
            // so the list holds zero or one item.
            strSql = @"select SpeakerId,Type,Text,OccureTime from Msg_Records 
 where BelongContact=@BelongContact and ConversationId=@ConversationId order by id DESC limit 1";


            SQLiteConnection con = ConnMng.GetConnection();

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }





        /// <summary>
        /// 根据会话Id分页获取聊天消息，每页10条
        /// </summary>
        public static List<MsgRecord> GetRecordsByConversationId1(string conversationId, bool gotToday, long belongContact, int beginNum, int day, string m)
        {
            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@beginNum",beginNum),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };
            string strSql = "";

            // Unlike GetRecordsByConversationId, types are limited to 0, 5 and 10, and every row's
            // Text must contain @m, file records included. Paging is the same: up to 10 rows after
            // skipping @beginNum, newest first.
            strSql = @"select * from Msg_Records 
 where BelongContact=@BelongContact and ConversationId=@ConversationId and Type in(0,5,10)
 and  (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and Text like '%' || @m || '%' order by id DESC limit @beginNum,10";


            SQLiteConnection con = ConnMng.GetConnection();

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }

        /// <summary>
        /// 根据会话Id获取聊天图片
        /// </summary>
        public static List<MsgRecord> GetRecordsByTypePic1(string conversationId, bool gotToday, long belongContact, int beginNum, int day, string m)
        {
            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@beginNum",beginNum),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };
            // Returns only types 2 and 8, not 12 as GetRecordsByTypePic does. Text must contain
            // @m, with no exception for any type.
            string strSql = "";

            // Both the Type in(2,8) condition and the type 2 or 8 condition must hold at the
            // same time.
            strSql = @"select * from Msg_Records 
 where BelongContact=@BelongContact and ConversationId=@ConversationId and Type in(2,8)
 and  (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and Text like '%' || @m || '%' and (type = 2 or type=8) order by id DESC limit @beginNum,10";


            SQLiteConnection con = ConnMng.GetConnection();

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }
        /// <summary>
        /// 根据会话Id获取聊天音频
        /// </summary>
        public static List<MsgRecord> GetRecordsByTypeAudio1(string conversationId, bool gotToday, long belongContact, int beginNum, int day, string m)
        {
            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@beginNum",beginNum),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };
            // With Text required to contain @m and the type limited to 1, this yields the same
            // rows as GetRecordsByTypeAudio, whose 5 or 10 branch never applies to type 1.
            string strSql = "";

            // Both the Type in(1) condition and type = 1 must hold at the same time.
            strSql = @"select * from Msg_Records 
 where BelongContact=@BelongContact and ConversationId=@ConversationId and Type in(1)
 and  (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and Text like '%' || @m || '%' and (type = 1) order by id DESC limit @beginNum,10";


            SQLiteConnection con = ConnMng.GetConnection();

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }

        /// <summary>
        /// 根据会话Id获取聊天文件
        /// </summary>
        public static List<MsgRecord> GetRecordsByTypeFile1(string conversationId, bool gotToday, long belongContact, int beginNum, int day, string m)
        {
            List<MsgRecord> list = new List<MsgRecord>();

            SQLiteParameter[] dbParams = new SQLiteParameter[]
            {
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",conversationId),
                new SQLiteParameter("@beginNum",beginNum),
                new SQLiteParameter("@day",day),
                new SQLiteParameter("@m",m),
             };
            string strSql = "";

            // Type in(0,5,10) combined with type 5 or 10 leaves only types 5 and 10. Unlike
            // GetRecordsByTypeFile, the text filter still applies, so a file record appears only
            // when its Text contains @m.
            strSql = @"select * from Msg_Records 
 where BelongContact=@BelongContact and ConversationId=@ConversationId and Type in(0,5,10)
 and  (julianday( datetime('now','localtime') )-julianday(strftime('%Y-%m-%d %H:%M',datetime(occureTime,'localtime'))))<=@day and Text like '%' || @m || '%' and (type = 5 or type=10) order by id DESC limit @beginNum,10";


            SQLiteConnection con = ConnMng.GetConnection();

            DataTable dt = SQLiteHelper.ExecuteDataTable(con, strSql, dbParams);

            if (dt != null)
            {
                list = dt.ToList<MsgRecord>();

            }
            return list;
        }
    }
}
