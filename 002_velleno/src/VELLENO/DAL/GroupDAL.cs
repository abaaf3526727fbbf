/*
 * Reads and writes the local SQLite tables for static groups: StaticGroupMsg holds one row per
 * group, keyed by the owning account (BelongContact) and ConversationId, and StaticGroupPeoMsg
 * holds one row per group member under the same keys. Every method gets its connection from
 * ConnMng and returns early, with 0, "", null or nothing, when that connection is missing or not
 * open. Single-statement writes and reads go through SQLiteHelper with a parameter array. Bulk
 * inserts reuse one SQLiteCommand inside a transaction and close the connection after committing.
 * Every query filters on BelongContact, so each local account sees only its own groups.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IPIProtocol;
using System.Data;
using System.Data.SqlClient;
using VELLENO.Model;
using System.Data.SQLite;

namespace VELLENO.DAL
{
    public static class GroupDAL
    {
        /// <summary>
        /// Inserts the header row for a newly created group, using the owner and id from rsp and
        /// the manager id from the caller. It returns SQLiteHelper's result, or 0 when there is no
        /// open connection. Member rows are written separately by InsertGroupPeoMsg.
        /// </summary>
        public static int CreateGroupSql(CreateGroupRsp rsp,string ManagerId)
        {
            string _Conn = ConnMng.GetConnectionString();
            int b = 0;
            SQLiteConnection Conn = ConnMng.GetConnection();
            // This guard is repeated in nearly every method. A missing or closed connection is
            // treated as "nothing to do" rather than as an error.
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return 0;
            }
            SQLiteParameter[] parameterss ={
                new SQLiteParameter("@BelongContact",rsp.belongContact),
                new SQLiteParameter("@ConversationId",rsp.groupId.ToString()),
                new SQLiteParameter("@Name",rsp.GroupName),
                new SQLiteParameter("@ManagerId",ManagerId),
                new SQLiteParameter("@CreateTime",rsp.CreateTime)
                 
            };
            String strSql = "insert into StaticGroupMsg(BelongContact,ConversationId,Name,ManagerId,CreateTime) values (@BelongContact,@ConversationId,@Name,@ManagerId,@CreateTime)";
            b = SQLiteHelper.ExecuteNonQuery(Conn, strSql, parameterss);
            return b;
        }

        /// <summary>
        /// Inserts a new StaticGroupMsg row rather than changing an existing one. The owner comes
        /// from the BelongContact argument, and CreateTime is the local current time instead of a
        /// value taken from grop.
        /// </summary>
        public static int UpdateGropOnTem(IPIProtocol.msg.GropOnTem grop, long BelongContact)
        {
            string _Conn = ConnMng.GetConnectionString();
            int b = 0;
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return 0;
            }
            SQLiteParameter[] parameterss ={
                new SQLiteParameter("@BelongContact",BelongContact),
                new SQLiteParameter("@ConversationId",grop.groupId),
                new SQLiteParameter("@Name",grop.tempGroupName),
                new SQLiteParameter("@ManagerId",grop.managerId),
                new SQLiteParameter("@CreateTime",System.DateTime.Now)                
            };
            String strSql = "insert into StaticGroupMsg(BelongContact,ConversationId,Name,ManagerId,CreateTime) values (@BelongContact,@ConversationId,@Name,@ManagerId,@CreateTime)";
            b = SQLiteHelper.ExecuteNonQuery(Conn, strSql, parameterss);
            return b;
        }

        /// <summary>
        /// Bulk-loads the group list inside one transaction, so a reader never sees part of the
        /// list. Any exception rolls the load back and is passed on to the caller.
        /// </summary>
        public static void FullGroupSql(List<StaticGroupMsg> rsp,long belongContact)
        {
            // Declared outside the try so that the catch can reach it. It stays null if the
            // failure happens before BeginTransaction, and then there is nothing to roll back.
            SQLiteTransaction trans = null;
            try
            {
                string _Conn = ConnMng.GetConnectionString();
                SQLiteConnection Conn = ConnMng.GetConnection();
                if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
                {
                    // With no open connection the load is skipped silently, and the caller cannot
                    // tell this apart from a successful load.
                    return;
                }
                SQLiteCommand com = Conn.CreateCommand();              
                trans = Conn.BeginTransaction();
           
                // One command is prepared once and executed once per list entry. Each pass binds
                // the current entry's values under the same parameter names.
                com.CommandText = "insert into StaticGroupMsg(BelongContact,ConversationId,Name,ManagerId,CreateTime) values (@BelongContact,@ConversationId,@Name,@ManagerId,@CreateTime)";
                // An empty list runs no inserts and commits an empty transaction.
                for (int i = 0; i < rsp.Count; i++)
                {
                    com.Parameters.AddWithValue("@BelongContact", belongContact);
                    com.Parameters.AddWithValue("@ConversationId",rsp[i].groupId.ToString());
                    com.Parameters.AddWithValue("@Name", rsp[i].groupName);
                    com.Parameters.AddWithValue("@ManagerId", rsp[i].managerId);
                    com.Parameters.AddWithValue("@CreateTime", rsp[i].createTime);
               
                    com.ExecuteNonQuery();
                }
                // The commit makes every inserted row visible at once. Only after it is the
                // connection closed.
                trans.Commit();
                Conn.Close();
            }
            catch
            {
                if (trans != null)
                {
                    // Errors raised by Rollback itself are swallowed, so the bare throw below
                    // rethrows the original exception with its stack trace intact.
                    try { trans.Rollback(); } catch { }
                }
                throw;
            }
        }

        //插入群组人员信息
        public static void InsertGroupPeoMsg(CreateGroupRsp rsp, Int32[] members)
        {
            // Writes one StaticGroupPeoMsg row for each id in members, all under rsp's owner and
            // group id, inside one transaction. For example, members {7, 9} yields two rows. An
            // empty array commits without inserting anything.
            string _Conn = ConnMng.GetConnectionString();
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return;
            }
            SQLiteCommand com = Conn.CreateCommand();
            // The transaction starts before the try, so the catch below only covers failures that
            // occur while inserting rows.
            SQLiteTransaction trans = Conn.BeginTransaction();

            com.CommandText = "insert into StaticGroupPeoMsg(BelongContact,ConversationId,ContactId) values (@BelongContact,@ConversationId,@ContactId)";
            //拆分数组 
            try
            {
                for (int i = 0; i < members.Length; i++)
                {
                    com.Parameters.AddWithValue("@BelongContact", rsp.belongContact);
                    com.Parameters.AddWithValue("@ConversationId", rsp.groupId.ToString());
                    com.Parameters.AddWithValue("@ContactId", members[i]);
                    com.ExecuteNonQuery();
                }
                trans.Commit();
            }
            catch
            {
                // A failed insert undoes every row inserted earlier in this call before the
                // exception propagates. The Close below runs only after a successful commit.
                trans.Rollback();
                throw;
            }
            Conn.Close();
        }

        /// <summary>
        /// Same insert as the overload above, but the member ids arrive as strings and the owner is
        /// passed in explicitly rather than read from the message.
        /// </summary>
        public static void InsertGroupPeoMsg(IPIProtocol.msg.GropOnTem grop, string[] members, long BelongContact)
        {
            string _Conn = ConnMng.GetConnectionString();
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return;
            }
            SQLiteCommand com = Conn.CreateCommand();
            SQLiteTransaction trans = Conn.BeginTransaction();

            com.CommandText = "insert into StaticGroupPeoMsg(BelongContact,ConversationId,ContactId) values (@BelongContact,@ConversationId,@ContactId)";
            //拆分数组 
            for (int i = 0; i < members.Length; i++)
            {
                com.Parameters.AddWithValue("@BelongContact", BelongContact);
                // The group id is converted to text here, as in CreateGroupSql, so these rows join
                // with the header row on ConversationId.
                com.Parameters.AddWithValue("@ConversationId", grop.groupId.ToString());//群组号
                com.Parameters.AddWithValue("@ContactId", members[i]);//群组成员
                com.ExecuteNonQuery();
            }
            trans.Commit();
            Conn.Close();
        }
        //删除群组
        public static int DeleteGroupSql(long belongContact, string groupId)
        {
            // Removes only the header row for one group of this owner. Its member rows stay in
            // StaticGroupPeoMsg until DeleteGroupPeoSql is called with the same keys.
            string _Conn = ConnMng.GetConnectionString();
            int b = 0;
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return 0;
            }
            SQLiteParameter[] parameterss ={
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",groupId)                              
            };
            String strSql = "delete from StaticGroupMsg where BelongContact=@BelongContact and ConversationId=@ConversationId";
            b = SQLiteHelper.ExecuteNonQuery(Conn, strSql, parameterss);
            return b;
        }

        /// <summary>
        /// Removes every group header row owned by belongContact. Member rows are cleared
        /// separately by the single-argument DeleteGroupPeoSql.
        /// </summary>
        public static int DeleteGroupSql(long belongContact)
        {
            string _Conn = ConnMng.GetConnectionString();
            int b = 0;
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return 0;
            }
            SQLiteParameter[] parameterss ={
                new SQLiteParameter("@BelongContact",belongContact)                                           
            };
            String strSql = "delete from StaticGroupMsg where BelongContact=@BelongContact";
            b = SQLiteHelper.ExecuteNonQuery(Conn, strSql, parameterss);
            return b;
        }

        //删除群组成员
        public static int DeleteGroupPeoSql(long belongContact, string groupId)
        {
            // Removes all member rows of one group for this owner. It is the counterpart of
            // DeleteGroupSql(belongContact, groupId).
            string _Conn = ConnMng.GetConnectionString();
            int b = 0;
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return 0;
            }
            SQLiteParameter[] parameterss ={
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",groupId)                              
            };
            String strSql = "delete from StaticGroupPeoMsg where BelongContact=@BelongContact and ConversationId=@ConversationId";
            b = SQLiteHelper.ExecuteNonQuery(Conn, strSql, parameterss);
            return b;
        }

        //更新群组成员数据
        public static void UpdateGroupPeoSql(long belongContact, string groupId, int[] members)
        {
            // Appends one member row per id to an existing group inside a transaction. It deletes
            // nothing, so current members are kept. Replacing a membership outright therefore
            // needs DeleteGroupPeoSql(belongContact, groupId) to run before this.
            string _Conn = ConnMng.GetConnectionString();
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return;
            }
            SQLiteCommand com = Conn.CreateCommand();
            SQLiteTransaction trans = Conn.BeginTransaction();
           
            com.CommandText = "insert into StaticGroupPeoMsg(BelongContact,ConversationId,ContactId) values (@BelongContact,@ConversationId,@ContactId)";
            //拆分数组 
            for (int i = 0; i < members.Length; i++)
            {
                com.Parameters.AddWithValue("@BelongContact", belongContact);
                com.Parameters.AddWithValue("@ConversationId", groupId);//群组号
                com.Parameters.AddWithValue("@ContactId", members[i]);//群组成员
                com.ExecuteNonQuery();
            }
            trans.Commit();
            Conn.Close();
        }

        /// <summary>
        /// Removes the member rows of every group owned by belongContact.
        /// </summary>
        public static int DeleteGroupPeoSql(long belongContact)
        {
            string _Conn = ConnMng.GetConnectionString();
            int b = 0;
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return 0;
            }
            SQLiteParameter[] parameterss ={
                new SQLiteParameter("@BelongContact",belongContact)                                             
            };
            String strSql = "delete from StaticGroupPeoMsg where BelongContact=@BelongContact";
            b = SQLiteHelper.ExecuteNonQuery(Conn, strSql, parameterss);
            return b;
        }

        /// <summary>
        /// Bulk-loads member rows for every group in rsp, one row per entry in tar, all in one
        /// transaction. Exceptions are passed on as in FullGroupSql.
        /// </summary>
        public static void FullGroupPeoSql(List<StaticGroupMsg> rsp,long belongContact)
        {
            // Unlike FullGroupSql, the connection is fetched before the try. The open-state guard
            // inside the try returns before any transaction exists.
            string _Conn = ConnMng.GetConnectionString();
           SQLiteConnection Conn = ConnMng.GetConnection();
            SQLiteTransaction trans = null;
            try
            {              
                if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
                {
                    return;
                }
                SQLiteCommand com = Conn.CreateCommand();
                trans = Conn.BeginTransaction();
               
                com.CommandText = "insert into StaticGroupPeoMsg(BelongContact,ConversationId,ContactId) values (@BelongContact,@ConversationId,@ContactId)";

                for (int i = 0; i < rsp.Count; i++)
                {
                    #region 群组成员
                    // Each group contributes one row per entry in its tar array. A group whose tar
                    // holds 3 ids adds 3 rows, and an empty tar adds none. A null tar throws,
                    // which rolls back every row inserted so far.
                    for (int j = 0; j < rsp[i].tar.Length; j++)
                    {
                        com.Parameters.AddWithValue("@BelongContact", belongContact);
                        com.Parameters.AddWithValue("@ConversationId", rsp[i].groupId);//群组号
                        com.Parameters.AddWithValue("@ContactId", rsp[i].tar[j]);//群组成员
                        com.ExecuteNonQuery();
                    }
                    #endregion
                }
                trans.Commit();
                Conn.Close();
            }
            catch
            {
                if (trans != null)
                {
                    try { trans.Rollback(); } catch { }
                }
                throw;
            }
        }

        /// <summary>
        /// Renames one group of this owner. It returns SQLiteHelper's result, or 0 when there is no
        /// open connection.
        /// </summary>
        public static int UpdateGroupSql(long belongContact, string groupId, string groupname)
        {
            string _Conn = ConnMng.GetConnectionString();
            int b = 0;
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return 0;
            }
            SQLiteParameter[] parameterss ={
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",groupId),
                new SQLiteParameter("@groupname",groupname)  
            };
            String strSql = "update StaticGroupMsg set Name=@groupname where BelongContact=@BelongContact and ConversationId=@ConversationId";
            b = SQLiteHelper.ExecuteNonQuery(Conn, strSql, parameterss);
            return b;
        }

        /// <summary>
        /// Looks up the name of one group. It returns "" both when there is no open connection and
        /// when no StaticGroupMsg row matches, so a non-empty result means the group row exists.
        /// </summary>
        public static string GetIsStaticGroup(long belongContact, string GroupId)
        {
          SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return "";
            }
            SQLiteParameter[] parameterss ={
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",GroupId)                
            };
            string strSql = " select Name from StaticGroupMsg where BelongContact=@BelongContact and ConversationId=@ConversationId";
            DataTable Ds = SQLiteHelper.ExecuteDataTable(Conn, strSql, parameterss);
            if (Ds != null && Ds.Rows.Count > 0)
            {
                // Only the first matching row is read, even if the keys occur more than once.
                return Ds.Rows[0][0].ToString();
            }
            return "";
        }

        /// <summary>
        /// Same lookup as GetIsStaticGroup, but it reads the ManagerId column and returns it as
        /// text.
        /// </summary>
        public static string GetManagerId(long belongContact, string GroupId)
        {
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return "";
            }
            SQLiteParameter[] parameterss ={
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",GroupId)                
            };
            string strSql = " select ManagerId from StaticGroupMsg where BelongContact=@BelongContact and ConversationId=@ConversationId";
            DataTable Ds = SQLiteHelper.ExecuteDataTable(Conn, strSql, parameterss);
            if (Ds != null && Ds.Rows.Count > 0)
            {
                return Ds.Rows[0][0].ToString();
            }
            return "";
        }

        /// <summary>
        /// Lists this owner's groups together with a member count. It returns null rather than an
        /// empty list when the connection is not open or no group qualifies.
        /// </summary>
        public static List<StaticGroup> GetAllGroup(long belongContact)
        {
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return null;
            }
            SQLiteParameter[] parameterss ={
                new SQLiteParameter("@BelongContact",belongContact)               
            };
            // The left joins pair each group with its member rows and each member with a matching
            // contact of the same owner. The "c.Contactid is not null" filter then drops members
            // who are not in contacts, and it also drops groups left with none. For example, a
            // group with 3 member rows, 2 of them in contacts, gets Count 2, while a group whose
            // members are all unknown contacts is not returned.
            string strSql = " select a.Name,count(b.ContactId)as Count ,a.ConversationId,a.ManagerId from StaticGroupMsg a \r\nleft join StaticGroupPeoMsg b on a.ConversationId = b.ConversationId and a.BelongContact=b.BelongContact \r\nleft join contacts c on b.contactid = c.contactid and c.BelongContact = @BelongContact\r\nwhere a.BelongContact=@BelongContact and c.Contactid is not null group by a.ConversationId";
            DataTable Ds = SQLiteHelper.ExecuteDataTable(Conn, strSql, parameterss);
            if (Ds != null && Ds.Rows.Count > 0)
            {
                // Converts the result table into StaticGroup objects through the ToList extension.
                return Ds.ToList<StaticGroup>();
            }
            return null;
        }


        /// <summary>
        /// Reads the Members column of the Msg_Chat row for this conversation, not the
        /// StaticGroupPeoMsg table. It returns null when there is no open connection or no matching
        /// row.
        /// </summary>
        public static string GetContactIdList(long belongContact, string GroupId)
        {
            SQLiteConnection Conn = ConnMng.GetConnection();
            if (Conn == null || Conn.State != System.Data.ConnectionState.Open)
            {
                return null;
            }
            SQLiteParameter[] parameterss ={
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@ConversationId",GroupId)                
            };
            string strSql = " select Members from Msg_Chat where BelongContact=@BelongContact and ConversationId=@ConversationId";
            DataTable Ds = SQLiteHelper.ExecuteDataTable(Conn, strSql, parameterss);
            if (Ds != null && Ds.Rows.Count > 0)
            {
                return Ds.Rows[0][0].ToString();
            }
            return null;
        }

        /// <summary>
        /// Builds a comma-separated list of the member ids stored for one group. This method has no
        /// open-state check and passes whatever ConnMng returns straight to SQLiteHelper.
        /// </summary>
        public static string GetMembersById(long belongContact, string s)
        {
            string members = "";
            SQLiteParameter[] paras ={
                new SQLiteParameter("@BelongContact",belongContact),
                new SQLiteParameter("@s",s)
            };
            string sql = "select ContactId from StaticGroupPeoMsg where BelongContact=@BelongContact and conversationid =@s";
            SQLiteConnection Conn = ConnMng.GetConnection();
            DataTable dt = SQLiteHelper.ExecuteDataTable(Conn, sql, paras);
            if (dt != null && dt.Rows.Count > 0)
            {
                for (int j = 0; j < dt.Rows.Count; j++)
                {
                    members = members + dt.Rows[j][0].ToString()+",";
                }
                // The loop leaves a trailing comma, and this line cuts it off. For example, rows
                // 101 and 205 give "101,205," and then "101,205". With no rows the loop is skipped
                // and the result stays "".
                members = members.Substring(0, members.Length - 1);
            }
            return members;
        }
    }
}
