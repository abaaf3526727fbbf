/*
 * Runs every configured AI writing task in one pass and stores each generated article either
 * through SaveAsInfo or by SQL into a configured table. Topic tasks run at most once per Interval
 * minutes and feed recent titles back into the prompt. Source-table tasks generate one article per
 * row matched by the task's filter plus a yes/no mark condition, then set that mark. State shared
 * across passes lives in AutoRunning (overlap guard), lastWrites (per-task last run, persisted as
 * JSON to the Vars table), LastTitles and reportErrors (one notification per failing task). Trial
 * licenses spend one TryTimes per article and save the counter when the pass ends.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    public static partial class Ais
    {
        /// <summary>
        /// AI自动化写作
        /// </summary>
        public static async void WriteAsync()
        {
            // Because && binds tighter than ||, the trial condition counts as one term: the pass
            // is skipped when AI is disabled, another pass is running, or a trial license has no
            // tries left.
            if (!Sys.Ai.Enabled || AutoRunning || Sys.Ai.License == AiLicenseType.试用 && Sys.Ai.TryTimes < 1)
            {
                return;
            }
            try
            {
                // Set before the first await, so a second call arriving while this async void pass
                // waits on CallAsync returns at the guard above; the finally block clears it
                // whatever happens.
                AutoRunning = true;
                Database db = Sys.db;
                List<AiTask> tasks = Sys.Ai.Tasks;
                foreach (AiTask task in tasks)
                {
                    // Checked again for each task because TryTimes drops during the pass;
                    // returning here still runs finally but skips the lastWrites pruning and
                    // saving after the loop.
                    if (Sys.Ai.License == AiLicenseType.试用 && Sys.Ai.TryTimes < 1)
                    {
                        return;
                    }
                    if (!task.Enabled)
                    {
                        continue;
                    }
                    // A task whose AppID does not resolve is skipped without any error report.
                    AiApp app = Sys.Ai.getApp(task.AppID);
                    if (app == null)
                    {
                        continue;
                    }
                    // Status text shown while this task runs; finally resets it to null.
                    Comm.BackRunning.AiWiter = $"AI 任务\"{task.Name}\": 始于 {DateTime.Now:HH:mm:ss}";
                    try
                    {
                        //话题任务
                        if (task.TaskType == AiTaskType.话题)
                        {
                            DateTime now = DateTime.Now;
                            // A task with no recorded run gets MinValue and is due at once.
                            // Example: Interval 60, last run 10:00, now 10:30 gives 11:00 > 10:30,
                            // so skipped; at exactly 11:00 the test is false and it runs.
                            if (!lastWrites.TryGetValue(task.ID, out var lastExec))
                            {
                                lastExec = DateTime.MinValue;
                            }
                            if (lastExec.AddMinutes(task.Interval) > now)
                            {
                                continue;
                            }

                            // Appending to this local leaves task.Prompt unchanged, since strings
                            // are immutable.
                            string prompt = task.Prompt;
                            // LastTitles is shared by all topic tasks, so titles from any task are
                            // listed, one per line, as titles to avoid.
                            if (LastTitles.Count > 0)
                            {
                                prompt += $"\n请勿使用与最近这些相似的标题：";
                                foreach (string lastTitle in LastTitles)
                                {
                                    prompt += $"\n{lastTitle}";
                                }
                            }

                            // Stays markdown unless the target-table branch finds a plain
                            // (non-rich-text) content field.
                            ReplyFormat wf = ReplyFormat.markdown;
                            AiArticle article;
                            if (task.WriteIn == WriteIn.话题表)
                            {
                                // The system prompt is the role, a newline, then the JSON reply
                                // instruction; CallAsync is asked for "json" so ParseArticle can
                                // read title and content.
                                var ctx = new AiContext() { SystemPrompt = task.Role + Environment.NewLine + Prompts.ArticleJson, Prompt = prompt };
                                string json = await CallAsync(app, ctx, "json");
                                //生成结果
                                article = ParseArticle(task, json, 254, int.MaxValue, wf);
                                // For the topic table ParseArticle gets 254 and int.MaxValue,
                                // where the target-table branch passes the fields' ContentLen
                                // values instead.
                                SaveAsInfo(article, task);
                            }
                            else
                            {
                                // Template and fields are looked up on every run; a missing
                                // template or content field, or a non-Text field, throws and is
                                // handled by the per-task catch.
                                Templet tpl = Templets.getTemplet(task.TargetTable) ?? throw new Exception($"未找到 AI 任务\"{task.Name}\"的写入模板");
                                // The title field is optional; with an empty TitleField only
                                // content is written and ParseArticle gets int.MaxValue for the
                                // title.
                                Field fldTitle = string.IsNullOrEmpty(task.TitleField) ? null : Fields.getField(tpl.ID, task.TitleField);
                                Field fldContent = Fields.getField(tpl.ID, task.ContentField) ?? throw new Exception($"未找到 AI 任务\"{task.Name}\"的写入内容字段");
                                if (fldTitle != null && fldTitle.DataType != DataType.Text)
                                {
                                    throw new Exception($"AI 任务\"{task.Name}\"写入的标题字段类型不正确，必须使用文本类型");
                                }
                                if (fldContent.DataType != DataType.Text)
                                {
                                    throw new Exception($"AI 任务\"{task.Name}\"写入的内容字段类型不正确，必须使用文本类型");
                                }
                                // A plain-text content field switches the format to text, and
                                // every "markdown" in the JSON instruction is replaced with "text"
                                // to match.
                                wf = fldContent.IsRichText ? ReplyFormat.markdown : ReplyFormat.text;
                                string jsonInstr = Prompts.ArticleJson;
                                if (wf != ReplyFormat.markdown)
                                {
                                    jsonInstr = jsonInstr.Replace("markdown", wf.ToString());
                                }
                                var ctx = new AiContext() { SystemPrompt = task.Role + Environment.NewLine + jsonInstr, Prompt = prompt };
                                string json = await CallAsync(app, ctx, "json");
                                //生成结果
                                DbCommand cmd;
                                if (fldTitle != null)
                                {
                                    article = ParseArticle(task, json, fldTitle.ContentLen, fldContent.ContentLen, wf);
                                    // Table and column names come from task settings and are
                                    // placed in the SQL text, while values go in as parameters;
                                    // Builder and LastMender are both the current user.
                                    cmd = db.GetSqlStringCommand($"insert into {task.TargetTable} ({task.TitleField},{task.ContentField},Builder,LastMender,LastModified) values (@Title, @Content,@Builder,@LastMender,@LastModified)");
                                    db.AddInParameter(cmd, "Title", DbType.String, article.Title);
                                }
                                else
                                {
                                    article = ParseArticle(task, json, int.MaxValue, fldContent.ContentLen, wf);
                                    cmd = db.GetSqlStringCommand($"insert into {task.TargetTable} ({task.ContentField},Builder,LastMender,LastModified) values (@Content,@Builder,@LastMender,@LastModified)");
                                }
                                db.AddInParameter(cmd, "Content", DbType.String, article.Content);
                                db.AddInParameter(cmd, "Builder", DbType.String, Sys.Identity.UserName);
                                db.AddInParameter(cmd, "LastMender", DbType.String, Sys.Identity.UserName);
                                db.AddInParameter(cmd, "LastModified", DbType.String, DateTime.Now.ToString(Time.Default));
                                // Zero affected rows is treated as a failed write and reported
                                // through the catch below.
                                if (db.ExecuteNonQuery(cmd) < 1)
                                {
                                    throw new Exception($"AI 任务\"{task.Name}\"写入数据失败，可能是模板或字段配置错误");
                                }
                            }

                            //执行完成
                            LastTitles.Enqueue(article.Title);
                            // now was captured before the AI call, so the interval counts from the
                            // start of this run, not its end.
                            lastWrites[task.ID] = now; //记录最后执行时间
                            // Trial licenses spend one try per topic-task run.
                            if (Sys.Ai.License == AiLicenseType.试用)
                            {
                                Sys.Ai.TryTimes -= 1;
                            }
                        }
                        else
                        {
                            // Source-table branch: the mark field must be yes/no, as it is both
                            // part of the row filter and the flag written after generation.
                            Templet tplTopic = Templets.getTemplet(task.TopicTable) ?? throw new Exception($"未找到 AI 任务\"{task.Name}\"的任务来源模板");
                            Field fldMark = Fields.getField(tplTopic.ID, task.MarkField) ?? throw new Exception($"未找到 AI 任务\"{task.Name}\"的任务来源模板标记字段");
                            if (fldMark.DataType != DataType.YesNo)
                            {
                                throw new Exception($"AI 任务\"{task.Name}\"的任务来源模板标记字段类型不正确，必须使用是/否类型");
                            }
                            List<Field> fromFlds = GetPromptFields(tplTopic.ID, task);
                            Filter filter = tplTopic.FindFilter(task.FromFilter);
                            // FullClone copies the saved filter so the added condition below does
                            // not change it; without a saved filter a fresh one for the template
                            // is used.
                            filter = filter != null ? filter.FullClone() : new Filter(tplTopic.ID);
                            // The mark condition is joined to the existing conditions with And.
                            filter.Filters.Add(Data.BuildCondition(task.MarkField, CondOperator.等于, "是", DataType.YesNo));
                            filter.LogicOperators.Add(LogicOperator.And);
                            getData_setting gds = new getData_setting(GettingDataWay.Filter, filter, new SortSetting(SortAccording.ID, "ID", System.Web.UI.WebControls.SortDirection.Ascending), true, 12, 0, false);
                            // Rows come back sorted by ID ascending; fromFlds, from
                            // GetPromptFields, is the field list requested for each row.
                            List<ObjItem> objItems = Data.getObjItems(tplTopic, gds, fromFlds, false, true, out int total, true);
                            // Each row costs one AI call; an exception in any row ends the
                            // remaining rows of this task, since the catch sits outside this loop.
                            foreach (ObjItem item in objItems)
                            {
                                // Format and target fields are reset per row and set only in the
                                // target-table branch.
                                ReplyFormat wf = ReplyFormat.markdown;
                                Field fldTitle = null;
                                Field fldContent = null;
                                AiContext ctx;
                                // ReplaceFieldCodes fills the row's field values into both the
                                // role and the prompt before the call.
                                if (task.WriteIn == WriteIn.话题表)
                                {
                                    //AI提示词，提示词里代入填值
                                    ctx = new AiContext()
                                    {
                                        SystemPrompt = ReplaceFieldCodes(tplTopic.ID, item, task.Role) + Environment.NewLine + Prompts.ArticleJson,
                                        Prompt = ReplaceFieldCodes(tplTopic.ID, item, task.Prompt)
                                    };
                                }
                                else
                                {
                                    // Resolved inside the row loop, so the template and field
                                    // checks repeat for every row.
                                    Templet tpl = Templets.getTemplet(task.TargetTable) ?? throw new Exception($"未找到 AI 任务\"{task.Name}\"的写入模板");
                                    fldTitle = string.IsNullOrEmpty(task.TitleField) ? null : Fields.getField(tpl.ID, task.TitleField);
                                    fldContent = Fields.getField(tpl.ID, task.ContentField) ?? throw new Exception($"未找到 AI 任务\"{task.Name}\"的写入内容字段");
                                    if (fldTitle != null && fldTitle.DataType != DataType.Text)
                                    {
                                        throw new Exception($"AI 任务\"{task.Name}\"写入的标题字段类型不正确，必须使用文本类型");
                                    }
                                    if (fldContent.DataType != DataType.Text)
                                    {
                                        throw new Exception($"AI 任务\"{task.Name}\"写入的内容字段类型不正确，必须使用文本类型");
                                    }
                                    wf = fldContent.IsRichText ? ReplyFormat.markdown : ReplyFormat.text;
                                    string bm = Prompts.ArticleJson;
                                    if (wf != ReplyFormat.markdown)
                                    {
                                        bm = bm.Replace("markdown", wf.ToString());
                                    }

                                    //AI提示词，提示词里代入填值
                                    ctx = new AiContext()
                                    {
                                        SystemPrompt = ReplaceFieldCodes(tplTopic.ID, item, task.Role) + Environment.NewLine + bm,
                                        Prompt = ReplaceFieldCodes(tplTopic.ID, item, task.Prompt)
                                    };
                                }
                                string json = await CallAsync(app, ctx, "json");
                                //生成结果
                                AiArticle article;
                                if (task.WriteIn == WriteIn.话题表)
                                {
                                    article = ParseArticle(task, json, 254, int.MaxValue, wf);
                                    SaveAsInfo(article, task);
                                }
                                else
                                {
                                    // With no title field the title limit is int.MaxValue,
                                    // matching the topic-task branch.
                                    article = ParseArticle(task, json, fldTitle != null ? fldTitle.ContentLen : int.MaxValue, fldContent.ContentLen, wf);
                                    DbCommand cmd;
                                    // Different tables insert a new row; the same table updates
                                    // the source row in place, setting the mark and the generated
                                    // columns in one statement.
                                    if (task.TopicTable != task.TargetTable)//写到不同的表
                                    {
                                        //写入文章表
                                        if (fldTitle != null)
                                        {
                                            cmd = db.GetSqlStringCommand($"insert into {task.TargetTable} (Builder,LastMender,LastModified,{task.TitleField},{task.ContentField}) values (@Builder,@LastMender,@LastModified,@Title,@Content)");
                                        }
                                        else
                                        {
                                            cmd = db.GetSqlStringCommand($"insert into {task.TargetTable} (Builder,LastMender,LastModified,{task.ContentField}) values (@Builder,@LastMender,@LastModified,@Content)");
                                        }
                                        db.AddInParameter(cmd, "Builder", DbType.String, Sys.Identity.UserName);
                                        db.AddInParameter(cmd, "LastMender", DbType.String, Sys.Identity.UserName);
                                        db.AddInParameter(cmd, "LastModified", DbType.String, DateTime.Now.ToString(Time.Default));
                                    }
                                    else
                                    {
                                        if (fldTitle != null)
                                        {
                                            //补充文章标题
                                            cmd = db.GetSqlStringCommand($"update {task.TopicTable} set [{task.MarkField}] = {Comm.DbTrue}, [{task.TitleField}] = @Title, [{task.ContentField}] = @Content where ID = {item.ID}");
                                        }
                                        else
                                        {
                                            //补充文章内容
                                            cmd = db.GetSqlStringCommand($"update {task.TopicTable} set [{task.MarkField}] = {Comm.DbTrue}, [{task.ContentField}] = @Content where ID = {item.ID}");
                                        }
                                    }
                                    // @Title is added only when fldTitle exists, which is exactly
                                    // when the chosen SQL text refers to it.
                                    if (fldTitle != null)
                                    {
                                        db.AddInParameter(cmd, "Title", DbType.String, article.Title);
                                    }
                                    db.AddInParameter(cmd, "Content", DbType.String, article.Content);
                                    // Zero affected rows, for the insert or the in-place update,
                                    // is reported as a failed write.
                                    if (db.ExecuteNonQuery(cmd) < 1)
                                    {
                                        throw new Exception($"AI 任务\"{task.Name}\"写入数据失败，可能是模板或字段配置错误");
                                    }
                                }
                                // For a separate target table the source row is marked only after
                                // the insert succeeded, so a failed insert leaves it unmarked for
                                // a later pass.
                                if (task.TopicTable != task.TargetTable)
                                {
                                    //标记文章已生成
                                    db.ExecuteNonQuery(CommandType.Text, $"update {task.TopicTable} set [{task.MarkField}] = {Comm.DbTrue} where ID = {item.ID}");
                                }
                                // Trial licenses spend one try per row and stop the whole pass at
                                // zero, which, like the return above, skips saving lastWrites.
                                if (Sys.Ai.License == AiLicenseType.试用)
                                {
                                    Sys.Ai.TryTimes -= 1;
                                    if (Sys.Ai.TryTimes < 1)
                                    {
                                        return;
                                    }
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // Add returns false for an ID already in reportErrors, so repeated
                        // failures of the same task are notified and logged only once.
                        if (reportErrors.Add(task.ID))
                        {
                            string str = $"AI任务\"{task.Name}\"出错：{ex.Message}";
                            Reminds.ErrorNotify(str);
                            Users.SystemLog(str);
                        }
                    }
                }

                // lastWrites is pruned and saved only when at least one topic task exists.
                if (tasks.Exists(x => x.TaskType == AiTaskType.话题))
                {
                    //清理无效的执行记录
                    if (lastWrites.Count > tasks.Count)
                    {
                        // Pruning runs only when there are more entries than tasks; ToList copies
                        // the keys so Remove does not break the enumeration. Example: 3 tasks and
                        // 4 entries, the entry whose ID matches no task is removed.
                        foreach (var key in lastWrites.Keys.ToList())
                        {
                            if (!tasks.Any(x => x.ID == key))
                            {
                                lastWrites.Remove(key);
                            }
                        }
                    }
                    //保存执行记录
                    var cmd = db.GetSqlStringCommand("update Vars set Remark = @Remark where [Key] = 'LastWrite'");
                    // The whole dictionary is written as JSON to the Remark of the existing Vars
                    // row keyed LastWrite; no row is inserted if it is absent.
                    db.AddInParameter(cmd, "Remark", DbType.String, Util.ToJson(lastWrites));
                    db.ExecuteNonQuery(cmd);
                }
            }
            catch (Exception ex)
            {
                // Catches failures outside the per-task catch, such as the lastWrites save.
                Users.SystemLog("AI自动化任务出错：" + ex.Message);
            }
            finally
            {
                // Runs even after an early return, so the trial counter spent in this pass is
                // saved.
                if (Sys.Ai.License == AiLicenseType.试用)
                {
                    Sys.Ai.Save();
                }
                // Cleared last so the next call to WriteAsync can start a new pass.
                AutoRunning = false;
                Comm.BackRunning.AiWiter = null;
            }
        }
    }
}
