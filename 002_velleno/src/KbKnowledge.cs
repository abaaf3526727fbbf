/*
 * Maintains and queries a knowledge base stored as records of the TKB template. On each timer
 * tick, records whose task field asks for work have their source attachments turned into Markdown,
 * split into overlapping chunks and embedded into the KbChunk table, replacing that record's
 * earlier rows. Markdown comes from local text reading, a Python MarkItDown script or an AI app.
 * Ask embeds the question together with recent questions, ranks the chunks of records the
 * service's filter allows by cosine similarity, and sends the top eight to a chat app. Only
 * citations those chunks contain survive in the reply. The isRunning flag is the only shared
 * mutable state.
 */
using velleno.Model;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Common;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using Task = System.Threading.Tasks.Task;

namespace velleno
{
    /// <summary>
    /// Settings, templates and records are looked up afresh on each call rather than cached, so
    /// changes to AI options or service definitions take effect on the next call.
    /// </summary>
    public static class KbKnowledge
    {
        /// <summary>
        /// 知识库模板表名。
        /// </summary>
        public const string TableName = "TKB";

        /// <summary>
        /// 知识库模板“任务”字段中没有待执行任务时的值。
        /// </summary>
        internal const string TaskNone = "无";

        /// <summary>
        /// 知识库模板“任务”字段要求转换文档的取值。
        /// </summary>
        internal const string TaskConvert = "文档转换";

        /// <summary>
        /// 知识库模板“任务”字段要求重建索引的取值。
        /// </summary>
        internal const string TaskRebuildIndex = "重建索引";

        /// <summary>
        /// 知识库模板“任务”字段要求先转换文档再重建索引的取值。
        /// </summary>
        internal const string TaskConvertAndIndex = "转换并索引";

        /// <summary>
        /// Upper bound in characters for a chunk assembled from whole paragraphs, and the window
        /// size used to cut any single paragraph longer than this.
        /// </summary>
        private const int ChunkMaxLength = 1200;

        /// <summary>
        /// Characters repeated between neighbouring chunks: a flushed chunk's last 160 characters
        /// seed the next one, and windows over a long paragraph advance by 1200 - 160 = 1040
        /// characters.
        /// </summary>
        private const int ChunkOverlap = 160;

        // 防止后台任务重入。
        private static bool isRunning;

        /// <summary>
        /// 获取知识库固定模板。
        /// </summary>
        public static Templet GetTemplet()
        {
            // Callers in this class treat a null result as the knowledge-base template not having
            // been generated yet.
            return Templets.getTemplet(TableName);
        }

        /// <summary>
        /// 根据知识库服务标识在设置中查找知识库服务。
        /// </summary>
        public static AiKnowledgeService GetService(string serviceId)
        {
            // Blank IDs and a missing service list both yield null, which every caller in this
            // class treats as an unknown service.
            if (string.IsNullOrWhiteSpace(serviceId)) return null;
            if (Sys.Ai.KnowledgeServices == null) return null;
            // IDs compare case-insensitively, and when several services share an ID the first in
            // the list wins.
            return Sys.Ai.KnowledgeServices.Find(p => string.Equals(p.ID, serviceId, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>
        /// 获取知识库记录中仅供 AI 引用的原始文档。
        /// 第一个参数是服务 JSON 中的 serviceId；原始文档来自“参考文档”附件字段 ref_files。
        /// </summary>
        public static bool TryGetReferenceFile(string serviceId, int rid, int index, out FileItem file)
        {
            // The kind is fixed to the reference attachment field; index is 1-based, as in the
            // overload it calls.
            return TryGetKnowledgeFile(serviceId, "ref", rid, index, out file);
        }

        /// <summary>
        /// 获取知识库记录指定附件字段中的原始文档。
        /// </summary>
        public static bool TryGetKnowledgeFile(string serviceId, string kind, int rid, int index, out FileItem file)
        {
            // The out value is reset first so that every false return leaves it at its default.
            file = default(FileItem);
            // Record IDs and attachment indexes are 1-based, so zero or negative values are
            // rejected before any lookup.
            if (rid <= 0 || index <= 0) return false;

            // Only the kinds "ref" and "src" map to a field name, and that name is later placed
            // into the SELECT, so any other kind stops here.
            string fieldName = ReferenceFieldName(kind);
            if (fieldName == null)
            {
                return false;
            }

            AiKnowledgeService service = GetService(serviceId);
            // A disabled service exposes no files, exactly like a missing one.
            if (service == null || !service.Enabled) return false;

            Templet templet = GetTemplet();
            if (templet == null) return false;

            try
            {
                // The record must be enabled and inside the service's filter, so files are only
                // served from records this service could answer from; a missing filter throws and
                // becomes false in the catch below.
                if (!IsKnowledgeRecord(templet, service.Filter, rid))
                    return false;

                List<FileItem> files = ParseAttachments(Util.AsText(GetFieldValue(rid, fieldName)));
                // Attachments keep their stored order; index 1 returns the first item, and an
                // index past the end returns false instead of throwing.
                if (index > files.Count) return false;
                file = files[index - 1];
                // An item whose file part is empty counts as not found even though the index
                // exists.
                return !string.IsNullOrEmpty(file.File);
            }
            catch
            {
                // Database errors, parse errors and a missing filter are all reported as not found
                // rather than propagated.
                return false;
            }
        }

        /// <summary>
        /// 按原始文档文件名获取知识库记录指定附件字段中的原始文档。
        /// 文件名只按文件名部分匹配，目录段会被忽略。
        /// </summary>
        public static bool TryGetKnowledgeFile(string serviceId, string kind, int rid, string fileName, out FileItem file)
        {
            file = default(FileItem);

            if (rid <= 0)
                return false;

            if (string.IsNullOrWhiteSpace(fileName))
                return false;

            // Only the last path segment is kept, so "docs/guide.pdf" and "guide.pdf" look up the
            // same attachment, and a name ending in a separator becomes empty and is rejected.
            fileName = Path.GetFileName(fileName.Trim());
            if (string.IsNullOrWhiteSpace(fileName))
                return false;

            string fieldName = ReferenceFieldName(kind);
            if (fieldName == null)
            {
                return false;
            }

            AiKnowledgeService service = GetService(serviceId);
            if (service == null || !service.Enabled)
                return false;

            Templet templet = GetTemplet();
            if (templet == null)
                return false;

            try
            {
                if (!IsKnowledgeRecord(templet, service.Filter, rid))
                    return false;

                List<FileItem> files = ParseAttachments(Util.AsText(GetFieldValue(rid, fieldName)));
                // Stored names are also reduced to their file-name part and compared
                // case-insensitively; the first match in attachment order wins, and when nothing
                // matches the method returns false.
                file = files.FirstOrDefault(item => string.Equals(Path.GetFileName(item.File), fileName, StringComparison.OrdinalIgnoreCase));
                return !string.IsNullOrEmpty(file.File);
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// 将受信任的知识库文档引用类型映射到附件字段名。
        /// </summary>
        private static string ReferenceFieldName(string kind)
        {
            // Matching is case-insensitive, so "REF" and "ref" both select ref_files; the returned
            // name is used verbatim as a column name by GetFieldValue.
            if (string.Equals(kind, "ref", StringComparison.OrdinalIgnoreCase))
            {
                return "ref_files";
            }
            if (string.Equals(kind, "src", StringComparison.OrdinalIgnoreCase))
            {
                return "src_files";
            }
            return null;
        }

        /// <summary>
        /// 定时查找并执行知识库任务。
        /// </summary>
        internal static async void AutoRun(object sender, System.Timers.ElapsedEventArgs e)
        {
            // Runs only when AI and the knowledge-base option are on and no earlier tick is still
            // working; a tick arriving mid-run does nothing and pending rows wait for a later
            // tick.
            if (Sys.Ai.Enabled && Sys.Ai.Options.KnowledgeBase && !isRunning)
            {
                Templet templet = GetTemplet();
                if (templet == null) return;

                try
                {
                    // The flag is set inside the try so the finally below always clears it, even
                    // when reading pending tasks throws.
                    isRunning = true;
                    // Publishes a status line with the start time for other parts of the program;
                    // the finally clears it again.
                    Comm.BackRunning.AiKnowledge = "AI 知识库后台任务：始于 " + DateTime.Now.ToString("HH:mm:ss");
                    // Each tick handles at most the ten lowest-ID pending rows; finished rows have
                    // their task reset, so later ticks move on to the next ones.
                    foreach (KbTask row in GetPendingTasks())
                    {
                        // RunTask writes a failing task's error onto its own row, so one bad
                        // record does not stop the batch unless writing that failure itself
                        // throws.
                        RunTask(templet, row);
                    }
                }
                catch (Exception ex)
                {
                    // Reached when the pending-task query fails or a failure message cannot be
                    // written; the rest of this batch is skipped until the next tick.
                    Users.SystemLog($"自动执行知识库任务失败：{ex.Message}");
                }
                finally
                {
                    isRunning = false;
                    Comm.BackRunning.AiKnowledge = null;
                }
            }
        }

        // ==================== 问答 ====================

        /// <summary>
        /// 根据指定知识库服务回答用户问题。
        /// </summary>
        public static AiChatResponse Ask(string serviceId, string question, string userName, bool isAdmin, out string raw)
        {
            // raw is cleared first so callers see null whenever one of the checks below throws.
            raw = null;
            if (!Sys.Ai.Enabled || !Sys.Ai.Options.KnowledgeBase)
                throw new Exception("系统未启用 AI 知识库功能！");

            AiKnowledgeService service = GetService(serviceId) ?? throw new Exception("知识库服务不存在或已被删除。");
            if (!service.Enabled)
                throw new Exception("该知识库服务尚未启用。");

            Templet templet = GetTemplet();
            if (templet == null) throw new Exception("未找到知识库模板，请先生成知识库模板。");

            // The chat app must exist and have the Chat capability; the embedding app is resolved
            // next, so configuration errors surface before the trial quota or the question text is
            // checked.
            AiApp chatApp = Sys.Ai.getApp(service.ChatAppID) ?? throw new Exception("该知识库服务所使用的问答 AI 应用不存在。");
            if (!chatApp.HasCapability(AiAppCapability.Chat))
                throw new Exception("该知识库服务所使用的 AI 应用未启用“对话”用途。");

            AiApp embeddingApp = GetEmbeddingApp();
            // Under a trial licence at least one try must remain; SpendTryTimes only runs after a
            // reply is received, so failures before that consume nothing.
            if (Sys.Ai.License == AiLicenseType.试用 && Sys.Ai.TryTimes < 1)
                throw new Exception("AI 功能试用额度已用完！");

            if (string.IsNullOrWhiteSpace(question))
                throw new Exception("请输入问题内容！");

            // Only IDs of enabled records inside the service filter may contribute chunks; the
            // same list bounds both the search and the administrator diagnosis.
            List<int> ids = GetFilteredIds(templet, service.Filter);
            if (ids.Count == 0)
                throw new Exception("没有可用于回答的知识库内容。");

            // History is stored per user under "kb:" plus the service ID, and the same list feeds
            // both the retrieval text and the chat history sent to the model.
            List<AiMsgRecord> recentHistory = GetRecentHistory(userName, service.ID);
            // The embedding text also carries recent user questions, so retrieval reflects the
            // earlier turns of this conversation and not only the latest wording.
            string embeddingQuestion = BuildEmbeddingQuestion(question, recentHistory);

            double[] questionVector = Ais.CallEmbedding(embeddingApp, embeddingQuestion);
            double questionNorm = Norm(questionVector);
            // A zero-length question vector would make every cosine score divide by zero, so it is
            // rejected here.
            if (questionNorm <= 0)
                throw new Exception("问题向量化失败：向量长度为 0。");

            // Returns at most eight chunks by descending score; it is empty only when no stored
            // chunk could be scored at all, because negative scores are still ranked.
            List<ChunkResult> results = GetTopChunks(templet.ID, ids, embeddingApp, questionVector, questionNorm);
            if (results.Count == 0)
            {
                // Administrators receive a message naming the likely cause (no index, another
                // model, or another dimension); other users receive the generic message.
                if (isAdmin)
                    throw DiagnoseEmptyResult(templet.ID, ids, embeddingApp, questionVector.Length);
                throw new Exception("未检索到相关知识库片段。");
            }

            // The global knowledge-base prompt comes first and the service prompt follows on a new
            // line; Trim removes the stray newline when either part is empty.
            string prompts = (Ais.Prompts.KnowledgeBase + Environment.NewLine + service.Prompt).Trim();

            // Keys are gathered from the same qualified chunk text that BuildPrompt sends, so a
            // citation is accepted only if the model was shown it.
            HashSet<string> validReferenceKeys = CollectReferenceKeys(results);

            string prompt = BuildPrompt(question, results);

            AiContext context = new AiContext
            {
                SystemPrompt = prompts,
                Prompt = prompt,
                History = BuildHistoryMessages(recentHistory)
            };

            // Runs the async call on the thread pool and blocks for its result, which keeps Ask a
            // synchronous method.
            raw = Task.Run(() => Ais.CallAsync(chatApp, context, null)).GetAwaiter().GetResult();
            // Citations that are malformed, not from this round's chunks, or repeated are removed
            // before the reply is logged and returned.
            raw = NormalizeReferenceCitations(raw, validReferenceKeys);

            // Each answered question and its cleaned reply are appended to Temp\ai.log under the
            // application path.
            Util.Log(Sys.AppPath + "Temp\\ai.log",
                question + "\n------------------------\n" + raw + "\n");

            Ais.SpendTryTimes();

            AiChatResponse response = new AiChatResponse
            {
                intent = "chat",
                execution = Execution.knowledge_base_query,
                reply = raw,
                reply_format = ReplyFormat.markdown
            };
            return response;
        }

        /// <summary>
        /// 只返回用于向量化检索的应用，不提供兼容模式。
        /// 没有“向量化”用途的模型不会参与检索。
        /// </summary>
        private static AiApp GetEmbeddingApp()
        {
            string embeddingAppId = Sys.Ai.Options.DefaultEmbeddingApp;

            // There is no fallback: the configured default app must exist and have the Embedding
            // capability, otherwise both indexing and asking stop with an error.
            AiApp app = Sys.Ai.getApp(embeddingAppId) ?? throw new Exception("未配置知识库向量化模型！");
            if (!app.HasCapability(AiAppCapability.Embedding))
                throw new Exception("指定的向量化模型" + app.Name + "未启用向量化用途。");

            return app;
        }

        /// <summary>
        /// 只返回用于文档转换的应用，不提供兼容模式。
        /// </summary>
        private static AiApp GetDocumentConversionApp()
        {
            // The configured conversion app must exist and have the MarkdownConvert capability;
            // ConvertDocumentByAiModel adds a further check of its document capabilities.
            string appId = Sys.Ai.Options.DefaultMarkdownConvertApp;
            AiApp app = Sys.Ai.getApp(appId);
            if (app == null)
            {
                throw new Exception("未配置文档转换模型！");
            }
            if (!app.HasCapability(AiAppCapability.MarkdownConvert))
            {
                throw new Exception("文档转换模型未启用“文档转换”用途。");
            }
            return app;
        }

        // ==================== 后台任务 ====================

        /// <summary>
        /// 按 ID 顺序返回前十条待处理的知识库任务。数据库读取异常不在此处吞掉，
        /// 以便调度器区分“没有任务”和“任务数据访问失败”。
        /// </summary>
        private static List<KbTask> GetPendingTasks()
        {
            Microsoft.Practices.EnterpriseLibrary.Data.Database DB = Sys.db;
            // Picks rows whose task is one of the three work values, lowest ID first, ten at most;
            // rows holding TaskNone or any other text are never selected.
            DbCommand command = DB.GetSqlStringCommand("select top " + 10.ToString() + " [ID], [task] from [" + TableName + "] where [task] in ('" + TaskConvert + "', '" + TaskRebuildIndex + "', '" + TaskConvertAndIndex + "') order by [ID]");
            List<KbTask> results = new List<KbTask>();
            using (var reader = DB.ExecuteReader(command))
            {
                while (reader.Read())
                {
                    // GetString cannot meet a NULL task here, because NULL never satisfies the IN
                    // list in the query.
                    results.Add(new KbTask { ID = reader.GetInt32(0), Task = reader.GetString(1) });
                }
            }
            return results;
        }

        /// <summary>
        /// 执行一条知识库任务。
        /// </summary>
        private static void RunTask(Templet templet, KbTask task)
        {
            try
            {
                // Task values compare case-insensitively; the final else branch only logs and
                // leaves the row unchanged.
                if (string.Equals(task.Task, TaskConvert, StringComparison.OrdinalIgnoreCase))
                {
                    ConvertSourceDocuments(templet, task.ID);
                }
                else if (string.Equals(task.Task, TaskRebuildIndex, StringComparison.OrdinalIgnoreCase))
                {
                    RebuildKnowledgeIndex(templet, task.ID);
                }
                else if (string.Equals(task.Task, TaskConvertAndIndex, StringComparison.OrdinalIgnoreCase))
                {
                    ConvertAndRebuildIndex(templet, task.ID);
                }
                else
                {
                    Users.SystemLog("未知的知识库任务：" + task.Task);
                }
            }
            catch (Exception ex)
            {
                // Any failure clears the task and stores the task name, a failure marker and the
                // exception message, so the row leaves the queue with its reason visible; content
                // and index are untouched because they are only written at the end of a successful
                // step.
                FinishTask(templet, task.ID, task.Task + "失败：" + ex.Message);
            }
        }

        /// <summary>
        /// 将源文档（src_files）转换为 Markdown，并写入内容字段。
        /// </summary>
        private static void ConvertSourceDocuments(Templet templet, int rid)
        {
            // src_files must list at least one well-formed attachment; an empty or unparsable
            // value fails the task.
            List<FileItem> files = ParseAttachments(Util.AsText(GetFieldValue(rid, "src_files")));
            if (files.Count == 0)
                throw new Exception("没有源文档。");

            StringBuilder markdown = new StringBuilder();
            List<ConvertResult> results = new List<ConvertResult>();

            foreach (FileItem file in files)
            {
                // Every attachment must exist in the upload folder; a single missing file fails
                // the whole task and leaves the record's content as it was.
                string path = ToUploadFilePath(file.File);
                if (!File.Exists(path))
                    throw new FileNotFoundException("源文档不存在：" + file.Name, path);

                ConvertResult result = ReadDocument(path);
                // Files are joined in attachment order, each under a level-one heading with its
                // display name and separated from the previous one by blank lines, e.g. "# A", its
                // text, then "# B", its text.
                if (markdown.Length > 0)
                    markdown.AppendLine().AppendLine();
                markdown.AppendLine("# " + file.Name).AppendLine();
                markdown.AppendLine(result.Markdown.Trim());
                results.Add(result);
            }

            // Content, its format, the cleared task and a per-method summary are written in one
            // update; the chunk index is not touched and keeps describing the previous content
            // until a rebuild.
            Dictionary<string, object> values = new Dictionary<string, object>();
            values["content"] = markdown.ToString().Trim();
            values["content_format"] = "markdown";
            values["task"] = TaskNone;
            values["message"] = DescribeConvertResults(results);

            UpdateTaskValues(templet, rid, values);
        }

        /// <summary>
        /// 转换源文档并写入内容字段，随后重建本地向量缓存。
        /// 转换结果为空时不更新内容和索引；索引失败时内容仍然保存。
        /// </summary>
        private static void ConvertAndRebuildIndex(Templet templet, int rid)
        {
            // Markdown is assembled exactly as in ConvertSourceDocuments; a missing or failing
            // file throws before anything is written, and RunTask records the failure.
            List<FileItem> files = ParseAttachments(Util.AsText(GetFieldValue(rid, "src_files")));
            if (files.Count == 0)
                throw new Exception("没有源文档。");

            StringBuilder markdown = new StringBuilder();
            List<ConvertResult> results = new List<ConvertResult>();

            foreach (FileItem file in files)
            {
                string path = ToUploadFilePath(file.File);
                if (!File.Exists(path))
                    throw new FileNotFoundException("源文档不存在：" + file.Name, path);

                ConvertResult result = ReadDocument(path);
                if (markdown.Length > 0)
                    markdown.AppendLine().AppendLine();
                markdown.AppendLine("# " + file.Name).AppendLine();
                markdown.AppendLine(result.Markdown.Trim());
                results.Add(result);
            }

            string content = markdown.ToString().Trim();
            Dictionary<string, object> values = new Dictionary<string, object>
            {
                ["task"] = TaskNone
            };
            string message;
            // When conversion yields no text only the task and message are written, so the old
            // content and index stay in place.
            if (string.IsNullOrWhiteSpace(content))
            {
                message = "文档转换结果为空，未更新内容和索引。";
            }
            else
            {
                values["content"] = content;
                values["content_format"] = "markdown";
                message = DescribeConvertResults(results);

                // Indexing errors are caught here so the converted content is still saved; the
                // message then ends with the failure text, and indexed_at and indexed_hash keep
                // their old values.
                try
                {
                    AiApp app = GetEmbeddingApp();
                    // The hash of the whole content goes onto every chunk row and into
                    // indexed_hash, tying the index to the exact text it was built from.
                    string contentHash = Util.MD5(content, false);
                    List<string> chunks = ChunkText(content);
                    if (chunks.Count == 0)
                        throw new Exception("内容切片结果为空，无法重建索引。");

                    // All embeddings are fetched before the database is opened, so a failing
                    // embedding call leaves the existing chunk rows untouched.
                    List<KbChunk> rows = new List<KbChunk>();
                    foreach (string chunk in chunks)
                    {
                        double[] vector = Ais.CallEmbedding(app, chunk);
                        if (vector == null || vector.Length == 0)
                            throw new Exception("向量化接口返回空向量。");
                        rows.Add(new KbChunk
                        {
                            Content = chunk,
                            Vector = ToBytes(vector),
                            VectorNorm = Norm(vector),
                            EmbeddingDim = vector.Length
                        });
                    }

                    Microsoft.Practices.EnterpriseLibrary.Data.Database DB = Sys.db;
                    using (DbConnection conn = DB.CreateConnection())
                    {
                        conn.Open();
                        // Deleting the record's old chunks and inserting the new ones share one
                        // transaction; if any insert throws, Commit is never reached and the old
                        // set is not replaced.
                        DbTransaction tran = conn.BeginTransaction();
                        DbCommand delete = DB.GetSqlStringCommand("delete from [KbChunk] where [Tid] = " + templet.ID.ToString() + " and [Rid] = " + rid.ToString());
                        DB.ExecuteNonQuery(delete, tran);

                        foreach (KbChunk row in rows)
                        {
                            DbCommand insert = DB.GetSqlStringCommand("insert into [KbChunk] ([Tid], [Rid], [Content], [ContentHash], [EmbeddingAppID], [EmbeddingModel], [EmbeddingDim], [Vector], [VectorNorm], [UpdateAt]) values (@Tid, @Rid, @Content, @ContentHash, @EmbeddingAppID, @EmbeddingModel, @EmbeddingDim, @Vector, @VectorNorm, @UpdateAt)");
                            DB.AddInParameter(insert, "Tid", System.Data.DbType.Int32, templet.ID);
                            DB.AddInParameter(insert, "Rid", System.Data.DbType.Int32, rid);
                            DB.AddInParameter(insert, "Content", System.Data.DbType.String, row.Content);
                            DB.AddInParameter(insert, "ContentHash", System.Data.DbType.String, contentHash);
                            DB.AddInParameter(insert, "EmbeddingAppID", System.Data.DbType.String, app.ID);
                            DB.AddInParameter(insert, "EmbeddingModel", System.Data.DbType.String, app.Model);
                            DB.AddInParameter(insert, "EmbeddingDim", System.Data.DbType.Int32, row.EmbeddingDim);
                            DB.AddInParameter(insert, "Vector", System.Data.DbType.Binary, row.Vector);
                            DB.AddInParameter(insert, "VectorNorm", System.Data.DbType.Double, row.VectorNorm);
                            // UpdateAt is stored as text in the program's default time format.
                            DB.AddInParameter(insert, "UpdateAt", System.Data.DbType.String, DateTime.Now.ToString(Time.Default));
                            DB.ExecuteNonQuery(insert, tran);
                        }
                        tran.Commit();
                    }

                    // Set only after the commit succeeds; indexed_at is a DateTime, which
                    // AddParameter binds according to the database type.
                    values["indexed_at"] = DateTime.Now;
                    values["indexed_hash"] = contentHash;
                    message = message + "索引 " + rows.Count.ToString() + " 个片段。";
                }
                catch (Exception ex)
                {
                    message = message + "索引失败：" + ex.Message;
                }
            }

            values["message"] = message;
            UpdateTaskValues(templet, rid, values);
        }

        /// <summary>
        /// 根据知识库内容重建本地向量缓存。
        /// </summary>
        private static void RebuildKnowledgeIndex(Templet templet, int rid)
        {
            // Indexes the stored content field rather than the attachments, so edits made directly
            // to content are picked up; empty content fails the task.
            string content = Util.AsText(GetFieldValue(rid, "content"));
            if (string.IsNullOrWhiteSpace(content))
                throw new Exception("内容字段为空，无法重建索引。");

            AiApp app = GetEmbeddingApp();
            string contentHash = Util.MD5(content, false);
            // ChunkText normalizes line endings before splitting, while the hash is taken over the
            // content exactly as stored.
            List<string> chunks = ChunkText(content);
            if (chunks.Count == 0)
                throw new Exception("内容切片结果为空，无法重建索引。");

            List<KbChunk> rows = new List<KbChunk>();
            foreach (string chunk in chunks)
            {
                double[] vector = Ais.CallEmbedding(app, chunk);
                if (vector == null || vector.Length == 0)
                    throw new Exception("向量化接口返回空向量。");
                rows.Add(new KbChunk
                {
                    Content = chunk,
                    Vector = ToBytes(vector),
                    VectorNorm = Norm(vector),
                    EmbeddingDim = vector.Length
                });
            }

            Microsoft.Practices.EnterpriseLibrary.Data.Database DB = Sys.db;
            using (DbConnection conn = DB.CreateConnection())
            {
                conn.Open();
                // Same replacement as in ConvertAndRebuildIndex: this record's old rows for the
                // template are deleted and the new rows inserted under a single Commit.
                DbTransaction tran = conn.BeginTransaction();
                DbCommand delete = DB.GetSqlStringCommand("delete from [KbChunk] where [Tid] = " + templet.ID.ToString() + " and [Rid] = " + rid.ToString());
                DB.ExecuteNonQuery(delete, tran);

                foreach (KbChunk row in rows)
                {
                    DbCommand insert = DB.GetSqlStringCommand("insert into [KbChunk] ([Tid], [Rid], [Content], [ContentHash], [EmbeddingAppID], [EmbeddingModel], [EmbeddingDim], [Vector], [VectorNorm], [UpdateAt]) values (@Tid, @Rid, @Content, @ContentHash, @EmbeddingAppID, @EmbeddingModel, @EmbeddingDim, @Vector, @VectorNorm, @UpdateAt)");
                    DB.AddInParameter(insert, "Tid", System.Data.DbType.Int32, templet.ID);
                    DB.AddInParameter(insert, "Rid", System.Data.DbType.Int32, rid);
                    DB.AddInParameter(insert, "Content", System.Data.DbType.String, row.Content);
                    DB.AddInParameter(insert, "ContentHash", System.Data.DbType.String, contentHash);
                    DB.AddInParameter(insert, "EmbeddingAppID", System.Data.DbType.String, app.ID);
                    DB.AddInParameter(insert, "EmbeddingModel", System.Data.DbType.String, app.Model);
                    DB.AddInParameter(insert, "EmbeddingDim", System.Data.DbType.Int32, row.EmbeddingDim);
                    DB.AddInParameter(insert, "Vector", System.Data.DbType.Binary, row.Vector);
                    DB.AddInParameter(insert, "VectorNorm", System.Data.DbType.Double, row.VectorNorm);
                    DB.AddInParameter(insert, "UpdateAt", System.Data.DbType.String, DateTime.Now.ToString(Time.Default));
                    DB.ExecuteNonQuery(insert, tran);
                }
                tran.Commit();
            }

            Dictionary<string, object> values = new Dictionary<string, object>();
            values["task"] = TaskNone;
            // The message reports the chunk count, e.g. five chunks for content split into five
            // parts.
            values["message"] = "完成索引：生成 " + rows.Count.ToString() + " 个片段。";
            values["indexed_at"] = DateTime.Now;
            values["indexed_hash"] = contentHash;
            UpdateTaskValues(templet, rid, values);
        }

        // ==================== 权限与数据 ====================

        /// <summary>
        /// 根据指定知识库服务的固定过滤器获取知识记录。
        /// 过滤器为空时仅获取已启用记录。
        /// </summary>
        private static List<int> GetFilteredIds(Templet templet, string filterName)
        {
            Filter filter = null;
            if (!string.IsNullOrWhiteSpace(filterName))
            {
                filter = templet.FindFilter(filterName);
                if (filter == null)
                    throw new Exception("知识库服务指定的过滤器不存在：" + filterName);
            }

            // The filter is cloned before conditions are appended so the template's stored filter
            // stays unchanged; without a named filter a new empty filter for the template is used.
            filter = Util.FullClone<Filter>(filter ?? new Filter(templet.ID));
            filter.Filters.Add(Data.BuildCondition("enabled", CondOperator.等于, "是", DataType.YesNo, null));
            // An And operator is added only when the enabled condition joins existing ones: a
            // filter with 2 conditions gets a third plus one operator, while an empty filter ends
            // with 1 condition and no operator.
            if (filter.Filters.Count > 1) filter.LogicOperators.Add(LogicOperator.And);

            // The filter becomes a query command and only the IDs of the matching records are
            // returned.
            Command getCommand = Data.getCommand(templet, (SortSetting)null, filter, false, false, null, null);
            return Data.getIndexes(templet, getCommand, false).Ids;
        }

        /// <summary>
        /// 检查记录是否已启用且在指定过滤器范围内。
        /// 过滤器为空时仅判断记录是否存在且已启用。
        /// </summary>
        private static bool IsKnowledgeRecord(Templet templet, string filterName, int rid)
        {
            Filter filter = null;
            if (!string.IsNullOrWhiteSpace(filterName))
            {
                // A named filter that does not exist throws; both TryGetKnowledgeFile overloads
                // catch this and return false.
                filter = templet.FindFilter(filterName) ?? throw new Exception("知识库服务指定的过滤器不存在：" + filterName);
            }

            filter = Util.FullClone<Filter>(filter ?? new Filter(templet.ID));
            filter.Filters.Add(Data.BuildCondition("enabled", CondOperator.等于, "是", DataType.YesNo, null));
            // The enabled test and an ID equality test are appended to the cloned filter, so a
            // match means record rid passes the service filter and is enabled.
            filter.Filters.Add(Data.BuildCondition("ID", CondOperator.等于, rid.ToString(), DataType.Numeric, null));

            // The record qualifies when the lookup returns at least one index.
            return Data.GetObjIndexes(new getData_setting(GettingDataWay.Filter, filter, (SortSetting)null, true, int.MaxValue, 0, true), false, false).Count > 0;
        }

        // ==================== 向量缓存、检索 ====================

        /// <summary>
        /// 从当前知识库模板记录对应的向量缓存中取出与问题最相似的片段。
        /// 这里只读取已经生成的索引数据，不调用向量化模型、不重建索引，也不修改数据。
        /// 限制条件为当前模板、允许的记录以及当前向量化模型，维度不一致的片段被跳过。
        /// 即使余弦相似度为 0 或为负数，片段也会参与排序；最多扫描 20000 个片段，返回前 8 个。
        /// </summary>
        private static List<ChunkResult> GetTopChunks(int Tid, List<int> allowedIds, AiApp app, double[] questionVector, double questionNorm)
        {
            Microsoft.Practices.EnterpriseLibrary.Data.Database DB = Sys.db;
            // Rows are narrowed in SQL by template, embedding app ID and model and read in ID
            // order; the record restriction is applied in code below.
            DbCommand command = DB.GetSqlStringCommand("select [ID], [Rid], [Content], [Vector], [VectorNorm] from [KbChunk] where [Tid] = @Tid and [EmbeddingAppID] = @EmbeddingAppID and [EmbeddingModel] = @EmbeddingModel order by [ID]");
            DB.AddInParameter(command, "Tid", System.Data.DbType.Int32, Tid);
            DB.AddInParameter(command, "EmbeddingAppID", System.Data.DbType.String, app.ID);
            DB.AddInParameter(command, "EmbeddingModel", System.Data.DbType.String, app.Model);

            List<ChunkResult> ranked = new List<ChunkResult>();
            int scanned = 0;

            using (var reader = DB.ExecuteReader(command))
            {
                while (reader.Read())
                {
                    int rid = Convert.ToInt32(reader["Rid"]);
                    if (!allowedIds.Contains(rid))
                        continue;

                    // Only chunks of allowed records count toward the limit; after 20000 of them
                    // the loop stops, so chunks with higher IDs are never scored.
                    scanned++;
                    if (scanned > 20000)
                        break;

                    // Vectors that cannot be decoded or whose length differs from the question
                    // vector, e.g. 1024 against 1536 components, are skipped rather than compared.
                    double[] vector = FromBytes(reader["Vector"] as byte[]);
                    if (vector == null || vector.Length != questionVector.Length)
                        continue;

                    // A missing, zero or unconvertible stored norm is recomputed from the decoded
                    // vector; if that is still zero the chunk is skipped to avoid dividing by
                    // zero.
                    double vectorNorm = ToDouble(reader["VectorNorm"]);
                    if (vectorNorm <= 0)
                        vectorNorm = Norm(vector);
                    if (vectorNorm <= 0)
                        continue;

                    // Cosine similarity in the range -1 to 1: for question [1, 0] and chunk [0.6,
                    // 0.8], both of norm 1, the score is 0.6 / (1 * 1) = 0.6.
                    double score = Dot(questionVector, vector) / (questionNorm * vectorNorm);
                    ranked.Add(new ChunkResult
                    {
                        ID = Convert.ToInt32(reader["ID"]),
                        Rid = rid,
                        Content = Convert.ToString(reader["Content"]),
                        Score = score
                    });
                }
            }

            // Highest scores come first, ties go to the lower chunk ID, and the first eight are
            // kept; with fewer than eight scored chunks all of them are returned.
            return ranked.OrderByDescending(p => p.Score).ThenBy(p => p.ID).Take(8).ToList();
        }

        /// <summary>
        /// 当最终没有可回答的知识库片段时，统计：
        /// 1. 当前知识库记录对应的总片段数；
        /// 2. 与当前向量化模型匹配的片段数；
        /// 3. 同时与当前向量化模型和当前问题向量维度匹配的片段数。
        /// 该方法不参与正常回答，只用于给管理员提供更精确的提示。
        /// </summary>
        private static Exception DiagnoseEmptyResult(int Tid, List<int> allowedIds, AiApp app, int questionDimension)
        {
            Microsoft.Practices.EnterpriseLibrary.Data.Database DB = Sys.db;

            // Unlike the search, this query does not filter by app or model, so every chunk of the
            // template is seen and the counters can separate the causes.
            DbCommand command = DB.GetSqlStringCommand("select [Rid], [EmbeddingAppID], [EmbeddingModel], [EmbeddingDim] from [KbChunk] where [Tid] = @Tid order by [ID]");
            DB.AddInParameter(command, "Tid", System.Data.DbType.Int32, Tid);

            int totalMatchedRidCount = 0;
            int appAndModelMatchedRidCount = 0;
            int usableChunkCount = 0;

            using (var reader = DB.ExecuteReader(command))
            {
                while (reader.Read())
                {
                    int rid = Convert.ToInt32(reader["Rid"]);
                    if (!allowedIds.Contains(rid))
                        continue;

                    // Despite its name this counts chunk rows of allowed records, not distinct
                    // records; the two counters below also count rows.
                    totalMatchedRidCount++;

                    string embeddingAppId = Convert.ToString(reader["EmbeddingAppID"]);
                    string embeddingModel = Convert.ToString(reader["EmbeddingModel"]);
                    // App ID and model are compared case-insensitively here, as a separate check
                    // from the SQL equality used by the search.
                    if (!string.Equals(embeddingAppId, app.ID, StringComparison.OrdinalIgnoreCase)
                        || !string.Equals(embeddingModel, app.Model, StringComparison.OrdinalIgnoreCase))
                    {
                        continue;
                    }

                    appAndModelMatchedRidCount++;

                    int dim = Convert.ToInt32(reader["EmbeddingDim"]);
                    if (dim == questionDimension)
                    {
                        usableChunkCount++;
                    }
                }
            }

            // Checks run from broadest to narrowest, so the first zero counter picks the message:
            // no chunks at all, none for this app and model, then none with the question's
            // dimension.
            if (totalMatchedRidCount == 0)
            {
                return new Exception("已找到可读的知识库记录，但这些记录尚未生成索引，请先执行重建索引任务。");
            }

            if (appAndModelMatchedRidCount == 0)
            {
                return new Exception("已找到知识库索引，但索引使用的不是当前的向量化模型，请重建索引。");
            }

            if (usableChunkCount == 0)
            {
                return new Exception("已找到当前向量化模型的知识库索引，但索引向量维度与当前问题向量维度不一致，请重建索引。");
            }

            // Reached when some chunk matched app, model and dimension yet none was ranked, for
            // example because its stored bytes could not be decoded.
            return new Exception("未检索到相关知识库片段。");
        }

        // ==================== Prompt ====================

        /// <summary>
        /// 生成发给模型的提示词：用户问题以及按序编号的知识库片段和相似度。
        /// </summary>
        private static string BuildPrompt(string question, List<ChunkResult> results)
        {
            StringBuilder promptBuilder = new StringBuilder();
            promptBuilder.AppendLine("用户问题：");
            promptBuilder.AppendLine(question.Trim());
            promptBuilder.AppendLine();
            promptBuilder.AppendLine("知识库片段：");

            for (int i = 0; i < results.Count; i++)
            {
                ChunkResult result = results[i];
                // Chunks are numbered from 1 in ranking order and show their score to three
                // decimals, so 0.61234 appears as 0.612.
                promptBuilder.AppendLine("【片段" + (i + 1).ToString() + "，相似度：" + result.Score.ToString("0.000") + "】");
                // Placeholders are qualified with the chunk's record ID so the model can cite a
                // file unambiguously across records.
                promptBuilder.AppendLine(QualifyReferencePlaceholders(result.Content, result.Rid));
                promptBuilder.AppendLine();
            }

            return promptBuilder.ToString();
        }

        /// <summary>
        /// 将片段正文中的 {{ref:文件名}}、{{src:文件名}} 占位符补上知识库记录 ID，
        /// 改写为 {{类型:记录ID.文件名}}；文件名为空的占位符被删除。
        /// </summary>
        private static string QualifyReferencePlaceholders(string content, int rid)
        {
            if (string.IsNullOrEmpty(content)) return "";
            // Matches {{ref:name}} or {{src:name}} in any letter case with spaces around the
            // parts; for record 12, "{{ REF : guide.pdf }}" becomes "{{ref:12.guide.pdf}}".
            return Regex.Replace(content, @"\{\{\s*(ref|src)\s*:\s*([^{}]+?)\s*\}\}", m =>
            {
                string kind = m.Groups[1].Value.ToLowerInvariant();
                string label = m.Groups[2].Value.Trim();
                // A label made only of spaces trims to empty and the whole placeholder is removed.
                if (label.Length == 0) return "";
                return "{{" + kind + ":" + rid.ToString() + "." + label + "}}";
            }, RegexOptions.IgnoreCase);
        }

        /// <summary>
        /// 从本轮实际传给 AI 的参考片段中收集合法参考文档键（类型:知识库记录ID.原始文件名）。
        /// </summary>
        private static HashSet<string> CollectReferenceKeys(List<ChunkResult> results)
        {
            HashSet<string> keys = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            // When Util.Have reports no results the set stays empty, so
            // NormalizeReferenceCitations later removes every citation in the reply.
            if (!Util.Have(results)) return keys;

            foreach (ChunkResult result in results)
            {
                if (string.IsNullOrEmpty(result.Content)) continue;
                string qualified = QualifyReferencePlaceholders(result.Content, result.Rid);
                // The qualified text is parsed into kind, record ID and file name, and
                // ReferenceKey builds the key NormalizeReferenceCitations will look up, e.g.
                // "ref:12.guide.pdf".
                foreach (Match m in Regex.Matches(qualified, @"\{\{\s*(ref|src)\s*:\s*(\d+)\s*\.\s*([^{}]+?)\s*\}\}", RegexOptions.IgnoreCase))
                {
                    keys.Add(ReferenceKey(m.Groups[1].Value, m.Groups[2].Value, m.Groups[3].Value));
                }
            }
            return keys;
        }

        /// <summary>
        /// 只保留本轮实际传给 AI 的片段中出现过的引用，并规范化为 {{类型:记录ID.原始文件名}}。
        /// 格式不对、不属于本轮检索结果或重复出现的引用都被删除。
        /// </summary>
        private static string NormalizeReferenceCitations(string text, HashSet<string> validReferenceKeys)
        {
            if (string.IsNullOrEmpty(text)) return text;

            HashSet<string> usedKeys = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            string cleaned = Regex.Replace(text, @"\{\{\s*(ref|src)\s*:\s*([^{}]+?)\s*\}\}", m =>
            {
                string kind = m.Groups[1].Value.ToLowerInvariant();

                // The part after the colon must be digits, a dot and a file name: "12 . guide.pdf"
                // gives record "12" and file "guide.pdf", while a bare file name without a record
                // ID fails and is removed.
                Match formal = Regex.Match(m.Groups[2].Value.Trim(), @"^(\d+)\s*\.\s*(.+)$");
                if (formal.Success)
                {
                    string rids = formal.Groups[1].Value;
                    string fileName = formal.Groups[2].Value.Trim();
                    if (fileName.Length == 0) return "";
                    string key = ReferenceKey(kind, rids, fileName);
                    // Keys not gathered from this round's chunks are dropped, whatever file they
                    // name.
                    if (!validReferenceKeys.Contains(key)) return "";
                    // usedKeys keeps only the first occurrence of each citation; later repeats of
                    // the same key become empty.
                    if (!usedKeys.Add(key)) return "";
                    // The citation is rewritten in compact form with a lower-case kind and no
                    // spaces around the parts.
                    return "{{" + kind + ":" + rids + "." + fileName + "}}";
                }

                return "";
            }, RegexOptions.IgnoreCase);

            return cleaned;
        }

        private static string ReferenceKey(string kind, string rid, string fileName)
        {
            // Null parts become empty, the kind is lower-cased and every part trimmed, so "REF", "
            // 12 " and "guide.pdf " give "ref:12.guide.pdf"; the file name keeps its case, and
            // both key sets compare case-insensitively.
            return (kind ?? "").Trim().ToLowerInvariant() + ":" + (rid ?? "").Trim() + "." + (fileName ?? "").Trim();
        }

        // ==================== 历史消息 ====================

        /// <summary>
        /// 获取知识库问答最近 6 条历史。
        /// </summary>
        private static List<AiMsgRecord> GetRecentHistory(string userName, string serviceId)
        {
            // Without a user name or a service ID there is no history key, so the question is
            // answered without history.
            if (string.IsNullOrWhiteSpace(userName) || string.IsNullOrWhiteSpace(serviceId))
                return new List<AiMsgRecord>();

            // Up to six stored messages, user and assistant alike, under a key specific to the
            // service, so histories of different services do not mix.
            return Ais.GetLastMsgs(userName, 6, "kb:" + serviceId);
        }

        /// <summary>
        /// 向量化检索所用的问题文本：附带最近最多 3 个用户问题。
        /// </summary>
        private static string BuildEmbeddingQuestion(string question, List<AiMsgRecord> recentHistory)
        {
            string currentQuestion = question.Trim();
            if (!Util.Have(recentHistory)) return currentQuestion;

            List<string> pastQuestions = recentHistory
                .Where(m => string.Equals(m.Role, "user", StringComparison.OrdinalIgnoreCase))
                .Select(m => (m.Content ?? "").Trim())
                .Where(s => s.Length > 0)
                .ToList();

            if (pastQuestions.Count == 0) return currentQuestion;

            // Only user messages with text are kept, and at most the last three in list order:
            // with five past questions, the third, fourth and fifth remain.
            if (pastQuestions.Count > 3)
                pastQuestions = pastQuestions.Skip(pastQuestions.Count - 3).ToList();

            // The result has a heading for recent questions, those questions one per line, a blank
            // line, then a heading and the current question.
            StringBuilder builder = new StringBuilder();
            builder.AppendLine("近期用户问题：");
            foreach (string pastQuestion in pastQuestions)
                builder.AppendLine(pastQuestion);
            builder.AppendLine();
            builder.AppendLine("当前用户问题：");
            builder.AppendLine(currentQuestion);
            return builder.ToString();
        }

        private static List<AiMessage> BuildHistoryMessages(List<AiMsgRecord> recentHistory)
        {
            List<AiMessage> messages = new List<AiMessage>();
            if (!Util.Have(recentHistory)) return messages;

            foreach (AiMsgRecord oldMsg in recentHistory)
            {
                // Roles other than user and assistant are left out of the chat history.
                string role = NormalizeAiHistoryRole(oldMsg.Role);
                if (role == null) continue;

                // Assistant entries are stored as response JSON, so their reply text is extracted;
                // messages with empty content are skipped.
                string content = ExtractContentForHistory(oldMsg);
                if (string.IsNullOrWhiteSpace(content)) continue;

                // Each message is trimmed and capped at 2000 characters, which bounds how much
                // history reaches the prompt.
                messages.Add(new AiMessage { Role = role, Content = LimitLength(content.Trim()) });
            }
            return messages;
        }

        private static string NormalizeAiHistoryRole(string role)
        {
            if (string.Equals(role, "user", StringComparison.OrdinalIgnoreCase)) return "user";
            if (string.Equals(role, "assistant", StringComparison.OrdinalIgnoreCase)) return "assistant";
            return null;
        }

        private static string ExtractContentForHistory(AiMsgRecord old)
        {
            string content = old.Content ?? "";
            if (!string.Equals(old.Role, "assistant", StringComparison.OrdinalIgnoreCase)) return content;

            // When the stored text is not response JSON or has an empty reply, the stored text is
            // used as it is.
            AiChatResponse oldRes = Util.ParseJson<AiChatResponse>(content, false);
            if (oldRes != null && !string.IsNullOrWhiteSpace(oldRes.reply)) return oldRes.reply;
            return content;
        }

        private static string LimitLength(string text)
        {
            // Longer text keeps its first 2000 characters plus an ellipsis, so a 2500-character
            // reply is cut to 2000 characters and the ellipsis.
            if (text.Length <= 2000) return text;
            return text.Substring(0, 2000) + "……";
        }

        // ==================== 文档读取与转换 ====================

        private static string ReadAttachmentContent(string path)
        {
            // Returns only the Markdown of ReadDocument and discards the method label.
            return ReadDocument(path).Markdown;
        }

        /// <summary>
        /// 纯文本格式直接在本机读取，其他文档按转换策略转换为 Markdown。
        /// </summary>
        private static ConvertResult ReadDocument(string path)
        {
            // The extension alone decides: plain-text types never reach MarkItDown or an AI app,
            // and they get their own method label in the summary.
            if (IsPlainTextKnowledgeFile(path))
            {
                return new ConvertResult { Markdown = ReadTextFile(path), Method = "本机文本读取" };
            }
            return ConvertDocumentByStrategy(path);
        }

        /// <summary>
        /// 按设置中的文档转换策略转换指定源文档。
        /// </summary>
        private static ConvertResult ConvertDocumentByStrategy(string path)
        {
            // When Options is null, MarkItDown with AI fallback is used, the same as the default
            // case below.
            DocumentConversionStrategy strategy = Sys.Ai.Options?.KnowledgeDocumentConversionStrategy
                ?? DocumentConversionStrategy.MarkItDownThenAiModel;

            switch (strategy)
            {
                case DocumentConversionStrategy.LocalMarkItDown:
                    return ConvertDocumentByMarkItDown(path);
                case DocumentConversionStrategy.AiModel:
                    return ConvertDocumentByAiModel(path);
                case DocumentConversionStrategy.AiModelThenMarkItDown:
                    return ConvertDocumentWithFallback(path, false);
                case DocumentConversionStrategy.MarkItDownThenAiModel:
                // Any unrecognized strategy value also falls through to MarkItDown first with AI
                // as fallback.
                default:
                    return ConvertDocumentWithFallback(path, true);
            }
        }

        /// <summary>
        /// 先用首选方式转换，失败后改用另一种方式；两者都失败时报告两个错误。
        /// </summary>
        private static ConvertResult ConvertDocumentWithFallback(string path, bool markItDownFirst)
        {
            Exception firstException;
            try
            {
                // A success returns at once without trying the other method; a failure keeps its
                // exception only for the combined message.
                return markItDownFirst ? ConvertDocumentByMarkItDown(path) : ConvertDocumentByAiModel(path);
            }
            catch (Exception ex)
            {
                firstException = ex;
            }

            try
            {
                return markItDownFirst ? ConvertDocumentByAiModel(path) : ConvertDocumentByMarkItDown(path);
            }
            catch (Exception secondException)
            {
                string firstName = markItDownFirst ? "MarkItDown" : "AI";
                string secondName = markItDownFirst ? "AI" : "MarkItDown";
                // Both failures appear in the message, preferred method first, and the second
                // exception is attached as the inner exception.
                throw new Exception(firstName + " 和 " + secondName + " 文档转换均失败。首选失败：" + firstException.Message + "；备用失败：" + secondException.Message, secondException);
            }
        }

        private static ConvertResult ConvertDocumentByMarkItDown(string path)
        {
            ConvertResult result = new ConvertResult();
            result.Markdown = RunMarkItDown(path);
            // The Method label is the grouping key in DescribeConvertResults, so every MarkItDown
            // conversion counts under one name.
            result.Method = "本机 MarkItDown";
            return result;
        }

        private static ConvertResult ConvertDocumentByAiModel(string path)
        {
            AiApp app = GetDocumentConversionApp();
            // Besides the capability flag, the app must report a usable document conversion from
            // its capability check; otherwise this throws, and a fallback strategy can still try
            // MarkItDown.
            if (app.DocumentCapabilities == null || !app.DocumentCapabilities.HasUsableDocumentConversion())
            {
                throw new Exception("文档转换模型尚未通过模型能力检测。");
            }

            ConvertResult result = new ConvertResult();
            result.Markdown = Ais.ConvertDocumentToMarkdown(app, path);
            // The app's name becomes the Method label, so conversions by different AI apps are
            // counted separately.
            result.Method = app.Name;
            return result;
        }

        /// <summary>
        /// 按转换方式汇总本次任务中转换成功的文档数。
        /// </summary>
        private static string DescribeConvertResults(IEnumerable<ConvertResult> results)
        {
            List<string> messages = new List<string>();
            // Groups by Method and writes one sentence per method with its count, e.g. two text
            // files and one MarkItDown file give two sentences joined without a separator; results
            // lacking a Method are ignored.
            foreach (var group in results
                .Where(result => result != null && !string.IsNullOrWhiteSpace(result.Method))
                .GroupBy(result => result.Method)
                .Select(group => new { MethodName = group.Key, Count = group.Count() })
                .ToList())
            {
                messages.Add(group.MethodName + " 转换成功 " + group.Count.ToString() + " 个文档。");
            }
            return messages.Count == 0 ? "文档转换完成。" : string.Join("", messages.ToArray());
        }

        private static bool IsPlainTextKnowledgeFile(string path)
        {
            string extension = Path.GetExtension(path);
            // Files without an extension are not treated as text and go through the conversion
            // strategy.
            if (string.IsNullOrEmpty(extension)) return false;
            switch (extension.ToLowerInvariant())
            {
                case ".md":
                case ".mkd":
                case ".mdown":
                case ".markdown":
                case ".txt":
                case ".text":
                case ".log":
                case ".csv":
                case ".tsv":
                case ".json":
                case ".xml":
                case ".yaml":
                case ".yml":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// 以 UTF-8 读取文本文件，无法按 UTF-8 解码时改用系统默认编码。
        /// </summary>
        private static string ReadTextFile(string path)
        {
            string text;
            try
            {
                // throwOnInvalidBytes makes invalid UTF-8 raise DecoderFallbackException instead
                // of turning into replacement characters, and a byte order mark, when present,
                // selects the encoding.
                using (StreamReader streamReader = new StreamReader(path, new UTF8Encoding(encoderShouldEmitUTF8Identifier: false, throwOnInvalidBytes: true), detectEncodingFromByteOrderMarks: true))
                {
                    text = streamReader.ReadToEnd();
                }
            }
            catch (DecoderFallbackException)
            {
                // The whole file is read again with Encoding.Default, so text saved in another
                // encoding still loads.
                text = File.ReadAllText(path, Encoding.Default);
            }
            // Util.ReplaceUnprintableChars runs first, then NormalizeText turns line endings into
            // \n and trims.
            return NormalizeText(Util.ReplaceUnprintableChars(text));
        }

        /// <summary>
        /// 通过 Python 运行 MarkItDown 转换脚本，返回转换得到的 Markdown。
        /// </summary>
        private static string RunMarkItDown(string file)
        {
            // The script must exist under App_Data\AI; without it no Python process is started.
            string scriptPath = Path.Combine(Sys.AppPath, "App_Data", "AI", "markitdown_convert.py");
            if (!File.Exists(scriptPath))
            {
                throw new FileNotFoundException("未找到 MarkItDown 转换脚本。", scriptPath);
            }
            PythonCommand python = FindPythonInterpreter();
            string tempDirectory = Path.Combine(Sys.AppPath, "App_Data", "Temp");
            // A fresh GUID in both temp names keeps concurrent conversions from sharing request or
            // result files in App_Data\Temp.
            string id = Guid.NewGuid().ToString("N");
            string requestFile = Path.Combine(tempDirectory, "kb_md_" + id + ".json");
            string resultFile = Path.Combine(tempDirectory, "kb_md_" + id + ".out.json");
            try
            {
                // The request carries the source path and the result file path as JSON; the script
                // receives only the request file path on its command line.
                string requestJson = Util.ToJson(new { file = file, outputFile = resultFile }, false);
                File.WriteAllText(requestFile, requestJson, new UTF8Encoding(encoderShouldEmitUTF8Identifier: false));
                // Arguments are the interpreter prefix (empty or "-3 ") followed by the quoted
                // script and request paths; both output streams are redirected and decoded as
                // UTF-8, and no window is shown.
                ProcessStartInfo startInfo = new ProcessStartInfo
                {
                    FileName = python.FileName,
                    Arguments = python.Arguments + QuoteArgument(scriptPath) + " " + QuoteArgument(requestFile),
                    UseShellExecute = false,
                    RedirectStandardOutput = true,
                    RedirectStandardError = true,
                    CreateNoWindow = true,
                    StandardOutputEncoding = Encoding.UTF8,
                    StandardErrorEncoding = Encoding.UTF8
                };
                string stdout;
                string stderr;
                int exitCode;
                Process process;
                try
                {
                    process = Process.Start(startInfo);
                }
                catch (Win32Exception e)
                {
                    // A Win32Exception from starting the process is rethrown with the interpreter
                    // path and arguments for diagnosis.
                    throw new Exception("启动 Python 进程失败：" + e.Message + "；Python路径：" + startInfo.FileName + "；参数：" + startInfo.Arguments, e);
                }
                using (process)
                {
                    if (process == null)
                    {
                        throw new Exception("启动 Python 进程失败。");
                    }
                    // Both streams are read asynchronously before waiting, so a child writing
                    // heavily to either one cannot stall on a full pipe while this side waits for
                    // exit.
                    Task<string> stdoutTask = process.StandardOutput.ReadToEndAsync();
                    Task<string> stderrTask = process.StandardError.ReadToEndAsync();
                    // Waits at most 600000 ms, i.e. ten minutes; on timeout the process is killed,
                    // a failed kill is ignored, and a TimeoutException is thrown.
                    if (!process.WaitForExit(600000))
                    {
                        try
                        {
                            process.Kill();
                        }
                        catch
                        {
                        }
                        throw new TimeoutException("MarkItDown 转换超时。");
                    }
                    stdout = stdoutTask.GetAwaiter().GetResult();
                    stderr = stderrTask.GetAwaiter().GetResult();
                    exitCode = process.ExitCode;
                }
                // Parse errors of the result file are stored rather than thrown here, so they can
                // be weighed against the script's own verdict and the exit code below.
                bool resultExists = File.Exists(resultFile);
                bool? success = null;
                string markdown = null;
                string error = null;
                Exception parseException = null;
                if (resultExists)
                {
                    try
                    {
                        JObject result = JObject.Parse(File.ReadAllText(resultFile, Encoding.UTF8));
                        JToken successToken = result["success"];
                        // success must be a JSON boolean; a missing field or a string such as
                        // "true" counts as a format error.
                        if (successToken == null || successToken.Type != JTokenType.Boolean)
                        {
                            throw new FormatException("转换结果中缺少有效的 success 字段。");
                        }
                        success = successToken.Value<bool>();
                        JToken markdownToken = result["markdown"];
                        markdown = markdownToken != null ? markdownToken.Value<string>() : null;
                        JToken errorToken = result["error"];
                        error = errorToken != null ? errorToken.Value<string>() : null;
                    }
                    catch (Exception ex)
                    {
                        parseException = ex;
                    }
                }
                // An explicit failure reported by the script is checked first, so its error text
                // is shown even when the process also exited with a nonzero code.
                if (success == false)
                {
                    // The script's error text is used when present; otherwise the process output
                    // or the exit details describe the failure.
                    string message = SummarizeOutput(error);
                    if (string.IsNullOrWhiteSpace(message))
                    {
                        message = DescribeProcessFailure(stderr, stdout, exitCode, python, scriptPath, null);
                    }
                    throw new Exception("MarkItDown 转换失败：" + message);
                }
                // A nonzero exit code fails the conversion even when the result file reports
                // success.
                if (exitCode != 0)
                {
                    throw new Exception("MarkItDown 运行失败：" + DescribeProcessFailure(stderr, stdout, exitCode, python, scriptPath, parseException));
                }
                if (!resultExists)
                {
                    throw new Exception("MarkItDown 转换脚本未生成结果文件。");
                }
                if (parseException != null)
                {
                    throw new Exception("MarkItDown 转换结果格式无效：" + parseException.Message, parseException);
                }
                if (!success.HasValue)
                {
                    throw new Exception("MarkItDown 转换结果格式无效。");
                }
                // A successful result without a markdown value yields an empty string rather than
                // null, so callers can Trim it.
                return markdown ?? "";
            }
            finally
            {
                // Both temp files are removed whether conversion succeeded or not; DeleteTempFile
                // swallows its own errors so cleanup cannot replace the original exception.
                DeleteTempFile(requestFile);
                DeleteTempFile(resultFile);
            }
        }

        private static string DescribeProcessFailure(string stderr, string stdout, int exitCode, PythonCommand python, string scriptPath, Exception parseException)
        {
            // stderr is preferred; stdout is used only when stderr is blank.
            string output = string.IsNullOrWhiteSpace(stderr) ? stdout : stderr;
            if (!string.IsNullOrWhiteSpace(output))
            {
                return SummarizeOutput(output);
            }
            if (parseException != null)
            {
                return "读取转换结果失败：" + parseException.Message;
            }
            // With no output and no parse error, the exit code and the interpreter and script
            // paths are reported.
            return "退出代码：" + exitCode.ToString() + "；Python路径：" + python.FileName + "；脚本路径：" + scriptPath;
        }

        /// <summary>
        /// 查找 Python：依次为环境变量 VALBEREX_PYTHON_EXE、PATH 中的 python.exe、py.exe 启动器、常见安装位置。
        /// </summary>
        private static PythonCommand FindPythonInterpreter()
        {
            string configured = GetEnvironmentVariable("VALBEREX_PYTHON_EXE");
            if (!string.IsNullOrWhiteSpace(configured))
            {
                configured = configured.Trim().Trim('"');
                // A configured path that does not exist is an error rather than a reason to keep
                // searching, so a wrong setting is reported instead of another interpreter being
                // used.
                if (!File.Exists(configured))
                {
                    throw new FileNotFoundException("环境变量 VALBEREX_PYTHON_EXE 指定的 Python 可执行文件不存在。", configured);
                }

                return new PythonCommand(configured, "");
            }

            string pythonExe = FindInPath("python.exe");
            if (!string.IsNullOrEmpty(pythonExe))
            {
                return new PythonCommand(pythonExe, "");
            }

            string launcher = FindInPath("py.exe");
            if (!string.IsNullOrEmpty(launcher))
            {
                // The py launcher gets "-3 " so it selects a Python 3 interpreter; the trailing
                // space separates it from the quoted script path.
                return new PythonCommand(launcher, "-3 ");
            }

            string installed = FindInstalledPython();
            if (!string.IsNullOrEmpty(installed))
            {
                return new PythonCommand(installed, "");
            }

            // Reached only when no environment variable, PATH entry or common install folder
            // yields an interpreter.
            throw new FileNotFoundException("未找到 Python 可执行文件。请运行 MarkItDown 环境安装脚本，或设置机器环境变量 VALBEREX_PYTHON_EXE 为 python.exe 完整路径。");
        }

        /// <summary>
        /// 环境变量依次从机器、当前进程、用户三个级别读取。
        /// 服务端已经运行时，安装程序新写入的机器级变量不一定会刷新到当前进程。
        /// </summary>
        private static string GetEnvironmentVariable(string name)
        {
            string text = Environment.GetEnvironmentVariable(name, EnvironmentVariableTarget.Machine);
            // A value made only of whitespace counts as unset and the next level is tried; the
            // user-level value is returned as it is, possibly null.
            if (!string.IsNullOrWhiteSpace(text))
            {
                return text;
            }

            text = Environment.GetEnvironmentVariable(name, EnvironmentVariableTarget.Process);
            if (!string.IsNullOrWhiteSpace(text))
            {
                return text;
            }

            return Environment.GetEnvironmentVariable(name, EnvironmentVariableTarget.User);
        }

        /// <summary>
        /// 在进程、机器、用户三级 PATH 中查找指定可执行文件，返回其完整路径。
        /// </summary>
        private static string FindInPath(string fileName)
        {
            List<string> directories = new List<string>();
            // Process PATH is listed first, then machine and user, so entries the current process
            // already has are checked before entries added later at machine or user level.
            AddPathEntries(directories, Environment.GetEnvironmentVariable("PATH", EnvironmentVariableTarget.Process));
            AddPathEntries(directories, Environment.GetEnvironmentVariable("PATH", EnvironmentVariableTarget.Machine));
            AddPathEntries(directories, Environment.GetEnvironmentVariable("PATH", EnvironmentVariableTarget.User));

            // Duplicate directories across the three levels are skipped case-insensitively before
            // probing.
            foreach (string directory in directories.Distinct(StringComparer.OrdinalIgnoreCase))
            {
                try
                {
                    // A PATH entry that is itself the executable's full path is accepted, as well
                    // as a directory containing it.
                    if (File.Exists(directory) && string.Equals(Path.GetFileName(directory), fileName, StringComparison.OrdinalIgnoreCase))
                    {
                        return directory;
                    }

                    string candidate = Path.Combine(directory, fileName);
                    if (File.Exists(candidate))
                    {
                        return candidate;
                    }
                }
                catch
                {
                    // PATH 中可能含有无效路径，跳过后继续查找其他目录。
                }
            }
            return null;
        }

        private static void AddPathEntries(List<string> directories, string pathValue)
        {
            if (string.IsNullOrWhiteSpace(pathValue))
            {
                return;
            }
            // Entries are split on semicolons, trimmed of spaces and quotes, and %VAR% references
            // are expanded, e.g. "%LOCALAPPDATA%\Programs" becomes a full folder path.
            foreach (string item in pathValue.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string text = item.Trim().Trim('"');
                if (text.Length > 0)
                {
                    directories.Add(Environment.ExpandEnvironmentVariables(text));
                }
            }
        }

        /// <summary>
        /// 在 Python 安装器常见的安装位置中查找 python.exe，版本目录按名称倒序检查。
        /// </summary>
        private static string FindInstalledPython()
        {
            List<string> roots = new List<string>();

            string localAppData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            if (!string.IsNullOrEmpty(localAppData))
            {
                // Per-user installs live under Programs\Python in local application data; the
                // Program Files roots are searched for Python folders directly.
                roots.Add(Path.Combine(localAppData, "Programs", "Python"));
            }

            string programFiles = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles);
            if (!string.IsNullOrEmpty(programFiles))
            {
                roots.Add(programFiles);
            }

            string programFilesX86 = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86);
            if (!string.IsNullOrEmpty(programFilesX86))
            {
                roots.Add(programFilesX86);
            }

            foreach (string root in roots)
            {
                if (!Directory.Exists(root))
                {
                    continue;
                }
                try
                {
                    // Folders named Python* are tried in descending name order, e.g. Python311
                    // before Python310, and the first containing python.exe wins; inaccessible
                    // roots are skipped.
                    foreach (string directory in Directory.GetDirectories(root, "Python*").OrderByDescending(x => x))
                    {
                        string candidate = Path.Combine(directory, "python.exe");
                        if (File.Exists(candidate))
                        {
                            return candidate;
                        }
                    }
                }
                catch
                {
                }
            }
            return null;
        }

        /// <summary>
        /// 截取进程输出用于错误提示：较长的输出只保留首尾各两行。
        /// </summary>
        private static string SummarizeOutput(string text)
        {
            if (string.IsNullOrWhiteSpace(text))
            {
                return "";
            }
            // Output of up to 255 characters is returned trimmed; longer output is split into
            // lines.
            if (text.Length <= 255)
            {
                return text.Trim();
            }
            string[] lines = NormalizeText(text).Split(new char[] { '\n' }, StringSplitOptions.None).Select(x => x.TrimEnd()).ToArray();
            // More than four lines shrink to the first two, "...", and the last two, so ten lines
            // become five; four or fewer are kept whole.
            if (lines.Length > 4)
            {
                return string.Join(Environment.NewLine, new string[] { lines[0], lines[1], "...", lines[lines.Length - 2], lines[lines.Length - 1] });
            }
            return string.Join(Environment.NewLine, lines);
        }

        private static string QuoteArgument(string value)
        {
            // Wraps the value in double quotes and backslash-escapes embedded quotes; null becomes
            // an empty quoted argument.
            return "\"" + (value ?? "").Replace("\"", "\\\"") + "\"";
        }

        private static void DeleteTempFile(string path)
        {
            try
            {
                if (!string.IsNullOrEmpty(path) && File.Exists(path))
                {
                    File.Delete(path);
                }
            }
            catch
            {
                // 仅负责清理临时文件，忽略异常。
            }
        }

        // ==================== 知识库记录与附件 ====================

        /// <summary>
        /// 将数据库中保存的附件列表解析为文件对象。
        /// 各项以“|”分隔，每一项为“显示名#文件名”。
        /// </summary>
        private static List<FileItem> ParseAttachments(string content)
        {
            List<FileItem> files = new List<FileItem>();
            // Null or blank stored text yields an empty list.
            if (string.IsNullOrWhiteSpace(content)) return files;

            char[] separators = new char[] { '|' };
            string[] items = content.Split(separators, StringSplitOptions.RemoveEmptyEntries);

            foreach (string record in items)
            {
                char[] separator = new char[] { '#' };
                // Each item must split into exactly two parts on '#': "Manual#a1b2.pdf" gives
                // display name "Manual" and file "a1b2.pdf", while an item with no '#' or with two
                // is skipped.
                string[] parts = record.Split(separator);
                if (parts.Length != 2)
                    continue;

                string name = parts[0];
                string file = parts[1];
                files.Add(new FileItem(file, name));
            }

            return files;
        }

        private static string ToUploadFilePath(string fileName)
        {
            if (string.IsNullOrWhiteSpace(fileName))
                throw new Exception("文件名为空。");

            // Only the file-name part is used, so any directories stored with it are dropped;
            // files are resolved under UploadFiles in a folder named after the database type.
            fileName = Path.GetFileName(fileName);
            return Path.Combine(Sys.AppPath, "UploadFiles", Sys.DatabaseType.ToString(), fileName);
        }

        // ==================== 切片 ====================

        private static List<string> ChunkText(string content)
        {
            List<string> chunks = new List<string>();
            content = NormalizeText(content);
            if (string.IsNullOrWhiteSpace(content)) return chunks;

            // Line endings are normalized first, so paragraphs split on any blank line, including
            // lines holding only spaces or tabs.
            string[] paragraphs = Regex.Split(content, @"\n\s*\n");
            StringBuilder buffer = new StringBuilder();

            foreach (string rawParagraph in paragraphs)
            {
                string paragraph = rawParagraph.Trim();
                if (paragraph.Length == 0) continue;

                // A paragraph over 1200 characters first flushes the pending buffer without
                // overlap and is then cut into windows of its own.
                if (paragraph.Length > ChunkMaxLength)
                {
                    FlushChunk(chunks, buffer, false);
                    AddLongParagraph(chunks, paragraph);
                    continue;
                }

                AddParagraph(chunks, buffer, paragraph);
            }

            // The last buffer is flushed without overlap, and blank chunks are filtered out at the
            // end.
            FlushChunk(chunks, buffer, false);
            return chunks.Select(x => x.Trim()).Where(x => x.Length > 0).ToList();
        }

        private static void AddParagraph(List<string> chunks, StringBuilder buffer, string paragraph)
        {
            if (WouldExceed(buffer, paragraph))
            {
                FlushChunk(chunks, buffer, true);
                // After a flush the buffer holds the overlap; if it still cannot fit, the overlap
                // is dropped. With a 1000-character buffer and a 300-character paragraph: 1000 + 2
                // + 300 = 1302 flushes, then 160 + 2 + 300 = 462 keeps the overlap; a
                // 1100-character paragraph gives 1262 and the overlap is cleared.
                if (WouldExceed(buffer, paragraph)) buffer.Clear();
            }

            // Paragraphs inside a chunk are rejoined with a blank line, the two characters
            // WouldExceed accounts for.
            if (buffer.Length > 0) buffer.Append("\n\n");
            buffer.Append(paragraph);
        }

        private static bool WouldExceed(StringBuilder builder, string paragraph)
        {
            int separatorLength = builder.Length > 0 ? 2 : 0;
            return builder.Length + separatorLength + paragraph.Length > ChunkMaxLength;
        }

        private static void AddLongParagraph(List<string> chunks, string paragraph)
        {
            // Windows start every 1040 characters and are up to 1200 long: a 2500-character
            // paragraph yields windows at 0, 1040 and 2080, the last one 420 characters long.
            int step = Math.Max(1, ChunkMaxLength - ChunkOverlap);
            int start = 0;
            while (start < paragraph.Length)
            {
                int length = Math.Min(ChunkMaxLength, paragraph.Length - start);
                string chunk = paragraph.Substring(start, length).Trim();
                if (chunk.Length > 0) chunks.Add(chunk);
                // Stops once a window reaches the end, so no further window is made that would lie
                // entirely inside the previous one.
                if (start + length >= paragraph.Length) break;
                start += step;
            }
        }

        private static void FlushChunk(List<string> chunks, StringBuilder buffer, bool keepOverlap)
        {
            if (buffer.Length == 0) return;

            string chunk = buffer.ToString().Trim();
            buffer.Clear();
            if (chunk.Length == 0) return;

            chunks.Add(chunk);
            if (keepOverlap)
            {
                // With keepOverlap, the last 160 characters of the chunk just added, or the whole
                // chunk if shorter, start the next buffer.
                int overlapLength = Math.Min(ChunkOverlap, chunk.Length);
                buffer.Append(chunk.Substring(chunk.Length - overlapLength));
            }
        }

        private static string NormalizeText(string text)
        {
            // Converts CRLF and lone CR to LF and trims; null becomes an empty string.
            return (text ?? "").Replace("\r\n", "\n").Replace("\r", "\n").Trim();
        }

        // ==================== 向量编码 ====================

        private static byte[] ToBytes(double[] vector)
        {
            // Each component is narrowed to a 4-byte float in the machine's byte order, so a
            // 1536-component vector takes 6144 bytes; the stored VectorNorm is computed from the
            // doubles before narrowing.
            byte[] bytes = new byte[vector.Length * 4];
            for (int i = 0; i < vector.Length; i++)
            {
                Buffer.BlockCopy(BitConverter.GetBytes((float)vector[i]), 0, bytes, i * 4, 4);
            }
            return bytes;
        }

        private static double[] FromBytes(byte[] bytes)
        {
            // Byte counts that are not a positive multiple of 4 return null, which GetTopChunks
            // skips.
            if (bytes == null || bytes.Length == 0 || bytes.Length % 4 != 0) return null;
            double[] vector = new double[bytes.Length / 4];
            for (int i = 0; i < vector.Length; i++)
            {
                vector[i] = BitConverter.ToSingle(bytes, i * 4);
            }
            return vector;
        }

        // ==================== 数学运算 ====================

        private static double Norm(double[] vector)
        {
            // An empty or null vector has norm 0, which every caller here treats as unusable.
            if (vector == null || vector.Length == 0) return 0;

            double sum2 = 0;

            for (int i = 0; i < vector.Length; i++)
                sum2 += vector[i] * vector[i];

            return Math.Sqrt(sum2);
        }

        private static double Dot(double[] a, double[] b)
        {
            // Iterates over a's length only; GetTopChunks calls it after checking that both
            // lengths match.
            double sum = 0;
            for (int i = 0; i < a.Length; i++)
                sum += a[i] * b[i];
            return sum;
        }

        private static double ToDouble(object value)
        {
            // Null, DBNull and unconvertible values all map to 0, which makes GetTopChunks
            // recompute the norm from the vector.
            if (value == null) return 0;
            if (value == DBNull.Value) return 0;

            try
            {
                return Convert.ToDouble(value);
            }
            catch
            {
                return 0;
            }
        }

        // ==================== 任务结果写入 ====================

        /// <summary>
        /// 结束任务：清空任务字段并写入消息。
        /// </summary>
        private static void FinishTask(Templet templet, int rid, string message)
        {
            // Used for failures: clears the task so the row leaves the pending query and stores
            // the message, leaving every other field untouched.
            Dictionary<string, object> values = new Dictionary<string, object>();
            values["task"] = TaskNone;
            values["message"] = message;
            UpdateTaskValues(templet, rid, values);
        }

        /// <summary>
        /// 更新知识库记录中的任务结果字段，模板中不存在的字段被忽略。
        /// </summary>
        private static void UpdateTaskValues(Templet templet, int rid, Dictionary<string, object> values)
        {
            // Template fields are matched case-insensitively, so keys such as "indexed_at" are
            // written only when that field exists in the template.
            Dictionary<string, Field> fields = Fields.getStaticFields(templet.ID).ToDictionary(
                field => field.FieldName,
                field => field,
                StringComparer.OrdinalIgnoreCase);

            List<string> setItems = new List<string>();
            Microsoft.Practices.EnterpriseLibrary.Data.Database DB = Sys.db;
            // The command starts with placeholder text because parameters are added while the SET
            // list is still being built; CommandText is replaced once it is complete.
            DbCommand command = DB.GetSqlStringCommand("null");

            int paramIndex = 0;
            foreach (KeyValuePair<string, object> item in values)
            {
                Field field;
                if (!fields.TryGetValue(item.Key, out field)) continue;

                // Parameters are numbered only for kept fields, e.g. task and message give "[task]
                // = @p0, [message] = @p1".
                string parameterName = "p" + (paramIndex++).ToString();
                setItems.Add("[" + item.Key + "] = @" + parameterName);
                AddParameter(DB, command, parameterName, FormatFieldValue(field, item.Value));
            }

            // If no key matches a template field nothing is written, not even the last-mender
            // stamp.
            if (setItems.Count == 0) return;

            setItems.Add("[LastMender] = @LastMender");
            setItems.Add("[LastModified] = @LastModified");
            DB.AddInParameter(command, "LastMender", System.Data.DbType.String, Sys.Identity.UserName);
            DB.AddInParameter(command, "LastModified", System.Data.DbType.String, DateTime.Now.ToString(Time.Default));
            // The finished statement sets the kept fields plus LastMender and LastModified on the
            // single record with this ID.
            command.CommandText = "update [" + TableName + "] set " + string.Join(", ", setItems.ToArray()) + " where [ID] = @ID";
            DB.AddInParameter(command, "ID", System.Data.DbType.Int32, rid);
            DB.ExecuteNonQuery(command);
        }

        private static object FormatFieldValue(Field field, object value)
        {
            string text = value as string;
            // Only Text fields with a positive ContentLen are cut: a 350-character message in a
            // field of length 200 keeps its first 200 characters.
            if (text != null && field.DataType == DataType.Text && field.ContentLen > 0 && text.Length > field.ContentLen)
            {
                return text.Substring(0, field.ContentLen);
            }
            return value;
        }

        private static void AddParameter(Microsoft.Practices.EnterpriseLibrary.Data.Database DB, DbCommand command, string name, object value)
        {
            if (value is DateTime)
            {
                // When Sys.IsAccess is true, DateTime values are passed as strings in the default
                // time format; otherwise they are bound as DbType.DateTime.
                if (Sys.IsAccess)
                {
                    DB.AddInParameter(command, name, System.Data.DbType.String, ((DateTime)value).ToString(Time.Default));
                    return;
                }
                DB.AddInParameter(command, name, System.Data.DbType.DateTime, value);
                return;
            }
            // All other values are bound as strings, and null becomes DBNull so the column is
            // cleared.
            DB.AddInParameter(command, name, System.Data.DbType.String, value ?? DBNull.Value);
        }

        private static object GetFieldValue(int id, string field)
        {
            // Reads one column of one record with the field name in brackets; the result may be
            // null or DBNull, and callers pass it to Util.AsText.
            return Sys.db.ExecuteScalar(System.Data.CommandType.Text,
                "select [" + field + "] from [" + TableName + "] where [ID] = " + id.ToString());
        }

        private static Field GetRequiredField(Templet templet, string fieldName, bool required)
        {
            // Returns null for a missing field unless required is true, in which case it throws
            // naming the field.
            Field field = Fields.getField(templet.ID, fieldName);
            if (field == null && required)
                throw new Exception("知识库模板中缺少字段：" + fieldName);
            return field;
        }

        private static string GetStringValue(Dictionary<string, object> values, string name)
        {
            object value;
            // A missing key or a null value gives an empty string.
            if (!values.TryGetValue(name, out value) || value == null) return "";
            return Convert.ToString(value);
        }

        /// <summary>
        /// An interpreter path plus the argument prefix placed before the quoted script path.
        /// </summary>
        private class PythonCommand
        {
            public PythonCommand(string fileName, string arguments)
            {
                FileName = fileName;
                Arguments = arguments;
            }

            public string FileName { get; private set; }

            /// <summary>
            /// 放在脚本路径前的参数前缀。
            /// </summary>
            public string Arguments { get; private set; }
        }

        /// <summary>
        /// One pending row as read by GetPendingTasks: the record ID and its task text.
        /// </summary>
        private class KbTask
        {
            public int ID { get; set; }

            public string Task { get; set; }
        }

        /// <summary>
        /// One chunk ready for insertion: its text, the float-encoded vector, the norm of the
        /// original doubles and the vector length.
        /// </summary>
        private class KbChunk
        {
            public string Content { get; set; }

            public byte[] Vector { get; set; }

            public double VectorNorm { get; set; }

            public int EmbeddingDim { get; set; }
        }

        /// <summary>
        /// The Markdown of one source file and the label of the method that produced it.
        /// </summary>
        private class ConvertResult
        {
            public string Markdown { get; set; }

            public string Method { get; set; }
        }

        /// <summary>
        /// A scored chunk: the chunk row ID breaks score ties, the record ID qualifies citations,
        /// and Score holds the cosine similarity.
        /// </summary>
        private class ChunkResult
        {
            public int ID { get; set; }

            public int Rid { get; set; }

            public string Content { get; set; }

            public double Score { get; set; }
        }
    }
}
