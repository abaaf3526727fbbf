/*
 * Reads and writes attendance rows in the Punch table, each filed under a contact through its
 * BelongContact value. Every method asks ConnMng for a connection and gives up when that
 * connection is null or not open: SearchPunch then returns null, and the writers return without
 * error. AddPunch inserts one row inside a transaction and closes the connection afterwards. The
 * update methods use SQLiteHelper to change columns on all rows whose BelongContact matches. The
 * TX status columns start as "1" on insert, and each is later changed by its own update method.
 */
using VELLENO.Model;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Linq;

namespace VELLENO.DAL
{
    /// <summary>
    /// 考勤查询
    /// </summary>
    public static class punchDAL
    {
        //查询考勤设置
        public static List<punchModel> SearchPunch(long BelongContact)
        {
            List<punchModel> punchlist = new List<punchModel>();

            ConnMng.GetConnectionString();
            SQLiteConnection myConnection = ConnMng.GetConnection();
            // A missing or closed connection yields null rather than an empty list, so callers
            // must tell the two apart: null means the query never ran.
            if (myConnection == null || myConnection.State != System.Data.ConnectionState.Open)
            {
                return null;
            }
            string selectdal = "select * from Punch where BelongContact = @BelongContact";

            SQLiteParameter[] paras ={
                        new SQLiteParameter("@BelongContact",BelongContact)
                        };

            DataTable dt = SQLiteHelper.ExecuteDataTable(myConnection, selectdal, paras);
            // When no rows match, the list created at the start is returned empty.
            if (dt != null && dt.Rows.Count > 0)
            {
                // The ToList extension turns the selected rows into punchModel objects.
                punchlist = dt.ToList<punchModel>();
            }

            return punchlist;
        }

        /// <summary>
        /// 添加考勤信息
        /// </summary>
        /// <param name="punch"></param>
        /// <param name="BelongContact"></param>
        public static void AddPunch(punchModel punch, long BelongContact)
        {
            ConnMng.GetConnectionString();
            SQLiteConnection myConnection = ConnMng.GetConnection();
            // When the connection is not open, the method returns without writing anything and
            // without raising an exception.
            if (myConnection == null || myConnection.State != System.Data.ConnectionState.Open)
            {
                return;
            }
            SQLiteCommand cmd = myConnection.CreateCommand();
            // The insert runs inside its own transaction on this connection and is committed only
            // after ExecuteNonQuery returns; if the insert throws, the transaction is rolled back
            // and the connection is still closed.
            SQLiteTransaction transaction = myConnection.BeginTransaction();
            cmd.CommandText = @"insert into Punch(BelongContact,oneStartTime,oneEndTime,twoStartTime,twoEndTime,userType,TXBeginStatus,TXEndStatus) values (@BelongContact,@oneStartTime,@oneEndTime,@twoStartTime,@twoEndTime,@userType,@TXBeginStatus,@TXEndStatus)";//写入sql语句

            // BelongContact comes from the separate argument and not from punch, so the row is
            // filed under whichever contact the caller passes.
            cmd.Parameters.AddWithValue("@BelongContact", BelongContact);
            cmd.Parameters.AddWithValue("@oneStartTime", punch.oneStartTime);
            cmd.Parameters.AddWithValue("@oneEndTime", punch.oneEndTime);
            cmd.Parameters.AddWithValue("@twoStartTime", punch.twoStartTime);
            cmd.Parameters.AddWithValue("@twoEndTime", punch.twoEndTime);
            cmd.Parameters.AddWithValue("@userType", punch.userType);
            // Both TX status columns always start as the string "1"; updateTXBeginStatus and
            // updateTXEndStatus change them later.
            cmd.Parameters.AddWithValue("@TXBeginStatus", "1");
            cmd.Parameters.AddWithValue("@TXEndStatus", "1");

            try
            {
                cmd.ExecuteNonQuery();
                transaction.Commit();
            }
            catch
            {
                transaction.Rollback();
                throw;
            }
            finally
            {
                cmd.Dispose();
                // The connection is closed here whether or not the insert succeeded; the update
                // methods below do not call Close themselves.
                myConnection.Close();
            }
        }

        /// <summary>
        /// 更新考勤设置
        /// </summary>
        public static void updatePunch(long belongContact, punchModel punch)
        {
            // Every update passes exceptions on to the caller, so a failed write can be
            // detected.
            try
            {
                ConnMng.GetConnectionString();
                SQLiteConnection myConnection = ConnMng.GetConnection();
                if (myConnection == null || myConnection.State != System.Data.ConnectionState.Open)
                {
                    return;
                }
                SQLiteParameter[] paras ={
                   
                        new SQLiteParameter("@BelongContact",belongContact),
                        new SQLiteParameter("@oneStartTime",punch.oneStartTime),
                        new SQLiteParameter("@oneEndTime",punch.oneEndTime),
                        new SQLiteParameter("@twoStartTime",punch.twoStartTime),
                        new SQLiteParameter("@twoEndTime",punch.twoEndTime),
                        new SQLiteParameter("@userType",punch.userType)
                        };
                // The where clause matches on BelongContact alone, so every Punch row for that
                // contact gets the same four times and userType; the TX status and IsExit columns
                // are left unchanged.
                string query = @"update Punch set oneStartTime=@oneStartTime,oneEndTime=@oneEndTime,twoStartTime=@twoStartTime,twoEndTime=@twoEndTime,userType=@userType where BelongContact=@BelongContact";
                SQLiteHelper.ExecuteNonQuery(myConnection, query, paras);
            }
            catch
            {
                // The bare throw keeps the original stack trace, but a closed connection is not an
                // exception and still returns silently above.
                throw;
            }
        }

        /// <summary>
        /// 更新上班时间
        /// </summary>
        public static void updateStartTime(long belongContact, string oneStartTime)
        {
            try
            {
                ConnMng.GetConnectionString();
                SQLiteConnection myConnection = ConnMng.GetConnection();
                if (myConnection == null || myConnection.State != System.Data.ConnectionState.Open)
                {
                    return;
                }

                SQLiteParameter[] paras ={

                        new SQLiteParameter("@BelongContact",belongContact),
                        new SQLiteParameter("@oneStartTime",oneStartTime)
                        };
                // Besides the start time, IsExit is set to 1 on every row for the contact.
                // AddPunch never writes this column, so its value before the first update depends
                // on the table definition.
                string query = @"update Punch set oneStartTime=@oneStartTime,IsExit = 1 where BelongContact=@BelongContact";

                SQLiteHelper.ExecuteNonQuery(myConnection, query, paras);
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// 更新下班时间
        /// </summary>
        public static void updateEndTime(long belongContact, string twoEndTime)
        {
            try
            {
                ConnMng.GetConnectionString();
                SQLiteConnection myConnection = ConnMng.GetConnection();
                if (myConnection == null || myConnection.State != System.Data.ConnectionState.Open)
                {
                    return;
                }

                SQLiteParameter[] paras ={
        
                        new SQLiteParameter("@BelongContact",belongContact),
                        new SQLiteParameter("@twoEndTime",twoEndTime)
                        };
                // Of the time columns only twoEndTime changes here; like updateStartTime, this
                // call also sets IsExit to 1, so either call is enough to set the flag.
                string query = @"update Punch set twoEndTime=@twoEndTime,IsExit = 1 where BelongContact=@BelongContact";

                SQLiteHelper.ExecuteNonQuery(myConnection, query, paras);
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// 更新上班时间传小秘状态
        /// </summary>
        public static void updateTXBeginStatus(long belongContact, string TXBeginStatus)
        {
            try
            {
                ConnMng.GetConnectionString();
                SQLiteConnection myConnection = ConnMng.GetConnection();
                if (myConnection == null || myConnection.State != System.Data.ConnectionState.Open)
                {
                    return;
                }

                SQLiteParameter[] paras ={
        
                        new SQLiteParameter("@BelongContact",belongContact),
                        new SQLiteParameter("@TXBeginStatus",TXBeginStatus)
                        };
                // The status is stored as the given string, matching the "1" written by AddPunch,
                // and its value is not checked.
                string query = @"update Punch set TXBeginStatus=@TXBeginStatus where BelongContact=@BelongContact";

                SQLiteHelper.ExecuteNonQuery(myConnection, query, paras);
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// 更新下班时间传小秘状态
        /// </summary>
        public static void updateTXEndStatus(long belongContact, string TXEndStatus)
        {
            try
            {
                ConnMng.GetConnectionString();
                SQLiteConnection myConnection = ConnMng.GetConnection();
                if (myConnection == null || myConnection.State != System.Data.ConnectionState.Open)
                {
                    return;
                }

                SQLiteParameter[] paras ={
        
                        new SQLiteParameter("@BelongContact",belongContact),
                        new SQLiteParameter("@TXEndStatus",TXEndStatus)
                        };
                // Works like updateTXBeginStatus but for the end status; a contact with no Punch
                // row is simply not updated, and no error is raised.
                string query = @"update Punch set TXEndStatus=@TXEndStatus where BelongContact=@BelongContact";

                SQLiteHelper.ExecuteNonQuery(myConnection, query, paras);
            }
            catch
            {
                throw;
            }
        }

    }
}
