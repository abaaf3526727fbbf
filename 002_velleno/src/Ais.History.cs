/*
 * Stores and reads AI chat history in the AI_Message table, turns reply text into display markup,
 * and counts down trial uses. SaveTalk writes a user row and an assistant row in one transaction
 * and returns the assistant row's ID. UpdateAiResponse, GetAiResponse and GetAiAppId later take
 * that ID to rewrite or read that row. GetLastMsgs and ClearMessages share one AppId filter: an
 * empty appid skips rows whose AppId starts with "kb:", and a given appid keeps only rows with
 * exactly that AppId. Sys.IsAccess decides how the new row ID is read back.
 */
using Markdig;
using MiniExcelLibs.OpenXml;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.IO.Compression;
using System.Linq;
using System.Management;
using System.Net.Http;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using velleno.Model;
using velleno.Utility;
using System.Security.Cryptography;

using System.Drawing.Imaging;

namespace velleno
{
    /// <summary>
    /// AIs 智能助手数据交互。
    /// </summary>
    public static partial class Ais
    {
        #region 消息数据库操作
        /// <summary>
        /// Both rows get the same appid, intent and userName. The user row is stamped with askTime
        /// and the assistant row with the current time. The result is the ID read back after the
        /// assistant insert, and the trial count is spent only after the commit.
        /// </summary>
        public static int SaveTalk(string appid, string input, string json,
                                   string intent, string userName, DateTime askTime,
                                   bool spendTryTimes = true)
        {
            var db = Sys.db;
            var cmd_user = db.GetSqlStringCommand(@"insert into AI_Message (AppId, [Role], Content, Intent, UserName, CreateAt) values (@AppId, @Role, @Content, @Intent, @UserName, @CreateAt)");
            {
                db.AddInParameter(cmd_user, "AppId", DbType.String, appid);
                db.AddInParameter(cmd_user, "Role", DbType.String, "user");
                db.AddInParameter(cmd_user, "Content", DbType.String, input);
                db.AddInParameter(cmd_user, "Intent", DbType.String, intent);
                db.AddInParameter(cmd_user, "UserName", DbType.String, userName);
                db.AddInParameter(cmd_user, "CreateAt", DbType.DateTime, askTime.ToString(Time.Default));                
            }
            // The assistant insert is built on its own so that, when the database is not Access,
            // the last-ID query can be added to the same batch. ExecuteScalar then returns the new
            // ID from that one command.
            var sql = @"insert into AI_Message (AppId, [Role], Content, Intent, UserName, CreateAt) values (@AppId, @Role, @Content, @Intent, @UserName, @CreateAt)";
            if (!Sys.IsAccess) sql += ";" + Comm.SqlGetLastID;
            var cmd_machine = db.GetSqlStringCommand(sql);
            {
                db.AddInParameter(cmd_machine, "AppId", DbType.String, appid);
                db.AddInParameter(cmd_machine, "Role", DbType.String, "assistant");
                db.AddInParameter(cmd_machine, "Content", DbType.String, json);
                db.AddInParameter(cmd_machine, "Intent", DbType.String, intent);
                db.AddInParameter(cmd_machine, "UserName", DbType.String, userName);
                db.AddInParameter(cmd_machine, "CreateAt", DbType.DateTime, DateTime.Now.ToString(Time.Default));
            }

            int msgid = 0;
            using (var connection = db.CreateConnection())
            {
                connection.Open();
                var trans = connection.BeginTransaction();
                // On Access the new ID is read by a separate scalar query, run after both inserts
                // on the same transaction.
                if (Sys.IsAccess)
                {
                    db.ExecuteNonQuery(cmd_user, trans);
                    db.ExecuteNonQuery(cmd_machine, trans);
                    // The direct cast works only if the scalar comes back as a boxed Int32. The
                    // other branch uses Convert.ToInt32, which also accepts other numeric types
                    // such as decimal or long.
                    msgid = (int)db.ExecuteScalar(trans, CommandType.Text, Comm.SqlGetLastID);
                }
                else
                {
                    db.ExecuteNonQuery(cmd_user, trans);

                    var result = db.ExecuteScalar(cmd_machine, trans);
                    msgid = Convert.ToInt32(result);
                }

                // Commit is reached only when every statement above succeeded. An exception leaves
                // the block without committing.
                trans.Commit();
            }

            // Because this runs after the commit, a failed save does not use up a trial. Callers
            // pass false to skip it.
            if (spendTryTimes) SpendTryTimes();

            return msgid;
        }

        /// <summary>
        /// The where clause also requires the assistant role and the same userName. An ID that
        /// belongs to a user row or to another user updates nothing and raises no error.
        /// </summary>
        public static void UpdateAiResponse(int msgid, string json, string intent, string userName)
        {
            if (msgid <= 0) throw new ArgumentOutOfRangeException("msgid");

            if (string.IsNullOrEmpty(userName)) throw new ArgumentNullException("userName");

            var db = Sys.db;
            var cmd = db.GetSqlStringCommand("update AI_Message set Content = @Content, Intent = @Intent where ID = @ID and [Role] = 'assistant' and UserName = @UserName");
            db.AddInParameter(cmd, "Content", DbType.String, json);
            db.AddInParameter(cmd, "Intent", DbType.String, intent);
            db.AddInParameter(cmd, "ID", DbType.Int32, msgid);
            db.AddInParameter(cmd, "UserName", DbType.String, userName);
            db.ExecuteNonQuery(cmd);
        }

        /// <summary>
        /// 获取最近若干条聊天记录，不区分种类
        /// </summary>
        /// <param name="count"></param>
        /// <returns></returns>
        public static List<AiMsgRecord> GetLastMsgs(string userName, int count)
        {
            return GetLastMsgs(userName, count, null);
        }

        /// <summary>
        /// 获取最近若干条聊天记录, 可选按 appid 过滤
        /// </summary>
        /// <param name="userName"></param>
        /// <param name="count"></param>
        /// <param name="appid">当非空时, 只返回该 appid 的记录; 为空时保持原逻辑, 排除 kb:* 前缀</param>
        public static List<AiMsgRecord> GetLastMsgs(string userName, int count, string appid)
        {
            var db = Sys.db;
            // count is formatted straight into TOP, so count 10 gives "select top 10 ...".
            var cmdText = string.Format("select top {0} ID, [Role], Content, Intent, CreateAt from AI_Message where UserName = @UserName", count);
            if (string.IsNullOrEmpty(appid))
            {
                cmdText += @" and [AppId] not like 'kb:%'";
            }
            else
            {
                cmdText += @" and [AppId] = @AppId";
            }

            // Rows come newest first so that TOP keeps the latest ones.
            cmdText += @" order by ID desc";
            var cmd = db.GetSqlStringCommand(cmdText);
            db.AddInParameter(cmd, "UserName", DbType.String, userName);
            if (!string.IsNullOrEmpty(appid)) db.AddInParameter(cmd, "AppId", DbType.String, appid);
            var result = new List<AiMsgRecord>();
            using (var reader = db.ExecuteReader(cmd))
            {
                while (reader.Read())
                {
                    // Inserting at index 0 reverses the read order, so the list is oldest first.
                    // For example, rows read as 7, 6, 5 end up as 5, 6, 7. Intent is read with "as
                    // string", so a null Intent becomes null; a null in the other columns would
                    // make GetString throw.
                    result.Insert(0, new AiMsgRecord
                    {
                        ID = reader.GetInt32(0),
                        Role = reader.GetString(1),
                        Content = reader.GetString(2),
                        Intent = reader[3] as string,
                        Time = reader.GetDateTime(4)
                    });
                }
            }

            return result;
        }

        /// <summary>
        /// 获取指定ID的机器人回复
        /// </summary>
        /// <param name="msgid"></param>
        /// <returns></returns>
        public static AiChatResponse GetAiResponse(int msgid)
        {
            // The result is null when there is no such row, or when Content is null or empty.
            var json = Sys.db.ExecuteScalar(CommandType.Text, "select Content from AI_Message where ID = " + msgid) as string;
            if (string.IsNullOrEmpty(json)) return null;

            return Util.ParseJson<AiChatResponse>(json, false);
        }

        /// <summary>
        /// 获取指定消息 ID 对应的助手记录所属 appid, 用于区分知识库问答与普通 AI 对话
        /// </summary>
        /// <param name="msgid"></param>
        /// <returns></returns>
        public static string GetAiAppId(int msgid)
        {
            // The result is null when the row is missing or its AppId is null.
            return Sys.db.ExecuteScalar(CommandType.Text, "select AppId from AI_Message where ID = " + msgid) as string;
        }

        /// <summary>
        /// With no appid, this deletes all of the user's messages except those whose AppId starts
        /// with "kb:".
        /// </summary>
        public static void ClearMessages(string userName)
        {
            ClearMessages(userName, null);
        }

        public static void ClearMessages(string userName, string appid)
        {
            // The check ensures the delete always carries a user filter and never wipes every
            // user's rows.
            if (string.IsNullOrEmpty(userName)) throw new ArgumentNullException("userName");

            var db = Sys.db;
            var sql = "delete from AI_Message where UserName = @UserName";
            if (string.IsNullOrEmpty(appid))
            {
                sql += @" and [AppId] not like 'kb:%'";
            }
            else
            {
                sql += @" and [AppId] = @AppId";
            }

            var cmd = db.GetSqlStringCommand(sql);
            db.AddInParameter(cmd, "UserName", DbType.String, userName);
            if (!string.IsNullOrEmpty(appid)) db.AddInParameter(cmd, "AppId", DbType.String, appid);
            db.ExecuteNonQuery(cmd);
        }
        #endregion

        #region 获取回复内容
        /// <summary>
        /// 将助手回复文本转换为适合展示的内容：
        /// format == Html 时把 Markdown 渲染为 HTML 并包裹在 <div class="htmlBox"> 中以便前端保留 HTML 渲染；
        /// 其他格式把原始换行符（\r\n / \n / \r）替换为 <br />，不带包裹。
        /// </summary>
        public static string RenderReply(string reply, ReplyFormat format = ReplyFormat.text)
        {
            // Null, empty and whitespace-only replies are returned unchanged.
            if (string.IsNullOrWhiteSpace(reply)) return reply;

            if (format == ReplyFormat.html)
            {
                return "<div class=\"htmlBox\">" + Comm.MarkdownHtml(reply) + "</div>";
            }

            // The \r\n alternative comes first, so a CRLF pair turns into one <br /> rather than
            // two. For example, "a\r\nb" becomes "a<br />b".
            return Regex.Replace(reply, @"\r\n|\r|\n", "<br />");
        }
        #endregion

        #region 试用次数处理
        /// <summary>
        /// This only acts on a trial license. TryTimes goes down by one while it is above zero and
        /// stays at zero after that, but Sys.Save runs on every trial call, even when nothing
        /// changed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void SpendTryTimes()
        {
            if (Sys.Ai.License != AiLicenseType.试用) return;

            if (Sys.Ai.TryTimes > 0)
            {
                Sys.Ai.TryTimes--;
            }
            Sys.Save();
        }
        #endregion
    }
}
