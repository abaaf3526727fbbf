/*
 * Reads and writes comment rows through the shared Sys.db object, where each row belongs to a pair
 * of a template id (Tid) and a record id (Rid). Listing first counts the rows and then asks
 * DbHelper.getCurPageSql to turn a plain select into the SQL for one page. Integer ids are joined
 * into the SQL text, while content and user names go in as parameters. AddComment inserts a row
 * and then reuses the same command, with its parameters trimmed, to read back the new ID.
 */
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace velleno
{
    public static class Comments
    {
        public static List<Comment> getComments(int tid, int rid, int pageIndex, int pageSize, out int pageCount, out int total)
        {
            List<Comment> list = new List<Comment>();

            // The count decides whether a page query runs at all. With zero rows, pageCount is set
            // to 0 and an empty list is returned without touching the reader.
            total = (int)Sys.db.ExecuteScalar(CommandType.Text,
                "select count(*) from Comment where Tid = " + tid + " and Rid = " + rid);

            if (total > 0)
            {
                string sql = "select * from Comment where Tid = " + tid + " and Rid = " + rid;
                // getCurPageSql rewrites the query for the requested page and sets pageCount,
                // using [Time] and ID with ascending direction as its ordering arguments.
                sql = DbHelper.getCurPageSql(sql, total, pageSize, pageIndex, "[Time]", "ID", System.Web.UI.WebControls.SortDirection.Ascending, out pageCount);
                using (IDataReader r = Sys.db.ExecuteReader(CommandType.Text, sql))
                {
                    while (r.Read())
                        list.Add(new Comment((int)r["ID"], r["UserName"] as string, r["Content"] as string, (DateTime)r["Time"], r["EditTime"] as DateTime?));
                }
                // The rows are returned in the reverse of the order the page query produced them.
                list.Reverse();
            }
            else
            {
                pageCount = 0;
            }
            return list;
        }

        public static Comment? getComment(int commentid)
        {
            using (IDataReader r = Sys.db.ExecuteReader(CommandType.Text, "select * from Comment where ID = " + commentid))
            {
                // Only the first matching row is used; with no match the caller gets null rather
                // than an exception.
                if (r.Read())
                    return new Comment((int)r["ID"], r["UserName"] as string, r["Content"] as string, (DateTime)r["Time"], r["EditTime"] as DateTime?);
                return null;
            }
        }

        public static void DelComment(int commentid)
        {
            Sys.db.ExecuteNonQuery(CommandType.Text, "delete from Comment where ID = " + commentid);
        }

        public static int getTempletId(int commentid)
        {
            object r = Sys.db.ExecuteScalar(CommandType.Text, "select Tid from Comment where ID = " + commentid);
            // When the scalar is null or DBNull, as when no comment has this ID, -1 is returned
            // instead of failing on the cast.
            if (Util.IsDbNullOrNull(r))
                return -1;
            return (int)r;
        }

        public static int AddComment(int tid, int rid, string strMent, string userName)
        {
            using (System.Data.Common.DbCommand cmd = Sys.db.GetSqlStringCommand("insert into Comment (Tid, Rid, Content,UserName) values (@Tid, @Rid, @Content, @UserName)"))
            {
                Sys.db.AddInParameter(cmd, "Tid", DbType.Int32, tid);
                Sys.db.AddInParameter(cmd, "Rid", DbType.Int32, rid);
                Sys.db.AddInParameter(cmd, "Content", DbType.String, strMent);
                Sys.db.AddInParameter(cmd, "UserName", DbType.String, userName);

                // An insert that affects no rows is treated as a failure and throws.
                if (Sys.db.ExecuteNonQuery(cmd) == 0)
                    throw new Exception("保存评论失败！");

                // Index 2 is Content, the third parameter added, so removing it leaves Tid, Rid
                // and UserName to match the placeholders of the select below.
                cmd.Parameters.RemoveAt(2);
                cmd.CommandText = "select max(ID) from Comment where Tid = @Tid and Rid = @Rid and UserName = @UserName";

                // The highest ID for this Tid, Rid and user is taken as the ID of the row just
                // inserted.
                return (int)Sys.db.ExecuteScalar(cmd);
            }
        }

        public static void UpdateComment(int commentId, string strMent, string curUser)
        {
            // The UserName condition limits the update to the caller's own comment. A wrong author
            // or unknown ID updates zero rows and throws below.
            using (System.Data.Common.DbCommand cmd = Sys.db.GetSqlStringCommand("update Comment set Content = @Content, EditTime = @EditTime where ID = " + commentId + " and UserName = @UserName"))
            {
                Sys.db.AddInParameter(cmd, "Content", DbType.String, strMent);
                // EditTime is declared DateTime but is passed as the current time formatted with
                // Time.Default.
                Sys.db.AddInParameter(cmd, "EditTime", DbType.DateTime, DateTime.Now.ToString(Time.Default));
                Sys.db.AddInParameter(cmd, "UserName", DbType.String, curUser);

                if (Sys.db.ExecuteNonQuery(cmd) == 0)
                    throw new Exception("修改评论失败！");
            }
        }

        public static string getAuthor(int commentid)
        {
            // Gives null when no row matches or the value is not a string.
            return Sys.db.ExecuteScalar(CommandType.Text, "select [UserName] from Comment where ID = " + commentid) as string;
        }

        public static void DelAllComment(int tid, int rid)
        {
            // Deletes every comment of the Tid and Rid pair in one statement.
            Sys.db.ExecuteNonQuery(CommandType.Text,
                "delete from Comment where tid = " + tid + " and rid = " + rid);
        }
    }
}
