/*
 * Builds the reading context for a bulletin page: the bulletin, its previous and next entries in
 * the reader's list, and up to ten newest visible bulletins that share a tag. It also carries the
 * page-side actions: sticking, listing readers, top tags, editing comments, and auditing or
 * deleting unaudited bulletins and comments. It reuses Command, getInfo, getInfoList and Visible
 * from the API part of Infos, so the same audit and level rules apply. Batch audits take
 * comma-separated ID strings, which ToIds parses.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Linq;

namespace velleno
{
    /// <summary>
    /// 一条公告信息及其在当前列表中的上一条、下一条和相关信息（有相同标签的）
    /// </summary>
    public class InfoContext
    {
        public Info CurrentInfo;
        /// <summary>
        /// PrevInfo and NextInfo stay null at either end of the list, or when the bulletin is not
        /// in it.
        /// </summary>
        public CompactInfo PrevInfo;
        public CompactInfo NextInfo;
        /// <summary>
        /// Starts empty, so a context without tags still has a list to iterate.
        /// </summary>
        public List<CompactInfo> Related = new List<CompactInfo>();
    }

    // The members the site's bulletin pages (004 info, infoList, infoEdit, get) call on Infos: the reading context,
    // sticking, readers, comment editing and auditing.
    public static partial class Infos
    {
        static CompactInfo Compact(Info info)
        {
            // A null bulletin gives null.
            return info == null ? null : new CompactInfo { ID = info.ID, Title = info.Title, Author = info.Author, PublishTime = info.PublishTime };
        }

        static List<int> ToIds(string ids)
        {
            var list = new List<int>();
            int id;
            // Entries that do not parse are skipped: " 3, x,,5" gives [3, 5], and null gives an
            // empty list.
            foreach (var s in (ids ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
                if (int.TryParse(s.Trim(), out id)) list.Add(id);
            return list;
        }

        /// <summary>
        /// 读取信息，以及读者所在列表（由读取命令和列表设置决定）中的上一条、下一条，和有相同标签的信息
        /// </summary>
        public static InfoContext getInfoContext(int id, InfoListSetting setting, InfoReadCommand command, InfoPower power)
        {
            string me = Util.getUserName();
            // Returns null when getInfo hides the bulletin from the current user.
            var info = getInfo(id, me, power);
            if (info == null) return null;

            var context = new InfoContext { CurrentInfo = info };
            // The whole list is read as one page so the neighbours can be found. Only SortMode is
            // taken from the setting. A null command uses a default InfoReadCommand.
            var all = new InfoListSetting { PageSize = int.MaxValue, SortMode = setting == null ? default(InfoSortMode) : setting.SortMode };
            int pageCount, total;
            var list = getInfoList(all, command ?? new InfoReadCommand(), power, 0, out pageCount, out total);
            // With list IDs [9, 7, 4] and id 7, the index is 1, so PrevInfo is 9 and NextInfo is
            // 4. If the bulletin is filtered out of the list, the index is -1 and neither
            // neighbour is set.
            int index = list.FindIndex(i => i.ID == id);
            if (index > 0) context.PrevInfo = Compact(list[index - 1]);
            if (index > -1 && index < list.Count - 1) context.NextInfo = Compact(list[index + 1]);

            // Uses the same separators as saveInfo, so the tags match the stored Tags rows.
            var tags = Util.SplitToList(info.Tags, ",，;；、 ".ToCharArray(), true).Distinct().ToList();
            if (tags.Count > 0)
            {
                var values = new List<object> { id };
                // @P0 is the bulletin's own ID, and each tag takes the next number. Tags a and b
                // give "Tag in (@P1,@P2)".
                string inTags = string.Join(",", tags.Select(t => { values.Add(t); return "@P" + (values.Count - 1); }));
                var ids = new List<int>();
                using (var cmd = Command("select distinct InfoID from Tags where InfoID <> @P0 and Tag in (" + inTags + ")", values.ToArray()))
                using (var r = Sys.db.ExecuteReader(cmd))
                    while (r.Read()) ids.Add(Convert.ToInt32(r[0]));
                foreach (int rid in ids)
                {
                    // Each candidate is loaded separately and kept only if getInfo and Visible
                    // allow it, so unaudited and above-level bulletins drop out.
                    var related = getInfo(rid, me, power);
                    if (related != null && Visible(related, me, power)) context.Related.Add(Compact(related));
                }
                // Keeps the ten newest by publish time.
                context.Related = context.Related.OrderByDescending(c => c.PublishTime).Take(10).ToList();
            }
            return context;
        }

        public static CompactInfo getCompactInfo(int id)
        {
            // Applies no visibility check. Gives null for a missing ID.
            using (var cmd = Command("select ID, Title, Author, [Time] from Info where ID = @P0", id))
            using (var r = Sys.db.ExecuteReader(cmd))
                return r.Read() ? new CompactInfo { ID = Convert.ToInt32(r["ID"]), Title = r["Title"] as string, Author = r["Author"] as string, PublishTime = Convert.ToDateTime(r["Time"]) } : null;
        }

        /// <summary>置顶或取消置顶</summary>
        public static void SwitchTopStatus(int id)
        {
            bool top;
            // A missing row or a NULL AtTop reads as false. The update then matches no row for a
            // missing ID.
            using (var cmd = Command("select AtTop from Info where ID = @P0", id))
                top = Convert.ToBoolean(Util.ToNotNull(Sys.db.ExecuteScalar(cmd), false));
            using (var cmd = Command("update Info set AtTop = @P0 where ID = @P1", !top, id))
                Sys.db.ExecuteNonQuery(cmd);
        }

        /// <summary>已读用户的显示名（以“、”分隔）</summary>
        public static string getReaders(int id)
        {
            var names = new List<string>();
            // Readers are ReadLog rows with tid 0 and rid equal to the bulletin ID, in read order,
            // mapped to display names.
            using (var cmd = Command("select u.[UserName] from ReadLog r inner join UserExInfo u on r.uid = u.ID where r.tid = 0 and r.rid = @P0 order by r.[time]", id))
            using (var r = Sys.db.ExecuteReader(cmd))
                while (r.Read()) names.Add(Users.getDisplayName(r.GetString(0)));
            // Returns the placeholder "（无）" when no one has read it, otherwise the names joined
            // with 、.
            return names.Count == 0 ? "（无）" : string.Join("、", names);
        }

        /// <summary>出现次数最多的标签</summary>
        public static StringCollection getTopTags(int count)
        {
            var tags = new StringCollection();
            using (var r = Sys.db.ExecuteReader(CommandType.Text, "select Tag, count(*) as n from Tags group by Tag order by count(*) desc, Tag"))
                while (r.Read() && tags.Count < count) tags.Add(r.GetString(0));
            return tags;
        }

        /// <summary>修改评论：评论者本人或信息管理员；修改后按评论审核设置重新审核</summary>
        public static void UpdateComment(int commentId, string content, string userName, InfoPower power)
        {
            string author = getCommentAuthor(commentId);
            if (author == null) throw new Exception("评论不存在，可能已被删除！");
            if (!power.AllowAdmin && !string.Equals(author, userName, StringComparison.OrdinalIgnoreCase)) throw new Exception("不能修改他人的评论！");
            // A non-admin edit with comment auditing on sets Audited back to false, so the changed
            // text needs a fresh audit.
            bool audited = power.AllowAdmin || !Sys.InfoAudit.CommentAudit;
            using (var cmd = Command("update InfoComment set Content = @P0, EditTime = @P1, Audited = @P2 where ID = @P3", content, DateTime.Now, audited, commentId))
                Sys.db.ExecuteNonQuery(cmd);
        }

        public static void DelAllComment(int infoId)
        {
            using (var cmd = Command("delete from InfoComment where InfoID = @P0", infoId)) Sys.db.ExecuteNonQuery(cmd);
        }

        /// <summary>审核通过（以逗号分隔的信息ID）</summary>
        public static bool Audit(string ids)
        {
            int n = 0;
            foreach (int id in ToIds(ids))
                using (var cmd = Command("update Info set Audited = @P0 where ID = @P1", true, id)) n += Sys.db.ExecuteNonQuery(cmd);
            return n > 0;
        }

        /// <summary>审核通过评论（以逗号分隔的评论ID）</summary>
        public static bool AuditCmnt(string ids)
        {
            int n = 0;
            foreach (int id in ToIds(ids))
                using (var cmd = Command("update InfoComment set Audited = @P0 where ID = @P1", true, id)) n += Sys.db.ExecuteNonQuery(cmd);
            return n > 0;
        }

        /// <summary>删除尚未审核的信息（及其评论和标签）</summary>
        public static bool DelUnaudited(string id)
        {
            int infoId;
            if (!int.TryParse(id, out infoId)) return false;
            // Returns false for a bad ID, a missing bulletin, or an already audited one, and
            // deletes nothing in those cases.
            using (var cmd = Command("select count(*) from Info where ID = @P0 and Audited = @P1", infoId, false))
                if (Convert.ToInt32(Sys.db.ExecuteScalar(cmd)) == 0) return false;
            foreach (var sql in new[] { "delete from InfoComment where InfoID = @P0", "delete from Tags where InfoID = @P0", "delete from Info where ID = @P0" })
                using (var cmd = Command(sql, infoId)) Sys.db.ExecuteNonQuery(cmd);
            return true;
        }

        /// <summary>删除尚未审核的评论</summary>
        public static bool DelUnauditedCmnt(string id)
        {
            int cid;
            if (!int.TryParse(id, out cid)) return false;
            // The Audited condition in the delete itself ensures an audited comment is never
            // removed here.
            using (var cmd = Command("delete from InfoComment where ID = @P0 and Audited = @P1", cid, false))
                return Sys.db.ExecuteNonQuery(cmd) > 0;
        }
    }
}
