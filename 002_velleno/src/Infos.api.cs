/*
 * Reads and writes bulletins and their comments through parameterised SQL. Command binds each
 * value as @P0, @P1… in argument order. ReadInfo and ReadComment turn reader rows into model
 * objects. Visibility is enforced in two steps: getInfo hides unaudited bulletins from anyone but
 * their author and admins, and Visible adds the security-level check. Lists are read in full and
 * then paged in memory. saveInfo writes a bulletin and rebuilds its Tags rows in one transaction.
 * Deletion removes comments and tags before the bulletin row.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace velleno
{
    /// <summary>
    /// Bulletins (信息): the tables Info, InfoComment and Tags. The members that the REST API (004 src/api) and the
    /// AI writer (DAL.ais) call: read, list, save and delete bulletins, and their comments. An unaudited bulletin or
    /// comment is seen by its author and the information admins only; a bulletin above the reader's level by nobody.
    /// </summary>
    public static partial class Infos
    {
        /// <summary>
        /// The column list shared by getInfo and getInfoList, and the one ReadInfo reads by name.
        /// CommentCount is a correlated subquery, so each row carries its comment count without a
        /// second query.
        /// </summary>
        const string InfoColumns = "ID, Title, Content, Attach, [Time], EditTime, Author, Tags, Summary, SecLevel, AllowComment, AtTop, ClickTimes, Category, Audited, (select count(*) from InfoComment where InfoComment.InfoID = Info.ID) as CommentCount";

        /// <summary>
        /// Expects a row selected with InfoColumns. Nullable flags and ClickTimes go through
        /// Util.ToNotNull with false or 0 before conversion. EditTime stays null when the column is
        /// DBNull.
        /// </summary>
        static Info ReadInfo(IDataReader r)
        {
            var info = new Info
            {
                ID = Convert.ToInt32(r["ID"]),
                Title = r["Title"] as string,
                Content = r["Content"] as string,
                PublishTime = Convert.ToDateTime(r["Time"]),
                LastModified = r["EditTime"] is DBNull ? (DateTime?)null : Convert.ToDateTime(r["EditTime"]),
                Author = r["Author"] as string,
                Tags = r["Tags"] as string,
                Summary = r["Summary"] as string,
                SecLevel = Convert.ToInt32(r["SecLevel"]),
                AllowComment = Convert.ToBoolean(Util.ToNotNull(r["AllowComment"], false)),
                AtTop = Convert.ToBoolean(Util.ToNotNull(r["AtTop"], false)),
                ClickTimes = Convert.ToInt32(Util.ToNotNull(r["ClickTimes"], 0)),
                Category = r["Category"] as string,
                Audited = Convert.ToBoolean(Util.ToNotNull(r["Audited"], false)),
                CommentCount = Convert.ToInt32(r["CommentCount"])
            };
            // Status mirrors Audited on read. saveInfo with statusAsAudited copies it back the
            // other way, so the AI writer round-trips the audit state through Status.
            info.Status = info.Audited;
            // Attachments are kept as "name#file|name#file".
            var attach = r["Attach"] as string;
            if (!string.IsNullOrEmpty(attach))
            {
                info.Attachments = new Dictionary<string, string>();
                foreach (var item in attach.Split(new[] { '|' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    var nf = item.Split('#');
                    // Only the first two '#' parts count: "x#y" becomes Attachments["y"] = "x",
                    // and "x" alone becomes Attachments["x"] = "x". A later entry with the same
                    // key overwrites the earlier one. This is the reverse of the Value#Key join in
                    // saveInfo.
                    info.Attachments[nf.Length > 1 ? nf[1] : nf[0]] = nf[0];
                }
            }
            return info;
        }

        /// <summary>
        /// A bulletin is visible when its SecLevel is at most the reader's ReadLevel, and it is
        /// audited, or the reader is an admin, or the reader is its author (names compared without
        /// case).
        /// </summary>
        static bool Visible(Info info, string userName, InfoPower power)
        {
            return info.SecLevel <= power.ReadLevel && (info.Audited || power.AllowAdmin || string.Equals(info.Author, userName, StringComparison.OrdinalIgnoreCase));
        }

        static DbCommand Command(string sql, params object[] values)
        {
            var cmd = Sys.db.GetSqlStringCommand(sql);
            for (int i = 0; i < values.Length; i++)
                Sys.db.AddInParameter(cmd, "P" + i, values[i] is int ? DbType.Int32 : values[i] is bool ? DbType.Boolean : values[i] is DateTime ? DbType.DateTime : DbType.String, values[i] ?? DBNull.Value);
            return cmd;
        }

        /// <summary>The bulletin, or null where it is missing or unaudited and the caller neither wrote it nor audits.</summary>
        public static Info getInfo(int id, string userName, InfoPower power)
        {
            using (var cmd = Command("select " + InfoColumns + " from Info where ID = @P0", id))
            using (var r = Sys.db.ExecuteReader(cmd))
            {
                // A missing ID gives null.
                if (!r.Read()) return null;
                var info = ReadInfo(r);
                // Only the audit rule is applied here, not SecLevel. InfoReadable adds the level
                // check through Visible.
                if (!info.Audited && !power.AllowAdmin && !string.Equals(info.Author, userName, StringComparison.OrdinalIgnoreCase)) return null;
                return info;
            }
        }

        public static bool InfoReadable(int id, InfoPower power, string userName)
        {
            var info = getInfo(id, userName, power);
            // getInfo already filters unaudited bulletins, so Visible adds the SecLevel check. A
            // bulletin above the reader's level gives false even though getInfo returns it.
            return info != null && Visible(info, userName, power);
        }

        public static void setReadTimes(int id)
        {
            // Increments inside one SQL statement, so concurrent reads each add one. An unknown ID
            // changes no row.
            using (var cmd = Command("update Info set ClickTimes = ClickTimes + 1 where ID = @P0", id))
                Sys.db.ExecuteNonQuery(cmd);
        }

        /// <summary>
        /// One page of the bulletins that the command selects and the reader may see, the sticky ones first, in the
        /// order of the setting.
        /// </summary>
        public static List<Info> getInfoList(InfoListSetting setting, InfoReadCommand command, InfoPower power, int pageIndex, out int pageCount, out int total)
        {
            var where = new List<string>();
            var values = new List<object>();
            // Adds the value and returns its placeholder, so placeholder numbers always match the
            // values array later passed to Command.
            Func<object, string> p = v => { values.Add(v); return "@P" + (values.Count - 1); };
            // arg is null when Argument is not a string. That happens for the Search setting
            // object.
            string arg = command.Argument as string;
            DateTime today = DateTime.Today;
            // A command not listed here adds no filter of its own, so only the level and audit
            // filters below apply.
            switch (command.Command)
            {
                case InfoReadEnum.Category: where.Add("Category = " + p(arg)); break;
                case InfoReadEnum.Tag: where.Add("ID in (select InfoID from Tags where Tag = " + p(arg) + ")"); break;
                case InfoReadEnum.Own: where.Add("Author = " + p(arg)); break;
                case InfoReadEnum.Comment: where.Add("ID in (select InfoID from InfoComment where [UserName] = " + p(arg) + ")"); break;
                case InfoReadEnum.UnAudit: where.Add("Audited = " + p(false)); break;
                case InfoReadEnum.Today: where.Add("[Time] >= " + p(today)); break;
                case InfoReadEnum.Yesterday: where.Add("[Time] >= " + p(today.AddDays(-1)) + " and [Time] < " + p(today)); break;
                case InfoReadEnum.ByYearMonth:
                    DateTime month;
                    if (!DateTime.TryParse(arg + (arg != null && arg.Length <= 7 ? "-01" : ""), out month)) throw new Exception("年月“" + arg + "”无效！");
                    month = new DateTime(month.Year, month.Month, 1);
                    where.Add("[Time] >= " + p(month) + " and [Time] < " + p(month.AddMonths(1)));
                    break;
                case InfoReadEnum.Search:
                    // A Search argument is either a full InfoSearchSetting or a plain string,
                    // which becomes a keyword-only search.
                    var s = command.Argument is InfoSearchSetting ? (InfoSearchSetting)command.Argument : new InfoSearchSetting { Keyword = arg };
                    if (!string.IsNullOrEmpty(s.Keyword))
                    {
                        // The keyword goes through Util.filterForLikeSQL and is wrapped in %, so
                        // it matches anywhere. Title and content each get their own parameter
                        // holding the same value.
                        var key = "%" + Util.filterForLikeSQL(s.Keyword) + "%";
                        where.Add(s.InTitleOnly ? "Title like " + p(key) : "(Title like " + p(key) + " or Content like " + p(key) + ")");
                    }
                    if (!string.IsNullOrEmpty(s.Category)) where.Add("Category = " + p(s.Category));
                    if (!string.IsNullOrEmpty(s.Author)) where.Add("Author = " + p(s.Author));
                    // Time bounds apply only when LimitPublishTime is set. Both ends are
                    // inclusive.
                    if (s.LimitPublishTime && s.StartTime.HasValue) where.Add("[Time] >= " + p(s.StartTime.Value));
                    if (s.LimitPublishTime && s.EndTime.HasValue) where.Add("[Time] <= " + p(s.EndTime.Value));
                    break;
            }
            where.Add("SecLevel <= " + p(Math.Max(-1, Math.Min(power.ReadLevel, 255))));
            // Non-admins see audited bulletins plus their own. The name comes from
            // Util.getUserName, not from a parameter.
            if (!power.AllowAdmin) where.Add("(Audited = " + p(true) + " or Author = " + p(Util.getUserName()) + ")");

            string order;
            // Sticky bulletins always come first through AtTop desc. ID desc is the final
            // tiebreak, so equal sort keys still give a fixed order that getInfoContext can rely
            // on for neighbours.
            switch (setting.SortMode)
            {
                case InfoSortMode.ClickTimes: order = "ClickTimes desc"; break;
                case InfoSortMode.CommentCount: order = "(select count(*) from InfoComment where InfoComment.InfoID = Info.ID) desc"; break;
                case InfoSortMode.LastCommentTime: order = "(select max([Time]) from InfoComment where InfoComment.InfoID = Info.ID) desc"; break;
                case InfoSortMode.EditTime: order = "EditTime desc"; break;
                default: order = "[Time] desc"; break;
            }
            var list = new List<Info>();
            using (var cmd = Command("select " + InfoColumns + " from Info where " + string.Join(" and ", where) + " order by AtTop desc, " + order + ", ID desc", values.ToArray()))
            using (var r = Sys.db.ExecuteReader(cmd))
                while (r.Read()) list.Add(ReadInfo(r));

            // Paging is done in memory after reading every matching row. Page size is at least 1.
            int size = Math.Max(1, setting.PageSize);
            total = list.Count;
            // Ceiling division: 25 rows with size 10 give pageCount 3.
            pageCount = (total + size - 1) / size;
            // pageIndex is clamped to the last page. With 25 rows, index 7 becomes 2, giving rows
            // 20–24. With no rows, pageCount is 0, the clamp gives 0, and an empty list returns.
            return list.Skip(Math.Max(0, Math.Min(pageIndex, pageCount - 1)) * size).Take(size).ToList();
        }

        /// <summary>
        /// The plain save: the audit state is whatever info.Audited holds.
        /// </summary>
        public static int saveInfo(Info info, bool toWeixin)
        {
            return saveInfo(info, toWeixin, false);
        }

        /// <summary>
        /// Adds the bulletin (ID 0) or updates it, with its tags; returns its ID. statusAsAudited: the audit state
        /// is the bulletin's Status (the AI writer sets that one).
        /// </summary>
        public static int saveInfo(Info info, bool toWeixin, bool statusAsAudited)
        {
            if (string.IsNullOrWhiteSpace(info.Title)) throw new Exception("必须指定标题！");
            // With statusAsAudited, Status overrides Audited before anything is written.
            if (statusAsAudited) info.Audited = info.Status;
            // Attachments are joined as Value#Key with '|', the format ReadInfo splits. A null
            // dictionary stores NULL.
            string attach = info.Attachments == null ? null : string.Join("|", info.Attachments.Select(a => a.Value + "#" + a.Key));
            var db = Sys.db;
            int id = info.ID;
            using (var conn = db.CreateConnection())
            {
                conn.Open();
                // The bulletin row and its Tags rows are written on one connection and
                // transaction. Either all of them commit, or the rollback at 221 undoes all and
                // rethrows.
                var trans = conn.BeginTransaction();
                try
                {
                    DbCommand cmd;
                    // An ID of zero or below inserts, with Time set to now and ClickTimes 0. An
                    // update sets EditTime and leaves Author, Time and ClickTimes as they were.
                    if (id <= 0)
                        cmd = Command("insert into Info (Title, Content, Attach, [Time], Author, Tags, Summary, SecLevel, AllowComment, AtTop, ClickTimes, Category, Audited) values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, 0, @P10, @P11)",
                            info.Title, info.Content ?? "", attach, DateTime.Now, info.Author, info.Tags ?? "", info.Summary, info.SecLevel, info.AllowComment, info.AtTop, info.Category ?? "", info.Audited);
                    else
                        cmd = Command("update Info set Title = @P0, Content = @P1, Attach = @P2, EditTime = @P3, Tags = @P4, Summary = @P5, SecLevel = @P6, AllowComment = @P7, AtTop = @P8, Category = @P9, Audited = @P10 where ID = @P11",
                            info.Title, info.Content ?? "", attach, DateTime.Now, info.Tags ?? "", info.Summary, info.SecLevel, info.AllowComment, info.AtTop, info.Category ?? "", info.Audited, id);
                    using (cmd) db.ExecuteNonQuery(cmd, trans);
                    // The new ID is read as the highest ID for this author, inside the same
                    // transaction.
                    if (id <= 0)
                        using (var last = Command("select max(ID) from Info where Author = @P0", info.Author))
                            id = Convert.ToInt32(db.ExecuteScalar(last, trans));
                    // Tags are rebuilt from scratch. Info.Tags is split on commas, semicolons
                    // (both widths), 、 and spaces, and duplicates are dropped. Each tag is cut to
                    // 50 characters before insertion.
                    using (var del = Command("delete from Tags where InfoID = @P0", id)) db.ExecuteNonQuery(del, trans);
                    foreach (var tag in Util.SplitToList(info.Tags, ",，;；、 ".ToCharArray(), true).Distinct())
                        using (var ins = Command("insert into Tags (Tag, InfoID) values (@P0, @P1)", tag.Length > 50 ? tag.Substring(0, 50) : tag, id))
                            db.ExecuteNonQuery(ins, trans);
                    trans.Commit();
                }
                catch
                {
                    trans.Rollback();
                    throw;
                }
            }
            // The ID is written back to the passed object. Time.LastUpdated is set only after a
            // successful commit.
            info.ID = id;
            Time.LastUpdated = DateTime.Now;
            return id;
        }

        /// <summary>Deletes the bulletin with its comments and tags: its author or an information admin only.</summary>
        public static void DelInfo(int id, InfoPower power, string userName)
        {
            // getInfo returns null for another user's unaudited bulletin, so a non-admin gets "not
            // found" rather than "cannot delete" for it.
            var info = getInfo(id, userName, power);
            if (info == null) throw new Exception("找不到指定的" + Sys.InfoType + "！");
            if (!power.AllowAdmin && !string.Equals(info.Author, userName, StringComparison.OrdinalIgnoreCase)) throw new Exception("不能删除他人发布的" + Sys.InfoType + "！");
            // Children go before the bulletin row: comments, then tags, then Info.
            foreach (var sql in new[] { "delete from InfoComment where InfoID = @P0", "delete from Tags where InfoID = @P0", "delete from Info where ID = @P0" })
                using (var cmd = Command(sql, id)) Sys.db.ExecuteNonQuery(cmd);
        }

        static InfoComment ReadComment(IDataReader r)
        {
            // Reads a row from select * on InfoComment. EditTime stays null when DBNull.
            return new InfoComment
            {
                ID = Convert.ToInt32(r["ID"]),
                InfoID = Convert.ToInt32(r["InfoID"]),
                UserName = r["UserName"] as string,
                Content = r["Content"] as string,
                Time = Convert.ToDateTime(r["Time"]),
                LastModified = r["EditTime"] is DBNull ? (DateTime?)null : Convert.ToDateTime(r["EditTime"]),
                Audited = Convert.ToBoolean(Util.ToNotNull(r["Audited"], false))
            };
        }

        public static InfoComment? getComment(int commentId)
        {
            using (var cmd = Command("select * from InfoComment where ID = @P0", commentId))
            using (var r = Sys.db.ExecuteReader(cmd))
                return r.Read() ? ReadComment(r) : (InfoComment?)null;
        }

        /// <summary>One page of the bulletin's comments, oldest first: the audited ones, the caller's own, all for an admin.
        /// A page past the last gives the last (info.aspx asks for int.MaxValue to show a new comment).</summary>
        public static List<InfoComment> getComments(int infoId, int pageIndex, int pageSize, out int pageCount, out int total, string userName, InfoPower power)
        {
            var list = new List<InfoComment>();
            // Admins get every comment, oldest first with ID as the tiebreak. Others get the
            // audited comments and their own.
            string sql = "select * from InfoComment where InfoID = @P0" + (power.AllowAdmin ? "" : " and (Audited = @P1 or [UserName] = @P2)") + " order by [Time], ID";
            using (var cmd = Command(sql, infoId, true, userName))
            using (var r = Sys.db.ExecuteReader(cmd))
                while (r.Read()) list.Add(ReadComment(r));
            // Same in-memory paging as getInfoList. A pageIndex of int.MaxValue is clamped to the
            // last page.
            int size = Math.Max(1, pageSize);
            total = list.Count;
            pageCount = (total + size - 1) / size;
            return list.Skip(Math.Max(0, Math.Min(pageIndex, pageCount - 1)) * size).Take(size).ToList();
        }

        /// <summary>Adds a comment; it needs auditing where the system audits comments and the writer is no admin.</summary>
        public static int AddComment(int infoId, string content, string userName, InfoPower power)
        {
            // A comment is audited at once when the writer is an admin or comment auditing is off.
            bool audited = power.AllowAdmin || !Sys.InfoAudit.CommentAudit;
            using (var cmd = Command("insert into InfoComment (InfoID, [UserName], Content, [Time], Audited) values (@P0, @P1, @P2, @P3, @P4)", infoId, userName, content, DateTime.Now, audited))
                if (Sys.db.ExecuteNonQuery(cmd) == 0) throw new Exception("保存评论失败！");
            // The new comment's ID is read as the highest ID by this user on this bulletin.
            using (var cmd = Command("select max(ID) from InfoComment where InfoID = @P0 and [UserName] = @P1", infoId, userName))
                return Convert.ToInt32(Sys.db.ExecuteScalar(cmd));
        }

        public static void DelComment(int commentId)
        {
            // Deletes by ID alone and checks no rights itself.
            using (var cmd = Command("delete from InfoComment where ID = @P0", commentId)) Sys.db.ExecuteNonQuery(cmd);
        }

        /// <summary>The writer of the comment.</summary>
        public static string getCommentAuthor(int commentId)
        {
            // Gives null when no comment has that ID.
            using (var cmd = Command("select [UserName] from InfoComment where ID = @P0", commentId))
                return Sys.db.ExecuteScalar(cmd) as string;
        }

        /// <summary>The author of the bulletin that the comment belongs to.</summary>
        public static string getCommentedAuthor(int commentId)
        {
            // Finds the bulletin through the comment's InfoID. Gives null when the comment is
            // missing.
            using (var cmd = Command("select Author from Info where ID = (select InfoID from InfoComment where ID = @P0)", commentId))
                return Sys.db.ExecuteScalar(cmd) as string;
        }
    }
}
