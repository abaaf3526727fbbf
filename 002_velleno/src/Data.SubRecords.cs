/*
 * Copies a record's child rows into a new record across its template's relations, handing out
 * fresh auto numbers under a per-field lock, and counts recently changed rows per template.
 * CopySubRecords runs in one transaction. For each relation it inserts copies with an
 * insert…select, and for templates with auto-number fields it claims those fields through
 * LockAutoNumber and rewrites the numbers row by row. setLastSerialValue then stores the last
 * serials. The static LockingFields map and the cached Fields table in Comm.GlobalDs are shared
 * state guarded by Fields.fsLock, and InSamePeriod and getLastSerialValue read the Note and
 * ContentLen columns that setLastSerialValue writes. getLastUpdated stands apart and builds one
 * count query per visible template.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data;
using System.Security.Cryptography;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Xml.Serialization;
using velleno.Model;

namespace velleno
{
    /// <summary>
    /// 对实体项进行操作
    /// </summary>
    public static partial class Data
    {
        /// <summary>
        /// Maps a field ID to the owner holding its auto-number lock: the session ID during a web
        /// request, otherwise the managed thread ID. Entries are added and removed only under
        /// Fields.fsLock.
        /// </summary>
        private static Dictionary<int, string> LockingFields = new Dictionary<int, string>();

        /// <summary>
        /// 复制ObjItem的子记录
        /// </summary>
        /// <param name="tid"></param>
        /// <param name="rid"></param>
        /// <param name="newRid"></param>
        /// <returns></returns>
        public static void CopySubRecords(int tid, int rid, int newRid)
        {
            // tid names the parent template, rid is the source record's ID, and newRid is the copy
            // whose key values the children are attached to; with no relations nothing is copied.
            Templet loading = Templets.getTempletById(tid);
            if (loading == null || loading.Relations == null)
            {
                return;
            }

            //加载实体项
            ObjItem obj = getObjItem(tid, newRid, true);
            // The new record must already exist, because its key field values become the foreign
            // keys of the copied rows.
            if (obj == null)
            {
                throw new Exception("未找到复制的记录！");
            }

            Database db = DatabaseFactory.CreateDatabase();
            DbCommand cmdCopy, cmdKeyValue, cmdUpdate;
            string cpyCmdText, insCmdText, updCmdText;
            Field field;
            Templet tmpl;
            Dictionary<Field, DbParameter> AutoNumberPram;
            DateTime now = DateTime.Now;
            // Passed to AutoNumber for each generated value; its entries decide which serials
            // setLastSerialValue writes and which field locks are released in finally.
            Dictionary<int, int> fieldLastSerial = new Dictionary<int, int>();
            // Holds only the fields this call locked successfully, so only those are released at
            // the end.
            List<int> lockedFields = new List<int>();

            //数据库连接
            using (DbConnection conn = db.CreateConnection())
            {
                conn.Open();
                // All inserts, number updates and serial writes share this transaction, so a
                // failure in any relation also undoes the copies made for earlier relations.
                DbTransaction trans = conn.BeginTransaction();
                List<Field> fs;
                try
                {
                    foreach (Relation rl in loading.Relations)
                    {
                        if (rl.SynAdd)
                        {
                            continue;
                        }

                        // Scans the new record's values for the relation's key field. The break at
                        // the end of the body means at most one match is handled per relation, and
                        // a missing child template or foreign key field ends the scan for that
                        // relation.
                        foreach (KeyValuePair<Field, object> f in obj.Data)
                        {
                            if (f.Key.FieldName != rl.KeyField)
                            {
                                continue;
                            }
                            tmpl = Templets.getTemplet(rl.TempletTable);
                            if (tmpl == null)
                            {
                                break;
                            }
                            field = Fields.getField(tmpl.ID, rl.ForeignKeyField);
                            if (field == null)
                            {
                                break;
                            }

                            // The text is replaced once the column lists are built; the foreign
                            // key parameter can be added first because it does not depend on them.
                            cmdCopy = db.GetSqlStringCommand("placeholder");

                            //处理关系字段
                            updCmdText = "update [" + rl.TempletTable + "] set ";
                            cmdUpdate = db.GetSqlStringCommand(updCmdText);
                            AutoNumberPram = new Dictionary<Field, DbParameter>();

                            // The two lists stay aligned column by column: the foreign key takes
                            // the new record's key value, Builder, LastMender, SecLevel and DirID
                            // come from the source row, and LastModified is set to the copy time.
                            cpyCmdText = "[" + rl.ForeignKeyField + "],Builder,LastMender,LastModified,SecLevel,DirID";
                            insCmdText = "@" + rl.ForeignKeyField + ",Builder,LastMender," + Time.getSqlTimeString(now) + ",SecLevel,DirID";
                            db.AddInParameter(cmdCopy, rl.ForeignKeyField, Fields.getDbtype(field), f.Value);

                            //其它字段
                            fs = Fields.getFields(tmpl.ID, false, false);
                            foreach (Field fld in fs)
                            {
                                //排除动态类型的字段
                                if (fld.IsDynamicType)
                                {
                                    continue;
                                }

                                //关系字段已单独处理
                                if (fld.FieldName == rl.ForeignKeyField)
                                {
                                    continue;
                                }

                                // Each remaining column is appended to both lists at once, keeping
                                // insert columns and select expressions in the same positions.
                                cpyCmdText += "," + fld.FieldName;
                                insCmdText += ",";
                                // Variable fields are not copied from the source row; they get a
                                // literal built from now, so every row copied in this call gets
                                // the same value.
                                if (fld.DataType == DataType.Variable)
                                {
                                    VarSetting vs = (VarSetting)fld.Argument;
                                    Variable type = vs.VariableType;
                                    if (type == Variable.自增数字)
                                    {
                                        insCmdText += Time.getSqlTimeString(now);
                                    }
                                    else
                                    {
                                        insCmdText = insCmdText + "'" + getVariableValue(vs.VariableType, now)
                                            + "'";
                                    }
                                }
                                else
                                {
                                    insCmdText += fld.FieldName;
                                    // Auto-number columns are first copied as they are by the
                                    // insert and then overwritten per row by the update command,
                                    // whose parameter is remembered here so its value can be set
                                    // for each row.
                                    if (fld.DataType == DataType.AutoNumber)
                                    {
                                        updCmdText += fld.FieldName + " = @" + fld.FieldName + ",";
                                        db.AddInParameter(cmdUpdate, fld.FieldName, DbType.String);
                                        AutoNumberPram.Add(fld, cmdUpdate.Parameters[cmdUpdate.Parameters.Count - 1]);

                                        // If another session or thread already holds this field,
                                        // the whole copy stops, and the exception rolls back the
                                        // transaction.
                                        if (!LockAutoNumber(fld.ID))
                                        {
                                            throw new Exception("字段“" + fld.Name + "”正被锁定，无法自动生成编号！");
                                        }
                                        lockedFields.Add(fld.ID);
                                    }
                                }
                            }

                            // Picks the source children by matching their foreign key against the
                            // source record's key value; with rid 7 it copies every child row
                            // whose foreign key equals the key field of parent row 7.
                            cmdCopy.CommandText = "insert into [" + rl.TempletTable + "] (" + cpyCmdText
                                + ") select " + insCmdText + " from [" + rl.TempletTable + "] where [" + rl.ForeignKeyField
                                + "] in (select [" + rl.KeyField + "] from [" + loading.TableName
                                + "] where ID = " + rid.ToString() + ")";

                            int rcnt = db.ExecuteNonQuery(cmdCopy, trans);

                            // Without auto-number fields no update is needed and the relation is
                            // done.
                            if (AutoNumberPram.Count <= 0)
                            {
                                break;
                            }

                            // Drops the trailing comma left by the set list, e.g. "set A = @A,B =
                            // @B," becomes "set A = @A,B = @B where ID = @ID".
                            updCmdText = updCmdText.TrimEnd(',') + " where ID = @ID";
                            cmdUpdate.CommandText = updCmdText;
                            db.AddInParameter(cmdUpdate, "ID", DbType.Int32);

                            cmdKeyValue = db.GetSqlStringCommand("select ID from [" + rl.TempletTable + "] where ["
                                + rl.ForeignKeyField + "] = @KeyValue order by ID");
                            db.AddInParameter(cmdKeyValue, "KeyValue", Fields.getDbtype(field), f.Value);

                            // rcnt only sizes the list. The IDs come from the query, which reads
                            // every row now carrying the new key value in ID order, so numbers are
                            // handed out in insertion order.
                            List<int> ids = new List<int>(rcnt);
                            // The reader is closed before the updates run, since they go through
                            // the same connection and transaction.
                            using (IDataReader idr = db.ExecuteReader(cmdKeyValue, trans))
                            {
                                while (idr.Read())
                                {
                                    ids.Add(idr.GetInt32(0));
                                }
                            }
                            foreach (int id in ids)
                            {
                                foreach (KeyValuePair<Field, DbParameter> pf in AutoNumberPram)
                                {
                                    // Each row gets a new number for each auto-number field;
                                    // AutoNumber receives the shared fieldLastSerial and the copy
                                    // time on every call.
                                    pf.Value.Value = AutoNumber(db, trans, pf.Key, rl.TempletTable, fieldLastSerial, now);
                                }

                                cmdUpdate.Parameters[Comm.ParamPrefix + "ID"].Value = id;
                                db.ExecuteNonQuery(cmdUpdate, trans);
                            }
                            break;
                        }
                    }

                    // Serial values are stored only when some number was generated, and before the
                    // commit so they belong to the same transaction.
                    if (fieldLastSerial.Count > 0)
                    {
                        setLastSerialValue(db, trans, fieldLastSerial, now);
                    }

                    trans.Commit();
                }
                catch //撤消事务
                {
                    // Rollback undoes every copy, and the rethrow passes the original exception on
                    // to the caller.
                    trans.Rollback();
                    throw;
                }
                finally//解锁
                {
                    // Releases both the fields that received numbers and the fields locked while
                    // building commands, whether the copy succeeded or failed.
                    if (fieldLastSerial.Count > 0)
                    {
                        UnlockAutoNumber(fieldLastSerial.Keys);
                    }
                    UnlockAutoNumber(lockedFields);
                }
            }
        }

        /// <summary>
        /// 锁定一个自动编号，发方成功返回true
        /// </summary>
        /// <param name="fid"></param>
        /// <returns></returns>
        public static bool LockAutoNumber(int fid)
        {
            // Shares Fields.fsLock with the unlock and serial-update code, so lock checks and
            // serial writes never interleave.
            lock (Fields.fsLock)
            {
                // A second call from the same session, or from the same thread outside a web
                // request, is treated as the same owner.
                string sessionID = System.Web.HttpContext.Current == null
                    ? System.Threading.Thread.CurrentThread.ManagedThreadId.ToString()
                    : System.Web.HttpContext.Current.Session.SessionID;
                // An unclaimed field is claimed at once; a claimed field succeeds only for the
                // same owner, and that call adds no new entry.
                if (!LockingFields.ContainsKey(fid))
                {
                    LockingFields.Add(fid, sessionID);
                    return true;
                }
                else
                {
                    //获取锁定字段的会话ID是否是当前会话
                    return LockingFields[fid] == sessionID;
                }
            }
        }

        /// <summary>
        /// 解锁一组被锁定的编号
        /// </summary>
        /// <param name="fids"></param>
        internal static void UnlockAutoNumber(ICollection<int> fids)
        {
            // Removes entries whatever their owner; Dictionary.Remove ignores IDs that are not
            // present, so unlocked or repeated IDs in fids do no harm.
            lock (Fields.fsLock)
            {
                foreach (int id in fids)
                {
                    LockingFields.Remove(id);
                }
            }
        }

        /// <summary>
        /// 两个时间是否是在同一时段内
        /// </summary>
        /// <param name="fid"></param>
        /// <param name="time"></param>
        /// <param name="period"></param>
        /// <returns></returns>
        internal static bool InSamePeriod(int fid, DateTime time, NumberPeriod period)
        {
            // Looks the field up by primary key in the cached Fields table; its Note column holds
            // the time that setLastSerialValue wrote with the last serial.
            DataRow row = Comm.GlobalDs.Tables["Fields"].Rows.Find(fid);
            if (row == null)
            {
                return false;
            }

            string tms = row["Note"] as string;
            DateTime source;
            // A missing or unparseable time counts as a different period.
            if (!DateTime.TryParse(tms, out source))
            {
                return false;
            }

            // Each period compares from the year down; for example, two times in March and April
            // of the same year match for Year but not for Month.
            switch (period)
            {
                case NumberPeriod.Day:
                    return source.Year == time.Year && source.Month == time.Month && source.Day == time.Day;
                case NumberPeriod.Month:
                    return source.Year == time.Year && source.Month == time.Month;
                case NumberPeriod.Year:
                    return source.Year == time.Year;
                default:
                    throw new Exception("意外的NumberPeriod枚举值：" + period.ToString());
            }
        }

        /// <summary>
        /// 取得字段最后一次的自动增加数字
        /// </summary>
        /// <param name="fid"></param>
        /// <returns></returns>
        internal static int getLastSerialValue(int fid)
        {
            // ContentLen holds the last serial stored by setLastSerialValue; -1 signals a field
            // not found in the cache.
            DataRow row = Comm.GlobalDs.Tables["Fields"].Rows.Find(fid);
            if (row == null)
            {
                return -1;
            }

            return (int)row["ContentLen"];
        }

        /// <summary>
        /// 设置指定自增数字的最后一次的值
        /// </summary>
        /// <param name="db"></param>
        /// <param name="trans"></param>
        /// <param name="fieldLastSerial"></param>
        /// <param name="now"></param>
        internal static void setLastSerialValue(Database db, DbTransaction trans,
            Dictionary<int, int> fieldLastSerial, DateTime now)
        {
            lock (Fields.fsLock)
            {
                // Formats the time with Time.Default, which is the text InSamePeriod later parses
                // back from Note.
                string tms = now.ToString(Time.Default);
                foreach (KeyValuePair<int, int> kv in fieldLastSerial)
                {
                    // Negative values are skipped, so neither the database nor the cache changes
                    // for those fields.
                    if (kv.Value >= 0)
                    {
                        db.ExecuteNonQuery(trans, CommandType.Text,
                            "update Fields set ContentLen = " + kv.Value.ToString()
                             + ", [Note] = '" + tms + "' where ID = " + kv.Key.ToString());

                        // The cached row is updated inside fsLock so it stays in step with the
                        // database for getLastSerialValue and InSamePeriod.
                        DataRow row = Comm.GlobalDs.Tables["Fields"].Rows.Find(kv.Key);
                        if (row != null)
                        {
                            row["ContentLen"] = kv.Value;
                            row["Note"] = tms;
                        }
                    }
                }

                // Accepts the edits so the cache holds them as current values rather than pending
                // changes.
                Comm.GlobalDs.Tables["Fields"].AcceptChanges();
            }
        }

        #region 记录所有模板的最后修改记录
        /// <summary>
        /// 取得指定用户所有模板的最后修改情况：模板ID，模板名称，修改记录数目
        /// </summary>
        /// <param name="userName"></param>
        /// <param name="span"></param>
        /// <returns>|模板ID|=模板名|修改记录数|</returns>
        public static Dictionary<int, KeyValuePair<string, int>> getLastUpdated(string userName, DateSpan span)
        {
            //1.取得该用户所有有查看此记录的权限的模板
            //2.计算指定时间段内可查看的修改记录数目
            Dictionary<int, KeyValuePair<string, int>> cDt = new Dictionary<int, KeyValuePair<string, int>>();
            // Turns span into start and end times; the between test includes both ends.
            KeyValuePair<DateTime, DateTime> datePoints = getDatePoints(span);
            string cmdText;
            string sqlCondition = "LastModified between "
                + Time.getSqlTimeString(datePoints.Key) + " and " + Time.getSqlTimeString(datePoints.Value);

            // Only templates returned for Read power are considered, and each one is then checked
            // against its own TempletPower.
            List<Templet> templets = Templets.getTemplets(OperatePower.Read, false);
            TempletPower tp;
            int rst;
            bool byBuilder;
            Database db = DatabaseFactory.CreateDatabase();
            foreach (Templet tmpl in templets)
            {
                tp = Power.getTempletPower(tmpl.ID);
                if (!tp.Visible)
                {
                    continue;
                }

                byBuilder = false;
                // The query depends on the main power. With Write and ReadPower 2, a changed row
                // at SecLevel 3 counts only if its Builder equals userName, while with Read it
                // never counts.
                switch (tp.MainPower)
                {
                    case OperatePower.None:
                        continue;
                    case OperatePower.Read:
                        cmdText = "select count(*) from [" + tmpl.TableName + "] where SecLevel <= "
                            + tp.ReadPower + " and " + sqlCondition;
                        break;
                    case OperatePower.Write:
                        // A ReadPower of -1 or less leaves nothing to count.
                        if (tp.ReadPower <= -1)
                        {
                            continue;
                        }
                        else if (tp.AdminMadeByOther)
                        {
                            // AdminMadeByOther removes both the level filter and the builder
                            // filter.
                            cmdText = "select count(*) from [" + tmpl.TableName + "] where " + sqlCondition;
                        }
                        else
                        {
                            cmdText = "select count(*) from [" + tmpl.TableName + "] where (SecLevel <= "
                                + tp.ReadPower + " or Builder = @Builder) and " + sqlCondition;
                            byBuilder = true;
                        }
                        break;
                    case OperatePower.All:
                        cmdText = "select count(*) from [" + tmpl.TableName + "] where " + sqlCondition;
                        break;
                    default:
                        throw new Exception("意外的模板权限枚举值！");
                }
                using (DbCommand cmd = db.GetSqlStringCommand(cmdText))
                {
                    if (byBuilder)
                    {
                        db.AddInParameter(cmd, "Builder", DbType.String, userName);
                    }
                    // userName is bound as a parameter only when the query filters on Builder.
                    rst = (int)db.ExecuteScalar(cmd);
                }
                // Templates with no changes in the range are left out of the result.
                if (rst > 0)
                {
                    cDt.Add(tmpl.ID, new KeyValuePair<string, int>(tmpl.Name, rst));
                }
            }

            return cDt;
        }
        #endregion
    }
}
