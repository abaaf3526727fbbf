/*
 * Deletes, moves and clears the records of a template's table, and keeps comments, related tables,
 * workflow data, caches and logs in line with those changes. delObjItems picks a WHERE condition
 * from the caller's template power and passes the delete command through ProcessDelProtect. It
 * then takes the condition back out of the resulting text, so that related rows, comments,
 * workflow rows and the main rows are all deleted with that one condition in a single transaction.
 * Only after commit does it log, update the index cache and directory distribution, and stamp the
 * update time. The MoveToDir overloads rewrite DirID, and ClearObjItem empties a table and then
 * resets its auto-number fields.
 */
using System;
using System.Data.Common;
using System.Collections.Generic;
using System.Text;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Web;
using System.Data;
using velleno.Model;
using System.Text.RegularExpressions;
using velleno.Utility;

namespace velleno
{
    public static partial class Data
    {
        #region 删/清空
        /// <summary>
        /// 批量删除对象
        /// </summary>
        /// <param name="tid">模板ID</param>
        /// <param name="ids">记录ID集，以逗号分割</param>
        /// <param name="ignorePower">忽略权限判定</param>
        /// <returns>实际删除数</returns>
        public static int delObjItems(int tid, string ids, bool ignorePower = false)
        {
            Database db = DatabaseFactory.CreateDatabase();
            Templet t = Templets.getTempletById(tid);
            string qWhereIds, qDelComments;
            // Each piece is parsed as a long and written back out, so " 12 ,,005" becomes "12,5"
            // and a non-numeric or out-of-range piece throws before any SQL is built.
            ids = normalizeIdList(ids);

            //根据要删除的权限判定，拼接sql
            TempletPower tp = Power.getTempletPower(tid);
            // With full power, or AdminMadeByOther, the condition covers every listed ID and
            // comments are matched directly by Rid.
            if (ignorePower || tp.MainPower == OperatePower.All || tp.AdminMadeByOther)
            {
                qWhereIds = "ID in (" + ids + ")";
                qDelComments = "delete from Comment where Tid = " + tid + " and Rid in (" + ids + ")";
            }
            else if (tp.MainPower > OperatePower.Read)
            {
                //按照自己建立的来算
                qWhereIds = "Builder = '" + HttpContext.Current.User.Identity.Name.Replace("'", "''") + "' and ID in (" + ids + ")";
                // In the owner-only branch, comments are reached through a subquery so that only
                // rows built by the current user lose their comments.
                qDelComments = "delete from Comment where Tid = " + tid
                    + " and Rid in (select ID from [" + t.TableName + "] where " + qWhereIds + ")";
            }
            else
            {
                // Read-only or lower power throws here, before any connection is opened.
                throw new Exception("没有权限！");
            }

            // The same qWhereIds drives every related, comment and workflow delete, so all of them
            // touch exactly the rows this command deletes; in the owner-only branch that is only
            // rows whose Builder is the current user. After the delete protection qWhereIds is the
            // command's own condition and each statement runs through the command, with the
            // protection's parameters, so a record the protection keeps keeps its related rows,
            // comments and workflow too.
            using (DbCommand cmd = db.GetSqlStringCommand("delete from [" + t.TableName + "] where " + qWhereIds))
            {
                #region 防止误删
                ProcessDelProtect(t, cmd);
                // sql keeps the protected delete text because exec overwrites cmd.CommandText for
                // every cleanup statement; it is put back before the main delete runs.
                string sql = cmd.CommandText;
                qWhereIds = DbHelper.getSqlCond(sql);
                // This replaces the comment delete built in either branch, so both branches now
                // delete comments through the same subquery on the protected condition.
                qDelComments = "delete from Comment where Tid = " + tid + " and Rid in (select ID from [" + t.TableName + "] where " + qWhereIds + ")";
                #endregion

                int nDeleted;
                using (DbConnection conn = db.CreateConnection())
                {
                    conn.Open();
                    DbTransaction trans = conn.BeginTransaction();
                    // exec reuses the one command so the protection's parameters stay attached;
                    // each call swaps in new text and runs it inside trans.
                    Func<string, int> exec = text => { cmd.CommandText = text; return db.ExecuteNonQuery(cmd, trans); };
                    try
                    {
                        //先删关联表
                        if (t.Relations != null && t.Relations.Count > 0)
                        {
                            Field f;
                            Templet tRelated;
                            TempletPower tp1;
                            foreach (Relation r in t.Relations)
                            {
                                // Only relations flagged SynDelete cascade; the others leave their
                                // rows untouched.
                                if (r.SynDelete)
                                {
                                    //存在相关数据才需要删除
                                    f = Fields.getField(t.ID, r.KeyField);
                                    tRelated = Templets.getTemplet(r.TempletTable);
                                    // A relation whose key field or related template cannot be
                                    // found is skipped without error.
                                    if (f != null && tRelated != null)
                                    {
                                        tp1 = Power.getTempletPower(tRelated.ID);
                                        // Missing Write power on a related template throws; the
                                        // outer catch then rolls back the whole transaction, so
                                        // nothing is deleted.
                                        if (!ignorePower && tp1.MainPower < OperatePower.Write)
                                        {
                                            throw new Exception("同步删除“" + tRelated.Name + "”中关联记录时出错：没有权限！");
                                        }

                                        // A failure in these two statements is swallowed, and the
                                        // loop goes on to the next relation.
                                        try
                                        {
                                            // Related comments go first because their subquery has
                                            // to find the related rows, and those rows are found
                                            // by matching KeyField values of main rows that still
                                            // exist.
                                            exec(
                                                "delete from Comment where Tid = " + tRelated.ID
                                                + " and Rid in (select ID from [" + r.TempletTable + "] where [" + r.ForeignKeyField + "] in (select [" + r.KeyField + "] from [" + t.TableName + "] where " + qWhereIds + "))"
                                            );
                                            exec("delete from [" + r.TempletTable + "] where [" + r.ForeignKeyField + "] in (select [" + r.KeyField + "] from [" + t.TableName + "] where " + qWhereIds + ")");
                                        }
                                        catch
                                        {
                                            //如果出现异常，则停止相关项的删除操作，继续后续的操作
                                        }
                                    }
                                }
                            }
                        }

                        //删评论
                        exec(qDelComments);

                        //如果是启用了工作流的表单，还需要清理一定的数据
                        if (t.WorkFlow != null)
                        {
                            // History, Tasks, Snapshot, BackRequest and BackHistory are cleared
                            // before WorkFlows, because this subquery reads WorkFlows to find
                            // their FlowIDs.
                            string qSelectFlowID = "select ID from WorkFlows where TempletID = " + tid + " and FormID in (select ID from [" + t.TableName + "] where " + qWhereIds + ")";
                            exec("delete from History where FlowID in (" + qSelectFlowID + ")");
                            exec("delete from Tasks where FlowID in (" + qSelectFlowID + ")");
                            exec("delete from Snapshot where FlowID in (" + qSelectFlowID + ")");
                            exec("delete from BackRequest where FlowID in (" + qSelectFlowID + ")");
                            exec("delete from BackHistory where FlowID in (" + qSelectFlowID + ")");

                            exec("delete from WorkFlows where TempletID = " + tid + " and FormID in (select ID from [" + t.TableName + "] where " + qWhereIds + ")");

                            // Set inside the transaction, before commit, so a rollback still
                            // leaves this value changed.
                            Time.LastTaskChanged = DateTime.Now;
                        }

                        cmd.CommandText = sql;
                        // The main delete runs last because every earlier subquery selects from
                        // rows of this table; its row count is what the method returns.
                        nDeleted = db.ExecuteNonQuery(cmd, trans);
                        trans.Commit();
                    }
                    catch
                    {
                        // On any failure everything is rolled back and the exception rethrown, so
                        // the logging and cache steps below run only after a successful commit.
                        trans.Rollback();
                        throw;
                    }
                }

                //记录日志
                int nTotal = System.Text.RegularExpressions.Regex.Matches(ids, @"\,").Count + 1;
                Users.OperaLog("删除" + nDeleted + "条《" + t.Name + "》记录");

                //清理索引缓存（全部清理）
                if (nDeleted >= nTotal)
                {
                    // nTotal is the comma count plus one, so "3,7,9" gives 3. If all 3 were
                    // deleted, only those IDs leave the index; fewer means some listed rows were
                    // kept (another user's, or protected), so the whole index cache is cleared
                    // instead.
                    RemoveObjIndex(tid, ids);
                }
                else //有部分消息被删除（该部分消息对当前用户不可见），则统一清空缓存索引
                {
                    ClearObjIndexCache();
                }

                //更新目录数据分布（系数模式）
                UpdateDirIndex(new List<Templet>() { t });

                //记录最近修改时间
                Time.SetLastUpdatedTime();

                // Returns the number of main-table rows deleted; related, comment and workflow
                // rows are not counted.
                return nDeleted;
            }
        }

        /// <summary>
        /// 批量移动对象
        /// </summary>
        /// <param name="tid"></param>
        /// <param name="dirid"></param>
        /// <param name="indexes"></param>
        /// <param name="setting"></param>
        public static void MoveToDir(int tid, int dirid, List<ObjIndex> indexes, getData_setting setting)
        {
            Templet t = Templets.getTempletById(tid);
            Database db = DatabaseFactory.CreateDatabase();
            DbCommand c;

            // A null list, or more than 200 indexes, switches to a condition built from setting
            // instead of a literal ID list.
            if (indexes == null || indexes.Count > 200)//症结：id太长导致update失败
            {
                // kvp.Key goes inside "ID in (...)", and kvp.Value's parameters are copied onto c
                // by appendParams.
                KeyValuePair<string, DbParameterCollection> kvp = getCmdByDataReader(tid, "ID", setting, true);
                c = db.GetSqlStringCommand("update [" + t.TableName + "] set DirID = " + dirid + " where ID in (" + kvp.Key + ")");
                appendParams(c, kvp.Value);
            }
            else
            {
                StringBuilder sbIn = new StringBuilder();
                indexes.ForEach(delegate(ObjIndex idx) { sbIn.Append(idx.RecordID + ","); });
                // RecordIDs 4 and 9 give "4,9".
                string ids = sbIn.ToString().TrimEnd(new char[] { ',' });

                c = db.GetSqlStringCommand("update [" + t.TableName + "] set DirID = " + dirid + " where ID in (" + ids + ")");
            }

            // affected is the number of rows actually moved and is used only in the log text.
            int affected = db.ExecuteNonQuery(c);
            c.Dispose();

            //更新目录数据分布（系数模式）
            UpdateDirIndex(new List<Templet>() { t });

            //记录最近修改时间
            Time.SetLastUpdatedTime();

            // A log entry is written only when operation logging is on and the target directory
            // exists.
            if (Comm.Vars.EnOperaLog)
            {
                Dir d = Dirs.getDirById(dirid);
                if (d != null)
                {
                    Users.OperaLog("移动" + affected + "条《" + t.Name + "》记录到“" + d.DirName + "”目录");
                }
            }
        }

        /// <summary>
        /// 批量移动对象
        /// </summary>
        /// <param name="tid"></param>
        /// <param name="dirid"></param>
        public static void MoveToDir(int tid, int dirid)
        {
            Templet t = Templets.getTempletById(tid);
            if (t != null)
            {
                Database db = DatabaseFactory.CreateDatabase();
                // There is no WHERE clause, so every row of the table is moved; an unknown tid
                // does nothing at all.
                db.ExecuteNonQuery(CommandType.Text, "update [" + t.TableName + "] set DirID = " + dirid);

                //更新目录数据分布（系数模式）
                UpdateDirIndex(new List<Templet>() { t });

                //记录最近修改时间
                Time.SetLastUpdatedTime();

                if (Comm.Vars.EnOperaLog)
                {
                    Dir d = Dirs.getDirById(dirid);
                    if (d != null)
                    {
                        Users.OperaLog("移动所有《" + t.Name + "》记录到“" + d.DirName + "”目录");
                    }
                }
            }
        }

        /// <summary>
        /// 清空表单记录
        /// </summary>
        /// <param name="tid"></param>
        /// <returns>删除的记录数</returns>
        public static int ClearObjItem(int tid)
        {
            // The data-admin check comes before any delete, so a caller without it changes
            // nothing.
            if (!Power.EnDataAdmin(tid))
            {
                throw new Exception("没有权限！");
            }

            // Deletes through the overload that takes a DataIndexCache, passing null, and keeps
            // its count to return.
            int count = delObjItems(tid, (DataIndexCache?)null);

            //清除数据后，应该将所有Serial类型字段的自动增长数归到初始值
            ResetAutoNumber(tid);
            return count;
        }

        private static void ResetAutoNumber(int tid)
        {
            using (DataView dv = new DataView(Comm.GlobalDs.Tables["Fields"]))
            {
                // Picks this template's AutoNumber fields from the cached Fields table.
                dv.RowFilter = "DataType = " + (byte)DataType.AutoNumber + " and TempletID = " + tid;
                if (dv.Count > 0)//只处理有自动增长字段的情况
                {
                    Database db = DatabaseFactory.CreateDatabase();
                    int v;
                    AutoNumberRule ar;
                    // The lock covers both the cached row and the database update, so they change
                    // together for each field.
                    lock (Comm.objLock)
                    {
                        foreach (DataRowView rv in dv)
                        {
                            ar = (AutoNumberRule)Util.XmlDeserialize((string)rv["Options"], typeof(AutoNumberRule));
                            // Each rule's SerialInitValue minus one is stored; for example, an
                            // initial value of 100 stores 99, both in the cache and in
                            // Fields.ContentLen.
                            v = ar.SerialInitValue - 1;
                            rv["ContentLen"] = v;
                            db.ExecuteNonQuery(CommandType.Text, "update Fields set ContentLen = " + v + " where ID = " + (int)rv["ID"]);
                        }
                    }
                    // Marks the edited cached rows as unchanged once every field has been written.
                    Comm.GlobalDs.Tables["Fields"].AcceptChanges();
                }
            }
        }
        #endregion

        #region 工具类
        /// <summary>
        /// 将逗号分割的记录ID集解析为数字并重新拼接
        /// </summary>
        /// <param name="ids"></param>
        /// <returns></returns>
        private static string normalizeIdList(string ids)
        {
            List<string> parts = new List<string>();
            foreach (string s in (ids ?? "").Split(','))
            {
                string v = s.Trim();
                if (v.Length > 0)
                {
                    parts.Add(long.Parse(v, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture));
                }
            }
            return String.Join(",", parts.ToArray());
        }

        /// <summary>
        /// 将字典集合参数追加到Command中
        /// </summary>
        /// <param name="cmd"></param>
        /// <param name="collParams"></param>
        internal static void appendParams(DbCommand cmd, DbParameterCollection collParams)
        {
            // A null or empty collection adds nothing.
            if (collParams != null && collParams.Count > 0)
            {
                // The parameters are taken out as an array first, and each one is then added to
                // cmd.
                DbParameter[] ps = RemoveToArray(collParams);
                foreach (DbParameter p in ps)
                {
                    cmd.Parameters.Add(p);
                }
            }
        }

        /// <summary>
        /// 获取允许上传附件类型的正则表达式
        /// </summary>
        /// <returns></returns>
        public static string getUploadAllowedExts(bool isPhoto)
        {
            if (isPhoto)
            {
                // Photo uploads always use this fixed list of image extensions and ignore the
                // configured setting.
                return @"\.(jpg|jpeg|gif|png|bmp|tif|tiff|emf|wmf|ico)$";
            }

            // With no configured extensions, an empty string is returned.
            if (String.IsNullOrEmpty(Comm.Vars.UploadAllowedExtensions))
            {
                return "";
            }

            // ASCII and full-width commas both become alternation bars, so "JPG,doc，pdf" gives
            // "\.(jpg|doc|pdf)$".
            return "\\.(" + Comm.Vars.UploadAllowedExtensions.ToLower().Replace(',', '|').Replace('，', '|') + ")$";
        }
        #endregion
    }
}
