/*
 * Records when a user last read a record by updating that user's ReadLog row for it, and inserting
 * the row only when the update changes nothing.
 */
using System;
using System.Data;

namespace velleno
{
    // Members the site's pages (004 detail, info) call on Data: the read log.
    public static partial class Data
    {
        /// <summary>
        /// 记下用户阅读了记录（tid 为 0 时是信息中心的信息）的时间：表 ReadLog 每个记录每个用户一行
        /// </summary>
        public static void SetRead(int tid, int rid, int uid)
        {
            var db = Sys.db;
            var cmd = db.GetSqlStringCommand("update ReadLog set [time] = @time where tid = @tid and rid = @rid and uid = @uid");
            db.AddInParameter(cmd, "time", DbType.DateTime, DateTime.Now);
            db.AddInParameter(cmd, "tid", DbType.Int32, tid);
            db.AddInParameter(cmd, "rid", DbType.Int32, rid);
            db.AddInParameter(cmd, "uid", DbType.Int32, uid);
            // A count of zero means this user has no row yet for this record, so control goes on
            // to the insert.
            if (db.ExecuteNonQuery(cmd) > 0) return;
            cmd.CommandText = "insert into ReadLog (tid, rid, uid, [time]) values (@tid, @rid, @uid, @time)";
            // The update's parameters are dropped so the same command can carry the insert's,
            // added in the order their placeholders appear.
            cmd.Parameters.Clear();
            db.AddInParameter(cmd, "tid", DbType.Int32, tid);
            db.AddInParameter(cmd, "rid", DbType.Int32, rid);
            db.AddInParameter(cmd, "uid", DbType.Int32, uid);
            db.AddInParameter(cmd, "time", DbType.DateTime, DateTime.Now);
            db.ExecuteNonQuery(cmd);
        }
    }
}
