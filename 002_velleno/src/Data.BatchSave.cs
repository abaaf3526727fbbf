/*
 * Saves a batch of records into one template's table inside a single transaction, and offers the
 * lookups and searches built around those tables. The insert command and its column list are built
 * once, from the template's fields and the first record. Then, for each row, the parameter values
 * are overwritten, checked, given auto numbers and inserted. The fieldLastSerial dictionary is
 * shared between auto-number generation, persisting the serials and releasing the locks. After
 * commit, the save syncs related templates, moves uploaded files out of Temp, logs, refreshes the
 * directory index and reads the new rows back by builder and timestamp.
 */
using System;
using System.IO;
using System.Web;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Collections.Specialized;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.IO.Compression;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;
using ICSharpCode.SharpZipLib.Zip;

namespace velleno
{
    /// <summary>
    /// 对象实例业务类。
    /// </summary>
    public static partial class Data
    {
        #region 保存对象实例
        /// <summary>
        /// 保存一系列对象实例数据到指定模板中。
        /// </summary>
        /// <param name="tid">模板ID。</param>
        /// <param name="keyFieldValue">关键字段键值对，要求值文本不得为空。</param>
        /// <param name="records">实例数据集合：一个循环中的每一次迭代对应保存一条记录，每条记录用一个字段ID(字段实例的ID属性)与字段值的字典表示。</param>
        /// <param name="dirid">对象实例要添加到的目录的ID。</param>
        /// <param name="msg">输出同步失败时的消息。</param>
        /// <param name="now">指定当前时间。</param>
        /// <returns>添加成功后的对象实例集合。</returns>
        public static List<ObjIndex> saveObjItems(int tid, KeyValuePair<int, string>? keyFieldValue, List<Dictionary<string, object>> records, int? dirid, out string msg, DateTime now)
        {
            // msg is assigned first because it is an out parameter. An empty batch returns an
            // empty list before any permission check or database access.
            msg = "";
            if (records.Count == 0) return new List<ObjIndex>();

            //权限检查
            if (!HttpContext.Current.Request.IsAuthenticated && Power.getTempletPower(tid).MainPower < OperatePower.Write)
            {
                throw new Exception("没有权限！");
            }

            Templet t;
            t = Templets.getTempletById(tid);

            // The same now is used at the end to find the inserted rows by LastModified, so the
            // value written here and the lookup value come from one instant.
            string ts = now.ToString(Time.Default);

            // Starts with the saved template; related templates are appended after a successful
            // sync, and all of them get their DirIndex rows rebuilt together.
            List<Templet> templets = new List<Templet> { t };
            string curUserName = Util.getCurrentUserName();
            // Prefix for looking up insert parameters by full name at the per-row assignment; for
            // field ID 12 the key is ParamPrefix followed by "P12".
            string paraPre = Comm.ParamPrefix + "P";

            // The key of keyFieldValue is compared with field IDs in the loop below; 0 is used
            // when no key field is given.
            int workingRecordId = keyFieldValue.HasValue ? keyFieldValue.Value.Key : 0;
            Field f;

            Database db = DatabaseFactory.CreateDatabase();
            // The SQL is still incomplete here; the column and value lists grow in the field loop
            // and the full text is set once the loop ends.
            string sql = "insert into [" + t.TableName + "] (";
            string fieldstr = "DirID,SecLevel,Builder,LastMender,LastModified,";
            string values = "@DirID,@SecLevel,@Builder,@LastMender,@LastModified,";
            DbCommand cmd = db.GetSqlStringCommand(sql);

            // The caller's dirid replaces the template default only when that default is above -1.
            // Example: DefaultDir -1 with dirid 5 still stores -1, and such rows are left out of
            // DirIndex.
            int dirId = t.DefaultDir;
            if (dirId > -1 && dirid.HasValue)
            {
                dirId = dirid.Value;
            }
            db.AddInParameter(cmd, "DirID", DbType.Int32, dirId);
            db.AddInParameter(cmd, "SecLevel", DbType.Byte, t.DefaultSecLevel);
            db.AddInParameter(cmd, "Builder", DbType.String, curUserName);
            db.AddInParameter(cmd, "LastMender", DbType.String, curUserName);
            db.AddInParameter(cmd, "LastModified", DbType.DateTime, ts);

            Dictionary<Field, DbParameter> autoNumberParaDict = new Dictionary<Field, DbParameter>();//用于存储【执行次数与记录数等同】类型参数的字典：<自动编号类型字段，对应的参数>
            Dictionary<int, int> fieldLastSerial = new Dictionary<int, int>();//用于存储模板中自动编号类型字段上一次生成的编号
            // Only the first record decides which fields are read from records; a key that appears
            // only in later records has no entry in paraofField and is ignored.
            Dictionary<string, object> record = records[0];
            Dictionary<string, Field> paraofField = new Dictionary<string, Field>();//用于存储自动编号类型字段对应的参数名的表
            Dictionary<Field, AutoComplete> autoCfieldOfField = new Dictionary<Field, AutoComplete>();//用于存储自动完成该限制在来源字段中的字段表
            DbParameter para;
            // Every non-dynamic field gets a column and a parameter, even when no record supplies
            // it. Such a parameter stays null unless a variable, the working-record value or a
            // default fills it.
            List<Field> fs = Fields.getFields(tid, false, false);
            foreach (Field fd in fs)
            {
                if (!fd.IsDynamicType)//排除动态字段参数化
                {
                    if (record.ContainsKey(fd.ID.ToString()))//字段是当前记录数组中的字段
                    {
                        paraofField.Add(fd.ID.ToString(), fd);
                    }

                    fieldstr += fd.FieldName + ",";
                    values += "@P" + fd.ID.ToString() + ",";
                    db.AddInParameter(cmd, "P" + fd.ID.ToString(), Fields.getDbtype(fd), null);
                    // para refers to the parameter just added, so the assignments below set the
                    // value that will be inserted.
                    para = cmd.Parameters[cmd.Parameters.Count - 1];

                    if (fd.DataType == Model.DataType.AutoNumber)
                    {
                        autoNumberParaDict.Add(fd, para);
                    }
                    else
                        if (fd.DataType == Model.DataType.Variable)
                    {
                        // Variable values are computed once for the whole batch, so every row gets
                        // the same value. A field of this kind that disallows repeats therefore
                        // rejects any batch of more than one record, and a single record is
                        // checked against the existing rows.
                        VarSetting v = (VarSetting)fd.Argument;
                        para.Value = getVariableValue(v.VariableType, now);
                        if (!fd.AllowRepeat)
                        {
                            if (records.Count > 1 || IsRepeated(db, null, fd, para.Value as string))
                            {
                                throw new Exception("字段“" + fd.Name + "”违反了“不允许重复值”的规则！");
                            }
                        }
                    }
                    else
                        if (fd.ID == workingRecordId)//设置了当前办公记录的字段
                        {
                            // The working-record value is validated against the field's rule once
                            // and then used unchanged for every row.
                            if (!Comm.IsMatchRule(keyFieldValue.Value.Value, fd.Regex, fd.DataType))
                            {
                                throw new Exception("保存失败。“" + fd.Name + "”不符合规范！");
                            }
                            para.Value = keyFieldValue.Value.Value;
                            if (!fd.AllowRepeat)
                            {
                                if (records.Count > 1 || IsRepeated(db, null, fd, para.Value as string))
                                {
                                    throw new Exception("字段“" + fd.Name + "”违反了“不允许重复值”的规则！");
                                }
                            }
                        }
                        else
                            if (!record.ContainsKey(fd.ID.ToString()) && !string.IsNullOrEmpty(fd.DefaultVal))
                        {
                            para.Value = ParseFieldValue(fd, fd.DefaultVal);
                        }
                    if (fd.AutoComplete != null)
                    {
                        // Fields whose auto-complete is limited to its source are collected so
                        // that CheckAcLimit can check every row against them.
                        if (((AutoComplete)fd.AutoComplete).LimitInSource)
                        {
                            autoCfieldOfField.Add(fd, (AutoComplete)fd.AutoComplete);
                        }
                    }
                }
            } //参数处理完成

            // Example: fields 3 and 7 give "insert into [T]
            // (DirID,SecLevel,Builder,LastMender,LastModified,F3,F7) values
            // (@DirID,@SecLevel,@Builder,@LastMender,@LastModified,@P3,@P7)".
            cmd.CommandText = sql + fieldstr.TrimEnd(',') + ") values (" + values.TrimEnd(',') + ")";

            //联合主键查询
            DbCommand hasUnionKeyCmd = null;
            // The union-key query is built only when more than one key name is configured. Each
            // key whose field exists and passes MayasUnionKey adds "name = @Pid and " to the
            // query.
            if (t.UnionKeys != null && t.UnionKeys.Count > 1)
            {
                hasUnionKeyCmd = db.GetSqlStringCommand("select count(*) from [" + t.TableName + "] where ");
                foreach (string s in t.UnionKeys)
                {
                    f = Fields.getField(tid, s);
                    if (f != null && Fields.MayasUnionKey(f))
                    {
                        hasUnionKeyCmd.CommandText += s + " = @P" + f.ID.ToString() + " and ";
                        db.AddInParameter(hasUnionKeyCmd, "P" + f.ID.ToString(), Fields.getDbtype(f), null);
                    }
                }
                // Fewer than two usable keys drops the check entirely. Otherwise the trailing "
                // and " is trimmed.
                if (hasUnionKeyCmd.Parameters.Count > 1)
                {
                    hasUnionKeyCmd.CommandText = Util.TrimEnd(hasUnionKeyCmd.CommandText, " and ");
                }
                else
                {
                    hasUnionKeyCmd = null;
                }
            }

            // Temp names of uploaded files are gathered during validation and moved only after the
            // transaction commits; File fields go to fullNames and other file/photo fields to
            // filePaths.
            StringCollection fullNames = new StringCollection();
            StringCollection filePaths = new StringCollection();
            bool acExists = (autoCfieldOfField.Count > 0);

            using (DbConnection cnn = db.CreateConnection())
            {
                cnn.Open();
                // All inserts, duplicate checks and serial persistence share this transaction. Any
                // exception rolls everything back, and the finally block releases the auto-number
                // locks whether or not the commit happened.
                DbTransaction trans = cnn.BeginTransaction();
                try
                {
                    for (int i = 0; i < records.Count; i++)
                    {
                        // Parameter values are not reset between rows, so a field key missing from
                        // row i keeps the value it had for row i-1.
                        Dictionary<string, object> r = records[i];
                        foreach (KeyValuePair<string, object> kp in r)
                        {
                            if (paraofField.TryGetValue(kp.Key, out f))
                            {
                                object val = kp.Value;
                                string sVal = val as string;
                                // An empty value fails a required field, with a 1-based row number
                                // in the message; for other fields it is stored as DBNull.
                                if (Util.IsNullOrEmpty(kp.Value))
                                {
                                    if (!f.AllowNull)
                                    {
                                        throw new Exception("保存失败：第" + (i + 1) + "行未输入必填字段“" + f.Name + "”！");
                                    }
                                    else
                                    {
                                        val = DBNull.Value;
                                    }
                                }
                                else
                                {
                                    if (!Comm.IsMatchRule(sVal, f.Regex, f.DataType))
                                    {
                                        throw new Exception("保存失败：第" + (i + 1) + "行，“" + f.Name + "”不符合规范！");
                                    }
                                    if (!f.AllowRepeat)
                                    {
                                        // The check runs inside the transaction, so it also sees
                                        // rows inserted earlier in this batch.
                                        if (IsRepeated(db, trans, f, sVal))
                                        {
                                            throw new Exception("保存失败：第" + (i + 1) + "行，“" + f.Name + "”存在重复值！");
                                        }
                                    }
                                    if (f.IsFilePhoto)
                                    {
                                        StringCollection list=f.DataType==DataType.File?fullNames:filePaths;
                                        // The value holds entries separated by '|'. Each entry is
                                        // split on '#', and only entries with exactly two parts
                                        // contribute their second part. Example: "x#1.doc|y#2.png"
                                        // yields 1.doc and 2.png.
                                        string[] files = sVal.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                                        foreach (string s in files)
                                        {
                                            string[] nn = s.Split('#');
                                            if (nn.Length == 2)
                                            {
                                                // The name must resolve to a path inside Temp, so
                                                // names that climb out with ".." or are rooted
                                                // elsewhere are refused.
                                                if (!IsInDirectory(Comm.AppPath + "Temp\\", nn[1]))
                                                {
                                                    throw new Exception("保存失败：第" + (i + 1) + "行，“" + f.Name + "”不符合规范！");
                                                }
                                                list.Add(nn[1]);
                                            }
                                        }
                                    }
                                }
                                // limitDecimal is applied after the DBNull substitution, so it
                                // also receives DBNull for empty numeric values.
                                if (f.DataType == DataType.Numeric) val = limitDecimal(val, f.NumberFormat);
                                // paraPre plus the field ID rebuilds the name given to
                                // AddInParameter in the field loop, so both naming schemes must
                                // stay in step.
                                cmd.Parameters[paraPre + kp.Key].Value = val;
                            }
                        }

                        foreach (KeyValuePair<Field, DbParameter> kp in autoNumberParaDict)
                        {
                            // Auto numbers are generated per row, after the row's values are set,
                            // and inside the transaction, so numbers already used by earlier rows
                            // of this batch count as taken.
                            kp.Value.Value = AutoNumber(db, trans, kp.Key, t.TableName, fieldLastSerial, now);
                        }

                        //检查联合主键
                        if (hasUnionKeyCmd != null)
                        {
                            foreach (DbParameter p in hasUnionKeyCmd.Parameters)
                            {
                                // Union-key parameters copy values from the insert command by
                                // identical names, which works because both commands use the
                                // "P"+ID naming.
                                p.Value = cmd.Parameters[p.ParameterName].Value;
                            }
                            // A row is rejected when any stored row, including earlier rows of
                            // this batch, already has the same key combination.
                            if ((int)db.ExecuteScalar(hasUnionKeyCmd, trans) > 0)
                            {
                                throw new Exception("保存失败：第" + (i + 1) + "行联合主键重复！");
                            }
                        }

                        //检查需要【自动完成限制在来源字段中的字段】取值情况
                        if (acExists)
                        {
                            // CheckAcLimit returns the name of the offending field, or an empty
                            // string when every limited value is valid.
                            string error = CheckAcLimit(autoCfieldOfField, cmd.Parameters);
                            if (!string.IsNullOrEmpty(error))
                            {
                                throw new Exception("保存失败：第" + (i + 1) + "行，“" + error + "”无效！");
                            }
                        }

                        db.ExecuteNonQuery(cmd, trans);
                    }
                    // The last serial of each auto-number field is written once, after all rows
                    // and before the commit.
                    setLastSerialValue(db, trans, fieldLastSerial, now);
                    trans.Commit();
                }
                catch
                {
                    trans.Rollback();
                    throw;
                }
                finally
                {
                    // Releases the lock of each field that AutoNumber recorded in fieldLastSerial,
                    // including when a later step threw.
                    UnlockAutoNumber(fieldLastSerial.Keys);
                }
            }

            // Sync runs after the commit, so a failure here does not undo the save; each failure
            // is only appended to msg.
            if (t.Relations != null)
            {
                foreach (Relation r in t.Relations)
                {
                    if (r.SynAdd)
                    {
                        Templet tt = Templets.getTemplet(r.TempletTable);
                        if (tt != null)
                        {
                            string info;
                            // A related template joins the index rebuild only when its sync
                            // succeeded and its default directory is above -1.
                            if (SyncData(t, r, r.SynDelete, r.SynAdd, curUserName, now, out info))
                            {
                                if (tt.DefaultDir > -1)
                                {
                                    templets.Add(tt);
                                }
                            }
                            else
                            {
                                msg += tt.Name + "，" + info + "；";
                            }
                        }
                    }
                }
                if (msg.Length > 0)
                {
                    // The separate failure texts are joined by '；', and the trailing one is
                    // trimmed before the message is wrapped.
                    msg = "保存成功，但同步添加关联记录时出错：" + msg.TrimEnd('；') + "。请尝试手工同步。";
                }
            }

            //保存附件
            string TempPath = Comm.AppPath + "Temp\\";
            // The destination folder is named after the configured database type.
            string strDir = Comm.AppPath + "UploadFiles\\" + Comm.Vars.DatabaseType.ToString() + "\\";
            foreach (string fileName in fullNames)
            {
                // The files move after the commit, so an exception here leaves the committed rows
                // in place.
                File.Move(TempPath + fileName, strDir + fileName);
            }

            //保存照片
            strDir = Comm.AppPath + "UploadPicts\\" + Comm.Vars.DatabaseType.ToString() + "\\";
            foreach (string fileName in filePaths)
            {
                File.Move(TempPath + fileName, strDir + fileName);
            }

            if (Comm.Vars.EnOperaLog)
            {
                Users.OperaLog("添加" + records.Count.ToString() + "条《" + t.Name + "》记录");
            }
            Reminds.CheckRemind(t);
            UpdateDirIndex(templets);
            Time.SetLastUpdatedTime();

            // New rows are found by builder and an exact LastModified equal to now, ordered by ID.
            // Other rows by the same user with the same timestamp would also match.
            sql = "select ID from [" + t.TableName + "] where Builder = @Builder and LastModified = " + Time.getSqlTimeString(now) + " order by ID";
            DbCommand search = db.GetSqlStringCommand(sql);
            db.AddInParameter(search, "Builder", DbType.String, curUserName);
            return getObjsInTemplet(t, search);
        }

        /// <summary>
        /// 根据对象实例字段定义将字符串转换为相应类型的对象实例。
        /// </summary>
        /// <param name="f">字段定义。</param>
        /// <param name="strValue">要转换的字符串。</param>
        /// <returns></returns>
        public static object ParseFieldValue(Field f, string strValue)
        {
            // A null or empty input gives null for every field type.
            if (string.IsNullOrEmpty(strValue)) return null;

            DbType t = Fields.getDbtype(f);
            bool b;
            switch (t)
            {
                // Text that cannot be parsed as a boolean yields false rather than an error.
                case DbType.Boolean: return Util.TryParseBool(strValue, out b) ? b : false;
                case DbType.String:
                    if (f.DataType == DataType.MultipleList)
                    {
                        // Multiple-choice values are wrapped in '|' on both ends, so "a|b|"
                        // becomes "|a|b|".
                        return '|' + strValue.Trim('|') + '|';
                    }
                    if (f.DataType == DataType.HyperLink)
                    {
                        // Hyperlinks keep their first two '|' parts; a single value is doubled, so
                        // "abc" becomes "abc|abc".
                        string[] vals = strValue.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                        if (vals.Length > 1) return vals[0] + "|" + vals[1];
                        return strValue + "|" + strValue;
                    }
                    return strValue;
                case DbType.DateTime:
                    if (strValue.ToLower() == "now")
                    {
                        // "now", matched case-insensitively, becomes the current time formatted
                        // with Time.Default and parsed back, so it keeps only what that format
                        // holds.
                        return DateTime.Parse(DateTime.Now.ToString(Time.Default));
                    }
                    else
                    {
                        DateTime dt;
                        if (DateTime.TryParse(strValue, out dt))
                        {
                            return dt;
                        }
                        else
                        {
                            throw new Exception("“" + strValue + "”不是一个有效的日期时间值！");
                        }
                    }
                // Both Double and Decimal fields are returned as double.
                case DbType.Double: case DbType.Decimal:
                    double d;
                    if (!double.TryParse(strValue, out d))
                        throw new Exception("“" + strValue + "”不是一个有效的数值！");
                    return d;
            }
            throw new Exception("意外的DbType枚举值！");
        }

        /// <summary>
        /// 自动编号。
        /// </summary>
        private static string AutoNumber(Database db, DbTransaction trans, Field f, string tableName, Dictionary<int, int> fieldLastSerial, DateTime now)
        {
            // A null field gives null; a non-auto-number field or one without a rule throws.
            if (f == null) return null;
            if (f.DataType != DataType.AutoNumber || f.AutoNumberRule == null)
                throw new Exception("字段“" + f.Name + "”不是一个有效的自动编号类型字段！");

            AutoNumberRule r = f.AutoNumberRule;
            // Random numbers are the prefix, an 8-character code and the suffix, with no
            // uniqueness check.
            if (r.RandomString)
                return r.Prefix + Util.RanCode(8) + r.Suffix;

            string strNumber = r.Prefix;
            // The time part uses the current clock, not the now argument.
            if (!string.IsNullOrEmpty(r.TimeFormat))
                strNumber += DateTime.Now.ToString(r.TimeFormat);

            if (r.SerialDigit > 0)  //有流水号的情况下要检查
            {
                int lastSerial;
                // A serial already generated in this batch is reused from the dictionary;
                // otherwise the stored last serial is loaded.
                if (!fieldLastSerial.TryGetValue(f.ID, out lastSerial))
                {
                    lastSerial = getLastSerialValue(f.ID);
                }

                if (!LockAutoNumber(f.ID))
                {
                    throw new Exception("字段“" + f.Name + "”正被锁定，请稍候再试！");
                }

                // The entry is written right after locking, so that UnlockAutoNumber in the
                // caller's finally block sees the field even if a later step throws.
                fieldLastSerial[f.ID] = lastSerial;

                int serial;
                // A new period restarts at SerialInitValue; within a period, a negative last
                // serial also starts there, otherwise the last serial plus StepValue is used.
                // Example: last 41, step 1, 4 digits, prefix "A" gives "A" + time + "0042" +
                // suffix.
                if (r.NumberPeriod != NumberPeriod.None && !InSamePeriod(f.ID, now, r.NumberPeriod))
                {
                    //处于新的自动编号周期
                    serial = r.SerialInitValue;
                }
                else
                {
                    //还是前一个自动编号周期
                    serial = lastSerial < 0 ? r.SerialInitValue : lastSerial + r.StepValue;
                }

                string str = strNumber + serial.ToString().PadLeft((int)r.SerialDigit, '0') + r.Suffix;
                DbCommand countCmd = db.GetSqlStringCommand("select count(*) from [" + tableName + "] where [" + f.FieldName + "] = @Number");
                db.AddInParameter(countCmd, "Number", DbType.String, str);
                // Taken numbers are skipped by stepping until a free one is found. PadLeft never
                // truncates, so serial 12345 with 4 digits stays "12345".
                while ((int)db.ExecuteScalar(countCmd, trans) > 0)
                {
                    //自动编号字段值被占用：编号已经被使用。
                    serial += r.StepValue;
                    str = strNumber + serial.ToString().PadLeft((int)r.SerialDigit, '0') + r.Suffix;
                    countCmd.Parameters[0].Value = str;
                }
                // The serial actually used becomes the base for the next row and the value written
                // by setLastSerialValue.
                fieldLastSerial[f.ID] = serial;
                strNumber = str;
            }
            else
            {
                // Without a serial the number is fixed by prefix, time and suffix, so an existing
                // value cannot be stepped past and the save fails.
                strNumber += r.Suffix;
                DbCommand countCmd = db.GetSqlStringCommand("select count(*) from [" + tableName + "] where [" + f.FieldName + "] = @Number");
                db.AddInParameter(countCmd, "Number", DbType.String, strNumber);
                bool existInTable = (int)db.ExecuteScalar(countCmd, trans) > 0;
                if (existInTable)
                {
                    throw new Exception("根据字段“" + f.Name + "”的自动编号规则生成的编号“" + strNumber + "”已经存在！" + (r.SerialDigit > 0 ? "" : "请稍后再试。"));
                }
            }
            return strNumber;
        }

        /// <summary>
        /// 判断文件名在指定目录下解析后是否仍位于该目录内。
        /// </summary>
        private static bool IsInDirectory(string dir, string name)
        {
            // A trailing separator is added so that "Temp" cannot match a sibling such as "Temp2".
            // The length test rejects a name that resolves to the directory itself.
            string baseDir = Path.GetFullPath(dir);
            if (!baseDir.EndsWith(Path.DirectorySeparatorChar.ToString()))
            {
                baseDir += Path.DirectorySeparatorChar;
            }
            string full = Path.GetFullPath(Path.Combine(baseDir, name));
            return full.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) && full.Length > baseDir.Length;
        }
        #endregion

        #region 对象实例查询
        /// <summary>
        /// 更新模板目录索引表。
        /// </summary>
        /// <param name="templets">模板集合。</param>
        public static void UpdateDirIndex(List<Templet> templets, System.Data.Common.DbTransaction trans = null)
        {
            if (templets != null && templets.Count > 0)
            {
                Database db = DatabaseFactory.CreateDatabase();
                // The template IDs are collected so that one delete clears the index rows of every
                // listed template before the per-template inserts.
                List<int> tids = templets.ConvertAll<int>(
                    delegate(Templet item) { return item.ID; }
                    );
                // The index rows for these templates are removed and then rebuilt from the current
                // DirID values. Rows with DirID below 0 are left out.
                // In a caller's transaction (trans) the index is rebuilt inside it: another connection would wait on its locks.
                string del = "delete from DirIndex where TempletID in (" + Util.IntsToString(tids, ",", false) + ")";
                if (trans == null) db.ExecuteNonQuery(CommandType.Text, del); else db.ExecuteNonQuery(trans, CommandType.Text, del);
                foreach (Templet t in templets)
                {
                    string ins = "insert into DirIndex (TempletID,DirID) select DISTINCT " + t.ID.ToString() + ",DirID from [" + t.TableName + "] where DirID > -1";
                    if (trans == null) db.ExecuteNonQuery(CommandType.Text, ins); else db.ExecuteNonQuery(trans, CommandType.Text, ins);
                }
            }
        }

        /// <summary>
        /// 根据字段实例ID和对象实例ID，查询字段实例所在对象实例的指定字段值。
        /// </summary>
        /// <param name="fid">字段实例ID。</param>
        /// <param name="rid">对象实例ID。</param>
        /// <returns></returns>
        public static object getValue(int fid, int rid)
        {
            Field f = Fields.getFieldById(fid);
            if (f == null) return null;

            // Dynamic fields are read from the fully loaded object item rather than from a column.
            if (f.IsDynamicType)
            {
                ObjItem oi = getObjItem(f.TempletId, rid, true);
                return oi.Data[f];
            }
            else
            {
                Database db = DatabaseFactory.CreateDatabase();
                // ExecuteScalar yields null when no row has this ID, and DBNull when the column
                // holds null.
                string sql = "select [" + f.FieldName + "] from [" + (string)Templets.getAttribute(f.TempletId, "TableName") + "] where ID = " + rid.ToString();
                return db.ExecuteScalar(CommandType.Text, sql);
            }
        }

        /// <summary>
        /// 根据父模板字段实例ID和子模板中的一个对象实例，检索父模板中与子模板中对象实例字段值相同的对象实例ID。
        /// </summary>
        /// <param name="fidParent">父模板字段实例ID。</param>
        /// <param name="fidChild">子模板字段实例ID。</param>
        /// <param name="ridChild">子模板中的对象实例ID。</param>
        /// <returns></returns>
        public static int getRecordID(int fidParent, int fidChild, int ridChild)
        {
            Field fp = Fields.getFieldById(fidParent), fc = Fields.getFieldById(fidChild);
            // Returns -1 when either field is unknown, or when the child field is dynamic and so
            // cannot be used in the subquery.
            if (fp == null || fc == null || fc.IsDynamicType) return -1;

            string sql = "select [" + fc.FieldName + "] from [" + (string)Templets.getAttribute(fc.TempletId, "TableName") + "] where ID = " + ridChild.ToString();
            // The child value is used as a subquery, and the highest matching parent ID wins.
            // Example: child row 8 holds K1 and parent rows 3 and 5 hold K1, so the result is 5.
            sql = "select max(ID) from [" + (string)Templets.getAttribute(fp.TempletId, "TableName") + "] where [" + fp.FieldName + "] in (" + sql + ")";

            Database db = DatabaseFactory.CreateDatabase();
            object o = db.ExecuteScalar(CommandType.Text, sql);
            // No matching parent gives null or DBNull, and both map to -1.
            if (!Util.IsDbNullOrNull(o))
            {
                return (int)o;
            }
            else
            {
                return -1;
            }
        }

        /// <summary>
        /// 根据模板ID、字段名称和对象实例ID，查询字段值。
        /// </summary>
        /// <param name="tid">模板ID。</param>
        /// <param name="fieldName">字段名称。</param>
        /// <param name="rid">对象实例ID。</param>
        public static object getValue(int tid, string fieldName, int rid)
        {
            Database db;
            db = DatabaseFactory.CreateDatabase();
            string sql = "select [" + fieldName + "] from [" + (string)Templets.getAttribute(tid, "TableName") + "] where ID = " + rid.ToString();
            // Any failure of the direct column query falls back to loading the item and matching
            // by FieldName. The fallback returns null when no field matches.
            try
            {
                return db.ExecuteScalar(CommandType.Text, sql);
            }
            catch
            {
                ObjItem oi = getObjItem(tid, rid, true);
                foreach (KeyValuePair<Field, object> kp in oi.Data)
                {
                    if (kp.Key.FieldName == fieldName) return kp.Value;
                }
                return null;
            }
        }

        /// <summary>
        /// 根据模板内对象实例搜索条件设置表及对应的模板内对象实例排序设置表，查询满足要求的对象实例集合。
        /// </summary>
        /// <param name="setting">模板内对象实例搜索条件设置表。</param>
        /// <param name="templets">对象实例在其中搜索的模板集合。只有当setting.RestrictTemplet为false时才需要设置。</param>
        /// <param name="sort">对象实例在模板内的排序设置表。</param>
        /// <param name="filters">条件过滤集合，在登录状态下才可设置。</param>
        /// <returns></returns>
        public static List<ObjIndex> Search(SearchSetting setting, List<Templet> templets, SortSetting sort, List<Filter> filters)
        {
            if (setting.RestrictTemplet)
            {
                //查询模板内的记录
                Templet t = Templets.getTempletById(setting.TempletId);
                // Templates whose workflow disables data operations return null, not an empty
                // list.
                if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Disable) return null;

                if (sort == null)
                {
                    sort = t.ViewSetting.DefaultSort; //使用缺省排序设置
                }

                using (DbCommand cmd = getSearchCmd(setting, t, sort, filters, "ID"))
                {
                    // getSearchCmd may yield no command, and the search then returns null.
                    if (cmd == null) return null;
                    return getObjsInTemplet(t, cmd);
                }
            }
            else
            {
                //查询多个模板
                if (templets.Count == 0) return null;

                List<ObjIndex> list = new List<ObjIndex>();
                // ss is switched to single-template mode with field restriction off. Each
                // recursive call reuses it with only TempletId changed.
                SearchSetting ss = setting;
                ss.RestrictTemplet = true;
                ss.RestrictField = false;

                // With a directory restriction, DirIndex narrows the search to templates that have
                // rows in the directory, or in all its subdirectories when InAllLowerDir is set.
                if (setting.RestrictDir)
                {
                    string tids = "";
                    foreach (Templet t in templets)
                    {
                        tids += t.ID + ",";
                    }
                    string dirids = setting.DirId.ToString();
                    if (setting.InAllLowerDir)
                    {
                        dirids = Dirs.getSubDirIDs(setting.DirId);
                    }
                    string sql = "select DISTINCT [TempletID] from [DirIndex] where [DirID] in (" + dirids + ") and [TempletID] in (" + tids.TrimEnd(',') + ")";
                    Database db = DatabaseFactory.CreateDatabase();
                    using (IDataReader dr = db.ExecuteReader(CommandType.Text, sql))
                    {
                        while (dr.Read())
                        {
                            ss.TempletId = dr.GetInt32(0);
                            try
                            {
                                // The recursive call takes the single-template branch. An
                                // exception, including the ArgumentNullException that AddRange
                                // raises for a null result, is swallowed, so that template adds
                                // nothing.
                                list.AddRange(Search(ss, null, sort, filters));
                            }
                            catch { }
                        }
                    }
                }
                else
                {
                    foreach (Templet t in templets)
                    {
                        ss.TempletId = t.ID;
                        try
                        {
                            // Without a directory restriction every given template is searched,
                            // with the same skipping of failures and null results.
                            list.AddRange(Search(ss, null, sort, filters));
                        }
                        catch { }
                    }
                }

                return list;
            }
        }
        #endregion
    }
}
