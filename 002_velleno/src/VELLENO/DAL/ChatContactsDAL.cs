/*
 * Stores and searches a user's chat conversation list in a local SQLite database. Every method
 * gets its own connection from ConnMng, which returns either a newly opened connection or null.
 * When it is null, the write methods return quietly and the searches return null. Each write runs
 * inside a transaction, commits it and then closes the connection; AddChatContacts runs one insert
 * per element, the others a single statement. Every query and write is scoped by BelongContact.
 * The searches map rows to ConModel and return an empty list when nothing matches, while
 * comma-separated id strings become bound IN lists through BuildInParameters.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SQLite;
using System.Data;
using VELLENO.Model;
using ZALLELIXProtocol.msg;

namespace VELLENO.DAL
{
    public static class ChatContactsDAL
    {
        #region 增加

        /// <summary>
        /// 增加
        /// </summary>
        public static void AddChatContacts(List<VELLENO.Model.ChatContacts> con)
        {
            // The returned string is discarded; the call only fills ConnMng.config early, which
            // GetConnection would also do when it is empty.
            ConnMng.GetConnectionString();
            SQLiteConnection connection = ConnMng.GetConnection();

            // Without an open connection nothing is written and the caller receives no sign of it.
            if (connection == null || connection.State != ConnectionState.Open)
            {
                return;
            }

            SQLiteCommand sqlcmd = connection.CreateCommand();

            // One transaction spans the whole loop, so the batch is committed together; if any
            // insert throws, Commit is skipped and no part of the batch is committed.
            System.Data.Common.DbTransaction trans = connection.BeginTransaction();
            try
            {

            sqlcmd.CommandText = "insert into Chat_Contacts(BelongContact,ConversationId,ContactId,NamePyFirst,NamePyFull,ChatPyFirstName,ChatPyFullName,Type,ChineseName,ChineseGroupName) values (@BelongContact,@ConversationId,@ContactId,@NamePyFirst,@NamePyFull,@ChatPyFirstName,@ChatPyFullName,@Type,@ChineseName,@ChineseGroupName)";

            // An empty list runs no insert and commits an empty transaction.
            for (int i = 0; i < con.Count; i++)
            {
                sqlcmd.Parameters.AddWithValue("@BelongContact", con[i].BelongContact);
                sqlcmd.Parameters.AddWithValue("@ConversationId", con[i].ConversationId);
                sqlcmd.Parameters.AddWithValue("@ContactId", con[i].ContactId);
                sqlcmd.Parameters.AddWithValue("@NamePyFirst", con[i].NamePyFirst);
                sqlcmd.Parameters.AddWithValue("@NamePyFull", con[i].NamePyFull);
                sqlcmd.Parameters.AddWithValue("@ChatPyFirstName", con[i].ChatPyFirstName);
                sqlcmd.Parameters.AddWithValue("@ChatPyFullName", con[i].ChatPyFullName);
                sqlcmd.Parameters.AddWithValue("@Type", con[i].Type);
                sqlcmd.Parameters.AddWithValue("@ChineseName", con[i].ChineseName);
                sqlcmd.Parameters.AddWithValue("@ChineseGroupName", con[i].ChineseGroupName);
                sqlcmd.ExecuteNonQuery();
            }
            trans.Commit();
            }
            finally
            {
                // Closing in finally releases the connection even when an insert or Commit throws.
                connection.Close();
            }
        }

        #endregion

        #region 删除

        /// <summary>
        /// 删除当前登录用户对应的所有的一对一聊天
        /// </summary>
        public static void DeleteChatContacts(long BelongContact)
        {
            ConnMng.GetConnectionString();
            SQLiteConnection connection = ConnMng.GetConnection();

            if (connection == null || connection.State != ConnectionState.Open)
            {
                return;
            }

            SQLiteCommand sqlcmd = connection.CreateCommand();

            System.Data.Common.DbTransaction trans = connection.BeginTransaction();

            // Only rows with Type 1 are removed; Type 2 rows of the same owner stay.
            sqlcmd.CommandText = " delete from Chat_Contacts where BelongContact=@BelongContact and Type = 1";
            sqlcmd.Parameters.AddWithValue("@BelongContact", BelongContact);
            sqlcmd.ExecuteNonQuery();

            trans.Commit();
            connection.Close();
        }

        /// <summary>
        /// 删除当前登录用户对应的所有的临时群
        /// </summary>
        public static void DeleteChatContactsTemp(long BelongContact)
        {
            ConnMng.GetConnectionString();
            SQLiteConnection connection = ConnMng.GetConnection();

            if (connection == null || connection.State != ConnectionState.Open)
            {
                return;
            }

            SQLiteCommand sqlcmd = connection.CreateCommand();

            System.Data.Common.DbTransaction trans = connection.BeginTransaction();

            // Same filter as the Type 1 delete, but it removes only Type 2 rows.
            sqlcmd.CommandText = "delete from Chat_Contacts where BelongContact=@BelongContact and Type = 2";

            sqlcmd.Parameters.AddWithValue("@BelongContact", BelongContact);

            sqlcmd.ExecuteNonQuery();

            trans.Commit();
            connection.Close();
        }

        /// <summary>
        /// 删除当前登录用户对应的指定会话
        /// </summary>
        public static void DeleteChatContacts(long BelongContact, string ConversationId)
        {
            ConnMng.GetConnectionString();
            SQLiteConnection connection = ConnMng.GetConnection();

            if (connection == null || connection.State != ConnectionState.Open)
            {
                return;
            }

            SQLiteCommand sqlcmd = connection.CreateCommand();

            System.Data.Common.DbTransaction trans = connection.BeginTransaction();

            // Removes every row of that conversation for this owner, whatever its Type or
            // ContactId.
            sqlcmd.CommandText = " delete from Chat_Contacts where BelongContact=@BelongContact and ConversationId=@ConversationId";

            sqlcmd.Parameters.AddWithValue("@BelongContact", BelongContact);
            sqlcmd.Parameters.AddWithValue("@ConversationId", ConversationId);

            sqlcmd.ExecuteNonQuery();

            trans.Commit();
            connection.Close();
        }

        /// <summary>
        /// 删除当前群对应的联系人
        /// </summary>
        public static void DeleteChatContacts(string ConversationId, string ContactId, long BelongContact)
        {
            ConnMng.GetConnectionString();
            SQLiteConnection connection = ConnMng.GetConnection();

            if (connection == null || connection.State != ConnectionState.Open)
            {
                return;
            }

            SQLiteCommand sqlcmd = connection.CreateCommand();

            System.Data.Common.DbTransaction trans = connection.BeginTransaction();

            List<SQLiteParameter> inParams = new List<SQLiteParameter>();
            // ContactId may hold several ids separated by commas; for example "5,7" gives the text
            // "@ContactId0,@ContactId1" and two bound parameters, so one call removes both rows.
            string inList = BuildInParameters(ContactId, "@ContactId", inParams);

            sqlcmd.CommandText = "delete from Chat_Contacts where ConversationId=@ConversationId and BelongContact=@BelongContact and ContactId in (" + inList + ")";

            sqlcmd.Parameters.AddWithValue("@BelongContact", BelongContact);
            sqlcmd.Parameters.AddWithValue("@ConversationId", ConversationId);
            // The generated parameters must be attached here, or the placeholders in the IN list
            // stay unbound.
            foreach (SQLiteParameter p in inParams)
            {
                sqlcmd.Parameters.Add(p);
            }

            sqlcmd.ExecuteNonQuery();

            trans.Commit();
            connection.Close();
        }

        #endregion

        #region 修改

        /// <summary>
        /// 修改会话的拼音名称及群名
        /// </summary>
        public static void UpdateChatContacts(string ConversationId, string ChatPyFirstName, string ChatPyFullName, long BelongContact, string ChineseGroupName)
        {
            ConnMng.GetConnectionString();
            SQLiteConnection connection = ConnMng.GetConnection();

            if (connection == null || connection.State != ConnectionState.Open)
            {
                return;
            }

            SQLiteCommand sqlcmd = connection.CreateCommand();

            System.Data.Common.DbTransaction trans = connection.BeginTransaction();

            // Every row that matches the conversation and owner gets the same three new values.
            sqlcmd.CommandText = "update Chat_Contacts set ChatPyFirstName=@ChatPyFirstName,ChatPyFullName=@ChatPyFullName,ChineseGroupName=@ChineseGroupName where ConversationId=@ConversationId and BelongContact=@BelongContact";
            sqlcmd.Parameters.AddWithValue("@BelongContact", BelongContact);
            sqlcmd.Parameters.AddWithValue("@ConversationId", ConversationId);
            sqlcmd.Parameters.AddWithValue("@ChatPyFirstName", ChatPyFirstName);
            sqlcmd.Parameters.AddWithValue("@ChatPyFullName", ChatPyFullName);
            sqlcmd.Parameters.AddWithValue("@ChineseGroupName", ChineseGroupName);

            sqlcmd.ExecuteNonQuery();

            trans.Commit();
            connection.Close();
        }

        /// <summary>
        /// 临时群转常规群数据修改
        /// </summary>
        public static void UpdateGropOnTem(GropOnTem grop, long BelongContact)
        {
            ConnMng.GetConnectionString();
            SQLiteConnection connection = ConnMng.GetConnection();

            if (connection == null || connection.State != ConnectionState.Open)
            {
                return;
            }

            SQLiteCommand sqlcmd = connection.CreateCommand();

            System.Data.Common.DbTransaction trans = connection.BeginTransaction();

            // Rows stored under the temporary id are moved to groupId and set to Type 2 in one
            // statement; rows already stored under groupId are not touched.
            sqlcmd.CommandText = "update Chat_Contacts set Type = 2,ConversationId=@groupId where ConversationId=@tempGroupId and BelongContact=@BelongContact";
            sqlcmd.Parameters.AddWithValue("@BelongContact", BelongContact);
            sqlcmd.Parameters.AddWithValue("@groupId", grop.groupId);
            sqlcmd.Parameters.AddWithValue("@tempGroupId", grop.tempGroupId);
            sqlcmd.ExecuteNonQuery();

            trans.Commit();
            connection.Close();
        }
        #endregion

        /// <summary>
        /// Finds the owner's contacts whose Name, FirstNamePy or FullNamePy contains py, leaving
        /// out the row whose ContactId equals the owner's id.
        /// </summary>
        public static List<ConModel> SearchConversationId(string py, long BelongContact)
        {
            List<ConModel> models = new List<ConModel>();

            ConnMng.GetConnectionString();
            SQLiteConnection connection = ConnMng.GetConnection();

            if (connection == null || connection.State != ConnectionState.Open)
            {
                return null;
            }

            // py is wrapped as %py% for a substring match, so a null or empty py matches every
            // non-null name; any % or _ inside py keeps its LIKE meaning.
            SQLiteParameter[] param ={new SQLiteParameter("@BelongContact", BelongContact),
                                      new SQLiteParameter("@py", "%" + py + "%")};


            string sql = "select ContactId as ConID,Name,PhotoIsDown,IsExistsPhoto,Sort from Contacts where (Name like @py"
                                    + " or FirstNamePy like @py"
                                    + " or FullNamePy like @py"
                                    + ") and BelongContact=@BelongContact and ContactId<>@BelongContact";


            DataTable dt;
            try
            {
                dt = SQLiteHelper.ExecuteDataTable(connection,
                    sql, param);
            }
            finally
            {
                // The connection is closed before mapping, so only the DataTable carries the
                // result forward.
                connection.Close();
            }
            // A null or empty table leaves models as the empty list created above, which callers
            // can tell apart from the null returned for a missing connection.
            if (dt != null && dt.Rows.Count > 0)
            {
                models = dt.ToList<ConModel>();
            }

            return models;
        }


        /// <summary>
        /// Looks up the owner's static groups whose ConversationId appears in the comma-separated
        /// cons.
        /// </summary>
        public static List<ConModel> SearchGroTemConversationId(string cons, long BelongContact)
        {
            List<ConModel> models = new List<ConModel>();

            try
            {
                ConnMng.GetConnectionString();
                SQLiteConnection connection = ConnMng.GetConnection();

                if (connection == null || connection.State != ConnectionState.Open)
                {
                    return null;
                }

                List<SQLiteParameter> param = new List<SQLiteParameter>();
                param.Add(new SQLiteParameter("@BelongContact", BelongContact));
                string inList = BuildInParameters(cons, "@cons", param);


                // The constant columns give every row NameType '2', Type '1' and IsStaticGroup '1'
                // as text.
                string sql = @"select ConversationId,Name,ManagerId,'2' as NameType,'1' as Type,'1' as IsStaticGroup from StaticGroupMsg 
where BelongContact=@BelongContact and ConversationId in (" + inList + ")";


                DataTable dt;
                try
                {
                    dt = SQLiteHelper.ExecuteDataTable(connection,
                        sql, param.ToArray());
                }
                finally
                {
                    connection.Close();
                }
                if (dt != null && dt.Rows.Count > 0)
                {
                    models = dt.ToList<ConModel>();
                }
            }
            catch (Exception ex)
            { 
                // Any exception, whether from the query or the mapping, becomes null, the same
                // value returned for a missing connection.
                return null;
            }
            return models;
        }

        /// <summary>
        /// Lists the members of each group in cons, pairing ConversationId with ContactId returned
        /// as ConID; unlike SearchGroTemConversationId, exceptions reach the caller.
        /// </summary>
        public static List<ConModel> SearchGroTemPeoID(string cons, long BelongContact)
        {
            List<ConModel> models = new List<ConModel>();

            ConnMng.GetConnectionString();
            SQLiteConnection connection = ConnMng.GetConnection();

            if (connection == null || connection.State != ConnectionState.Open)
            {
                return null;
            }

            List<SQLiteParameter> param = new List<SQLiteParameter>();
            param.Add(new SQLiteParameter("@BelongContact", BelongContact));
            string inList = BuildInParameters(cons, "@cons", param);


            string sql = @"select ConversationId,ContactId as ConID from StaticGroupPeoMsg
where BelongContact=@BelongContact and ConversationId in (" + inList + ")";

            DataTable dt;
            try
            {
                dt = SQLiteHelper.ExecuteDataTable(connection,
                    sql, param.ToArray());
            }
            finally
            {
                connection.Close();
            }
            if (dt != null && dt.Rows.Count > 0)
            {
                models = dt.ToList<ConModel>();
            }


            return models;
        }

        /// <summary>
        /// Turns a comma-separated string into IN-list placeholders and appends one parameter per
        /// item; numbering counts only this call's items, so the prefix must not clash with names
        /// already in parameters.
        /// </summary>
        private static string BuildInParameters(string list, string prefix, List<SQLiteParameter> parameters)
        {
            List<string> names = new List<string>();
            if (!string.IsNullOrEmpty(list))
            {
                // Example with prefix "@cons": "1, 'a''b' ,x,," splits to three items, binding
                // @cons0=1 (long), @cons1=a'b and @cons2=x, and returns "@cons0,@cons1,@cons2".
                foreach (string item in list.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    string value = item.Trim();
                    // An item made only of spaces is empty after Trim and is skipped without using
                    // a number.
                    if (value.Length == 0)
                    {
                        continue;
                    }
                    object bound;
                    long number;
                    // Text wrapped in matching single or double quotes is bound as the inner text
                    // with doubled single quotes collapsed, and is never parsed as a number, so
                    // '42' stays the string 42.
                    if (value.Length >= 2 && ((value[0] == '\'' && value[value.Length - 1] == '\'') || (value[0] == '"' && value[value.Length - 1] == '"')))
                    {
                        bound = value.Substring(1, value.Length - 2).Replace("''", "'");
                    }
                    else if (long.TryParse(value, out number))
                    {
                        // Unquoted items that parse as long are bound as 64-bit integers;
                        // everything else is bound as the trimmed text.
                        bound = number;
                    }
                    else
                    {
                        bound = value;
                    }
                    string name = prefix + names.Count;
                    names.Add(name);
                    parameters.Add(new SQLiteParameter(name, bound));
                }
            }
            // Null, empty or all-blank input returns an empty string and adds no parameters.
            return string.Join(",", names.ToArray());
        }
    }
}
