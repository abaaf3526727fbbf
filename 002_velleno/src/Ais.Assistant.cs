/*
 * Sends prompts to a configured AI app and turns its replies into an article, raw layout text or a
 * structured chat response. Each entry point builds an AiContext with one of the Prompts system
 * prompts, blocks on app.PostAsync through Task.Run, and appends the prompt and the reply to
 * Temp\ai.log. Chat also replays the user's 14 newest user/assistant messages from AI_Message.
 * From assistant replies found there it collects table ids and the newest data query, then packs
 * readable tables, their fields, page context and optional help context into one JSON prompt.
 * Replies are parsed with JsonAiFixer, with a markdown fallback for articles and an HTML fallback
 * for chat.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Threading.Tasks;
using System.Text.RegularExpressions;
using Newtonsoft.Json.Linq;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;
using velleno.Dto;
using Field = velleno.Model.Field;
using Templet = velleno.Model.Templet;
using Filter = velleno.Dto.Filter;
using Task = System.Threading.Tasks.Task;
using static velleno.Sys;

namespace velleno
{
	public static partial class Ais
	{

		/// <summary>
		/// Returns the article and, through json, its serialized form; throws when the app id is
		/// unknown or the reply can't be parsed.
		/// </summary>
		public static AiArticle WriteArticle(string appid, string userPrompt, out string json)
		{
			var app = Sys.Ai.getApp(appid) ?? throw new Exception("未找到指定的 AI 应用！");
			var context = new AiContext { SystemPrompt = Prompts.WriteArticle, Prompt = userPrompt };
			// PostAsync runs on the thread pool and the calling thread blocks until the reply text
			// is available.
			var text = Task.Run(() => app.PostAsync(context)).GetAwaiter().GetResult();
			Util.Log(Sys.AppPath + "Temp\\ai.log", userPrompt + "\n------------------------\n" + text + "\n");

			// A reply that starts with '#', '*', a CJK character or a Latin letter is treated as
			// markdown rather than JSON. For example, "Here it is\n# Title\nBody" has p=11, so it
			// is cut to "# Title\nBody", giving title "Title" and content "Body" rendered as HTML.
			if (Regex.IsMatch(text, "^[#\\*\\u4e00-\\u9fa5A-Za-z]")) {
				string title;
				string content;
				int p = text.IndexOf('#');
				// Lead text is skipped only when the reply starts with a letter; a reply starting
				// with '*' keeps everything before its first '#'.
				if (p > 0 && Regex.IsMatch(text, "^[\\u4e00-\\u9fa5A-Za-z]")) {
					// 跳过标题之前的引导文字
					text = text.Substring(p);
				}
				int lineEnd = text.IndexOf('\n');
				// With no '#' anywhere, or no newline, the title stays empty and the whole text is
				// used as content without markdown conversion.
				if (p >= 0 && lineEnd > 0) {
					title = text.Substring(0, lineEnd).Trim(new char[] { '#', '*', ' ', '\t' });
					content = text.Substring(lineEnd + 1).TrimStart();
					content = Comm.MarkdownHtml(content);
				} else {
					title = "";
					content = text;
				}
				var article = new AiArticle { Title = title, Content = content, Summary = "" };
				json = Util.ToJson(article, false);
				return article;
			}

			// Any other reply must be JSON; a null result and a parse failure both end in the same
			// exception.
			try {
				var article = JsonAiFixer.Deserialize<AiArticle>(text, true, out json);
				if (article == null)
					throw new Exception("解析出错");

				return article;

			} catch {
				// Only the first 200 characters go into the message, followed by an ellipsis.
				if (text.Length > 200)
					text = text.Substring(0, 200) + "…";
				throw new Exception("解析出错。原始消息：" + text);
			}
		}

		/// <summary>
		/// Returns the reply text unparsed, after logging it the same way as WriteArticle.
		/// </summary>
		public static string MakeLayout(string appid, string userPrompt)
		{
			var app = Sys.Ai.getApp(appid) ?? throw new Exception("未找到指定的 AI 应用！");
			var context = new AiContext { SystemPrompt = Prompts.EditLayouter, Prompt = userPrompt };
			var text = Task.Run(() => app.PostAsync(context)).GetAwaiter().GetResult();
			Util.Log(Sys.AppPath + "Temp\\ai.log", userPrompt + "\n------------------------\n" + text + "\n");
			return text;
		}

		/// <summary>
		/// Passes null for analysisData and delegates to the next overload.
		/// </summary>
		public static AiChatResponse Chat(AiApp app, string userName, List<int> tids, string userPrompt, string activeUrl, string activeContent, string selection, out string json)
		{
			return Chat(app, userName, tids, userPrompt, activeUrl, activeContent, selection, null, out json);
		}

		/// <summary>
		/// Passes null for helpData and delegates to the full overload.
		/// </summary>
		public static AiChatResponse Chat(AiApp app, string userName, List<int> tids, string userPrompt, string activeUrl, string activeContent, string selection, object analysisData, out string json)
		{
			return Chat(app, userName, tids, userPrompt, activeUrl, activeContent, selection, analysisData, null, out json);
		}

		public static AiChatResponse Chat(AiApp app, string userName, List<int> tids, string userPrompt, string activeUrl, string activeContent, string selection, object analysisData, object helpData, out string json)
		{
			#region 根据上下文查询 table

			var list = new List<AiMessage>();
			// A caller-supplied list is appended to directly, so table ids from history end up in
			// it too.
			if (tids == null) {
				tids = new List<int>();
			}
            int queryTid = 0;
            Filter queryFilter = null;
            var db = Sys.db;
            // Rows come newest first, and messages whose AppId starts with "kb:" are excluded.
            var cmd = db.GetSqlStringCommand("select top 14 [Role], [Content] from AI_Message where UserName = @UserName and [AppId] not like 'kb:%' and [Role] in ('user', 'assistant') order by ID desc");
            db.AddInParameter(cmd, "UserName", DbType.String, userName);
            using (var reader = db.ExecuteReader(cmd)) {
				while (reader.Read()) {
					var role = reader.GetString(0);
					var content0 = reader.GetString(1);
					// Inserting at index 0 turns the newest-first rows back into chronological
					// order for History.
					list.Insert(0, new AiMessage { Role = role, Content = content0 });

					if (role != "assistant")
						continue;

					// Assistant messages are stored as response JSON; content that doesn't parse
					// is kept as history but adds no table ids or query.
					var response = Util.ParseJson<AiChatResponse>(content0, false);
					if (response == null)
						continue;

					// Ids may repeat across messages; later steps only test membership, so
					// duplicates are harmless.
					var ids = response.require_table_ids;
					if (ids != null)
						tids.AddRange(ids);

					// Once queryTid is set, older messages are ignored, so the query comes from
					// the newest function call that names a positive table id.
					if (queryTid > 0 || !Util.LaxEquals(response.intent, "function_call"))
						continue;

					var args = response.function_call?.arguments;
					if (args == null)
						continue;

					switch (response.function_call.name) {
					case "getdata":
						if (args.Get<int>("tid") is > 0 and var getdataTid) {
							queryTid = getdataTid;
							queryFilter = args.Get<Filter>("filter");
						}
						break;
					case "getmetric":
						// The metric may sit under a "metric" key or be the arguments object
						// itself; charts and reports below are read the same way.
						var metric = args.Get<BoardMetric>("metric") ?? args.ToObject<BoardMetric>();
						if (metric?.Tid > 0) {
							queryTid = metric.Tid;
							queryFilter = metric.Filter;
						}
						break;
					case "makechart" or "analyzechart":
						var chart = args.Get<AiChart>("chart") ?? args.ToObject<AiChart>();
						if (chart?.Tid > 0) {
							queryTid = chart.Tid;
							queryFilter = chart.Filter;
						}
						break;
					case "makereport" or "analyzereport":
						var report = args.Get<AiReport>("report") ?? args.ToObject<AiReport>();
						if (report?.Tid > 0) {
							queryTid = report.Tid;
							queryFilter = report.Filter;
						}
						break;
					}
				}
			}

            // tables lists every visible table readable by the current user; tables2 adds field
            // details only for tables referenced in the history.
            var tables = new Dictionary<int, string>();      // 可访问的 table.id => title
			var tables2 = new Dictionary<int, List<FieldInfo>>(); // 上下文中涉及的 table.id => fields
			foreach (var m in Templets.getTemplets(OperatePower.Read, true)) {
				var tid = m.ID;
				if (!Power.getTempletPower(tid).Visible)
					continue;

				tables.Add(tid, m.Name);

				// Field details are capped at 6 tables, taken in getTemplets order rather than in
				// the order of tids.
				if (!tids.Contains(tid) || tables2.Count >= 6)
					continue;

				var fields2 = new List<FieldInfo>();
				foreach (var field in Fields.getFields(tid, true, true)) {
					if (field.DataType == DataType.Signature)
						continue;
					if (field.Visible == false)
						continue;

					// vt holds the underlying value type for formula, special-text and variable
					// fields and stays null for the rest.
					string vt = null;
					if (field.DataType == DataType.Formula) {
						vt = Fields.getDataType(field).Name();
					} else if (field.DataType == DataType.SpecialText && field.Argument is SpecialTexts c) {
						vt = c.Type.Name();
					} else if (field.DataType == DataType.Variable && field.Argument is VarSetting v1) {
						vt = v1.VariableType.Name();
                    }
                    // Options come from the real field behind the field, and the last argument is
                    // true when the field forbids repeated values.
                    fields2.Add(new FieldInfo(field.Name, field.FieldName, field.DataType.Name(), vt, Fields.getRealField(field).Options?.ToArray(), !field.AllowRepeat));
				}
				// A table whose fields are all signatures or hidden gets no entry in fields.
				if (fields2.Count > 0) {
					tables2.Add(tid, fields2);
				}
			}

			#endregion

			// Serialized as the user prompt; null members such as fields and query are left out by
			// ToCleanJson when it drops nulls. The database name gets a space inserted after "SQL
			// Server".
			var data = new {
				// 服务器环境
				timezone = TimeZoneInfo.Local.Id,
				now = DateTime.Now.ToString(Time.Default),
				database = Sys.DatabaseType.Name().Replace("SQLServer", "SQL Server "),

				// 仅包含可以使用的 table
				tables = tables,
				fields = tables2.Count > 0 ? tables2 : null,

				// 当前界面的上下文
				activeUrl = activeUrl,
				activeContent = Util.NoneAs(activeContent, null),
				selection = Util.NoneAs(selection, null),
				query = queryTid > 0 ? new { tid = queryTid, filter = queryFilter } : null,
				analysisData = analysisData,
				helpData = helpData,
				helpContext = BuildHelpAssistContext(activeUrl, userPrompt, helpData != null),
				user_prompt = userPrompt,
			};

			#region 请求和解析

			// The history list goes in as earlier turns, and the JSON context becomes the current
			// prompt.
			var context = new AiContext { SystemPrompt = Prompts.Chat, History = list, Prompt = Util.ToCleanJson(data) };
			var text = Task.Run(() => app.PostAsync(context)).GetAwaiter().GetResult();

			Util.Log(Sys.AppPath + "Temp\\ai.log", userPrompt + "\n------------------------\n" + text + "\n");
            json = null;
            AiChatResponse r = null;
            // A parse failure propagates unless the raw text passes LooksLikeHtmlContent, in which
            // case it is handled below.
            try {
                r = JsonAiFixer.Deserialize<AiChatResponse>(text, true, out json);
            } catch {
                if (!LooksLikeHtmlContent(text))
                    throw;
            }
            // A missing, blank or "unknown" intent is replaced by a streamed HTML chat reply only
            // when the text passes the HTML check; otherwise r is returned as it is, possibly
            // null.
            if (r == null || string.IsNullOrWhiteSpace(r.intent) || r.intent == "unknown") {
                if (LooksLikeHtmlContent(text)) {
                    r = new AiChatResponse { intent = "chat", execution = Execution.Stream, reply = text.Trim(), reply_format = ReplyFormat.html };
                    // 使 json 输出是内部可解析的结构
                    json = Util.ToCleanJson(r);
                }
            }
            return r;

            #endregion
        }

        /// <summary>
        /// Returns help context only when helpData was supplied, the prompt mentions formulas or
        /// queries, and the page is a templet.aspx URL with a positive tid that resolves to a
        /// table.
        /// </summary>
        private static object BuildHelpAssistContext(string activeUrl, string userPrompt, bool hasHelpData)
        {
            if (hasHelpData == false)
                return null;

            if (string.IsNullOrWhiteSpace(userPrompt))
                return null;

            if (userPrompt.Contains("公式") == false && userPrompt.Contains("查询") == false)
                return null;

            int tid;
            if (!TryGetTempletIdFromUrl(activeUrl, out tid))
                return null;

            var templet = Templets.getTempletById(tid);
            if (templet == null)
                return null;

            var items = new List<object>();
            // Every field except signatures is described, along with its formula or query
            // settings.
            foreach (var field in Fields.getFields(tid, false, false)) {
                if (field.DataType == DataType.Signature)
                    continue;

                items.Add(GetFieldHelp(field));
            }

            return new {
                page = "template_design",
                reason = "SearchHelp 补充上下文：用户当前在模板设计页，并咨询公式/查询相关问题",
                syntaxRules = new[] {
                    "公式字段引用当前模板字段时使用 [字段ID]，例如 [12] + [13]。",
                    "查询字段用于从指定表满足条件的一批记录中取值或统计。"
                },
                currentTable = new { id = templet.ID, name = templet.Name, tableName = templet.TableName },
                fields = items
            };
        }

        private static bool TryGetTempletIdFromUrl(string activeUrl, out int tid)
        {
            tid = 0;
            if (string.IsNullOrWhiteSpace(activeUrl))
                return false;
            if (activeUrl.LaxContains("templet.aspx") == false)
                return false;

            // tid must be the first parameter or follow '?' or '&': "templet.aspx?id=1&tid=25"
            // yields 25, while "xtid=3" is not matched.
            var m = Regex.Match(activeUrl, @"(?:\?|&|^)tid=(\d+)", RegexOptions.IgnoreCase);
            return m.Success && int.TryParse(m.Groups[1].Value, out tid) && tid > 0;
        }

        private static object GetFieldHelp(Field field)
        {
            var dataType = field.DataType.Name();
            var displayDataType = Fields.getDataType(field).Name();
            // displayDataType is null when it equals the stored type, so only differing display
            // types are sent.
            return new {
                id = field.ID,
                name = field.Name,
                fieldName = field.FieldName,
                dataType = dataType,
                displayDataType = displayDataType == dataType ? null : displayDataType,
                required = !field.AllowNull,
                noRepeat = !field.AllowRepeat,
                format = Util.NoneAs(field.Format, null),
                note = Util.NoneAs(field.Note, null),
                remark = Util.NoneAs(field.Remark, null),
                formula = field.DataType == DataType.Formula ? Util.NoneAs(field.Formula, null) : null,
                query = field.Query.HasValue ? GetCalculateQueryHelp(field) : null
            };
        }

        /// <summary>
        /// Returns null when the query's source table can't be found.
        /// </summary>
        private static object GetCalculateQueryHelp(Field field)
        {
            var query = field.Query.Value;

            var templet = Templets.getTemplet(query.TempletTable);
            if (templet == null)
                return null;

            var sourceField = GetQuerySourceFieldHelp(templet, query.SourceField);
            return new {
                table = new { id = templet.ID, name = templet.Name, tableName = templet.TableName },
                sourceField,
                resultMode = query.ResultMode.Name()
            };
        }

        /// <summary>
        /// When the source field can't be resolved, only its raw name is returned.
        /// </summary>
        private static object GetQuerySourceFieldHelp(Templet templet, string sourceField)
        {
            if (string.IsNullOrEmpty(sourceField))
                return null;

            var f = (templet == null) ? null : Fields.getField(templet.ID, sourceField);
            if (f == null)
                return new { name = sourceField };

            return new {
                id = f.ID,
                name = f.Name,
                fieldName = f.FieldName,
                dataType = f.DataType.Name()
            };
        }

        /// <summary>
        /// Any non-blank text of at least 20 characters passes, except text starting with '{', '[',
        /// "&lt;!DOCTYPE" or "&lt;html"; a 5-character reply fails on length alone.
        /// </summary>
        private static bool LooksLikeHtmlContent(string text)
        {
            if (string.IsNullOrWhiteSpace(text))
                return false;
            var s = text.Trim();
            if (s.Length < 20)
                return false;
            if (s.StartsWith("{") || s.StartsWith("["))
                return false;
            if (s.StartsWith("<!DOCTYPE", StringComparison.OrdinalIgnoreCase))
                return false;
            if (s.StartsWith("<html", StringComparison.OrdinalIgnoreCase))
                return false;
            return true;
        }

    }
}
