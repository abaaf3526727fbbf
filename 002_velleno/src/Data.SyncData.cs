/*
 * Works out date ranges for period choices, looks up row IDs by key, syncs a related table with
 * its master table, gathers phone numbers and mail addresses, and checks auto-complete values
 * against their source. getDatePoints builds the range from a single reading of the clock.
 * SyncData runs its deletes, inserts and auto-numbering in one transaction, and uses a shared
 * dictionary to pass locked serial fields between AutoNumber, setLastSerialValue and
 * UnlockAutoNumber. getMobileNumbers and getMailAddrs add a non-empty filter to the caller's
 * setting and then read one field through getCmdByDataReader. The three CheckAcLimit overloads
 * split each value and test every piece with GetCompletionList.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Management;
using System.Linq;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    /// <summary>
    /// 实体相关的数据库操作类。
    /// </summary>
    public static partial class Data
    {
        /// <summary>
        /// 获取指定时间区间的开始和结束点。
        /// </summary>
        /// <param name="dateSpan">日期区间方案。</param>
        /// <returns>键值对，Key为开始时间，Value为结束时间。</returns>
        public static KeyValuePair<DateTime, DateTime> getDatePoints(DateSpan dateSpan)
        {
            // The nested switch picks begin from the DatePart and DateSection pair. For Previous,
            // Current and Next, end is derived from begin further down, and for Last and Future it
            // is now.
            DateTime begin, end;
            // The clock is read once here, so every branch and the final end all measure from the
            // same instant.
            DateTime now = DateTime.Now;
            switch (dateSpan.DatePart)
            {
                case DatePart.Previous:
                    switch (dateSpan.DateSection)
                    {
                        case DateSection.Month:
                            // AddDays(1 - Day) moves to the 1st of the month and keeps the time of
                            // day. Going to the 1st before shifting the month stops AddMonths from
                            // clamping the day: 15 March becomes 1 March, then 1 February.
                            begin = now.AddDays(1 - now.Day).AddMonths(-1);
                            break;
                        case DateSection.Week:
                            // DayOfWeek formatted with "d" is its number, 0 for Sunday to 6 for
                            // Saturday. (n + 6) % 7 counts the days since Monday, so subtracting it
                            // moves back to Monday, and the extra -7 steps one week further back.
                            begin = now.AddDays(-((Convert.ToInt32(now.DayOfWeek.ToString("d")) + 6) % 7) - 7);
                            break;
                        case DateSection.Quarter:
                            // (Month - 1) % 3 is the month's offset inside its quarter. AddDays(1 -
                            // Day) first moves to the 1st of the month; for May the offset is 1, so
                            // -3 - 1 then moves back to January.
                            begin = now.AddDays(1 - now.Day).AddMonths(-3 - (now.Month - 1) % 3);
                            break;
                        case DateSection.Year:
                            // This starts at midnight on 1 January of the previous year, so no
                            // time trimming is needed for it.
                            begin = new DateTime(now.Year - 1, 1, 1);
                            break;
                        case DateSection.Day:
                            // This is yesterday at the current time of day; the time is cut to
                            // midnight once end has been set.
                            begin = now.AddDays(-1);
                            break;
                        default:
                            throw new Exception("意外的DateSection枚举值！");
                    }
                    break;
                case DatePart.Current:
                    switch (dateSpan.DateSection)
                    {
                        case DateSection.Month:
                            // This is the 1st of the current month, with the time of day still
                            // attached.
                            begin = now.AddDays(1 - now.Day);
                            break;
                        case DateSection.Week:
                            // Here (n + 6) % 7 is the number of days since Monday. For Sunday (n =
                            // 0) it is 6, so Sunday falls in the week that began six days earlier.
                            begin = now.AddDays(-((Convert.ToInt32(now.DayOfWeek.ToString("d")) + 6) % 7));
                            break;
                        case DateSection.Quarter:
                            // This moves back to the first month of the current quarter. For
                            // August the offset is (8 - 1) % 3 = 1, so the result is 1 July.
                            begin = now.AddDays(1 - now.Day).AddMonths(-((now.Month - 1) % 3));
                            break;
                        case DateSection.Year:
                            begin = new DateTime(now.Year, 1, 1);
                            break;
                        case DateSection.Day:
                            // Begin is now, and end later stretches to 23:59:59 of today.
                            begin = now;
                            break;
                        default:
                            throw new Exception("意外的DateSection枚举值！");
                    }
                    break;
                case DatePart.Next:
                    switch (dateSpan.DateSection)
                    {
                        case DateSection.Month:
                            // Moving to the 1st before AddMonths(1) matters. From 31 January,
                            // AddMonths alone would clamp to the end of February, but this path
                            // gives 1 February.
                            begin = now.AddDays(1 - now.Day).AddMonths(1);
                            break;
                        case DateSection.Week:
                            // This is Monday of next week: the Monday of this week plus seven
                            // days.
                            begin = now.AddDays(-((Convert.ToInt32(now.DayOfWeek.ToString("d")) + 6) % 7) + 7);
                            break;
                        case DateSection.Quarter:
                            // This moves to the 1st of the month and then forward to the first
                            // month of the next quarter. For May this is the 1st, then +2 months
                            // to July.
                            begin = now.AddDays(1 - now.Day).AddMonths(3 - (now.Month - 1) % 3);
                            break;
                        case DateSection.Year:
                            // This is midnight on 1 January of next year.
                            begin = new DateTime(now.Year + 1, 1, 1);
                            break;
                        case DateSection.Day:
                            // This is tomorrow at the current time of day; it is trimmed to whole
                            // days further down.
                            begin = now.AddDays(1);
                            break;
                        default:
                            throw new Exception("意外的DateSection枚举值！");
                    }
                    break;
                case DatePart.Last:
                    switch (dateSpan.DateSection)
                    {
                        case DateSection.Month:
                            // Last is a rolling window that ends now. Begin goes back SectionNum
                            // units and keeps the time of day. AddMonths clamps the day, so 31 May
                            // minus 3 months gives the last day of February.
                            begin = now.AddMonths(-1 * dateSpan.SectionNum);
                            break;
                        case DateSection.Week:
                            // With a SectionNum of 2, this is fourteen days before now.
                            begin = now.AddDays(-7 * dateSpan.SectionNum);
                            break;
                        case DateSection.Quarter:
                            // A quarter is treated as three calendar months counted back from now,
                            // not aligned to quarter boundaries.
                            begin = now.AddMonths(-3 * dateSpan.SectionNum);
                            break;
                        case DateSection.Year:
                            // AddYears clamps 29 February to 28 February when the target year has
                            // no leap day.
                            begin = now.AddYears(-1 * dateSpan.SectionNum);
                            break;
                        case DateSection.Day:
                            begin = now.AddDays(-1 * dateSpan.SectionNum);
                            break;
                        default:
                            throw new Exception("意外的DateSection枚举值！");
                    }
                    break;
                case DatePart.Future:
                    switch (dateSpan.DateSection)
                    {
                        case DateSection.Month:
                            // Future moves begin forward from now by SectionNum units and keeps
                            // the time of day.
                            begin = now.AddMonths(dateSpan.SectionNum);
                            break;
                        case DateSection.Week:
                            begin = now.AddDays(7 * dateSpan.SectionNum);
                            break;
                        case DateSection.Quarter:
                            begin = now.AddMonths(3 * dateSpan.SectionNum);
                            break;
                        case DateSection.Year:
                            begin = now.AddYears(dateSpan.SectionNum);
                            break;
                        case DateSection.Day:
                            begin = now.AddDays(dateSpan.SectionNum);
                            break;
                        default:
                            throw new Exception("意外的DateSection枚举值！");
                    }
                    break;
                default:
                    // Any DatePart not handled above throws, so the caller gets no range.
                    throw new Exception("意外的DatePart枚举值！");
            }

            // Only calendar-aligned parts (Previous, Current, Next) get an end derived from begin.
            // For the rolling parts, Last and Future, end is now.
            if (dateSpan.DatePart != DatePart.Last && dateSpan.DatePart != DatePart.Future)
            {
                switch (dateSpan.DateSection)
                {
                    case DateSection.Month:
                        // Begin is a 1st of the month here, so adding a month and subtracting a
                        // day gives the last day of that month. For example, 1 February becomes 1
                        // March, then the last day of February.
                        end = begin.AddMonths(1).AddDays(-1);
                        break;
                    case DateSection.Week:
                        // Begin is a Monday, so six days later is the Sunday that closes the week.
                        end = begin.AddDays(6);
                        break;
                    case DateSection.Quarter:
                        // Begin is the first day of a quarter, so this gives the last day of its
                        // third month. For example, 1 April gives 30 June.
                        end = begin.AddMonths(3).AddDays(-1);
                        break;
                    case DateSection.Year:
                        end = begin.AddYears(1).AddDays(-1);
                        break;
                    case DateSection.Day:
                        // A Day range starts and ends on the same date; the next two steps widen
                        // it to the full day.
                        end = begin;
                        break;
                    default:
                        throw new Exception("意外的DateSection枚举值！");
                }

                // The time of day is dropped, so the range starts at midnight.
                begin = begin.Date;
                // End becomes 23:59:59 of its last day, so a comparison to the second covers the
                // whole final day.
                end = end.Date.AddDays(1).AddSeconds(-1);
            }
            else
            {
                // Rolling windows end at the current moment, and their begin keeps the time of day
                // it had.
                end = now;
            }

            // The pair holds begin as Key and end as Value.
            return new KeyValuePair<DateTime, DateTime>(begin, end);
        }

        /// <summary>
        /// 根据指定的外键字段值，从指定的表中获取指定的自增字段Id值。
        /// </summary>
        /// <param name="templet">表对象。</param>
        /// <param name="foreignKeyField">代表外键字段的Field对象，必须从templet参数指定的表中获得。</param>
        /// <param name="keyValue">外键字段的值。</param>
        /// <returns>自增字段Id值，如果不存在则返回-1。</returns>
        public static int getIdByKey(Templet templet, Field foreignKeyField, object keyValue)
        {
            // This uses the default database from the Enterprise Library configuration.
            Database db = DatabaseFactory.CreateDatabase();
            // The table and column names are joined into the SQL text. Only the key value goes in
            // as a parameter, and that parameter is named after the field.
            DbCommand cmd = db.GetSqlStringCommand("select ID from " + templet.TableName + " where " + foreignKeyField.FieldName + " = @" + foreignKeyField.FieldName);
            // The parameter's DbType comes from the field definition, so keyValue must fit that
            // type.
            db.AddInParameter(cmd, foreignKeyField.FieldName, Fields.getDbtype(foreignKeyField), keyValue);
            // ExecuteScalar gives the first column of the first row. If several rows share the
            // key, only one ID comes back, and without an ORDER BY which one is not fixed.
            object obj = db.ExecuteScalar(cmd);
            // Null or DBNull means no row matched, and that is reported as -1.
            if (Util.IsDbNullOrNull(obj))
            {
                return -1;
            }
            else
            {
                // Unboxing with (int) needs the ID column to come back as Int32; any other numeric
                // type throws InvalidCastException.
                return (int)obj;
            }
        }

        /// <summary>
        /// 以实体的主键为标准对己建立 '实体关系' 的表执行相应的增加删除操作。
        /// </summary>
        /// <param name="t">带关系的主表实体对象。</param>
        /// <param name="r">从实体对象关系属性中获取。</param>
        /// <param name="synDelete">同步删除。</param>
        /// <param name="synAdd">同步增加。</param>
        /// <param name="msg">出错返回的消息。</param>
        /// <returns>操作成功则返回true。</returns>
        public static bool SyncData(Templet t, Relation r, bool synDelete, bool synAdd, out string msg)
        {
            // This fills in the current user and one timestamp, then delegates, so every inserted
            // row gets the same Builder and LastModified values.
            return SyncData(t, r, synDelete, synAdd, Util.getCurrentUserName(), DateTime.Now, out msg);
        }

        /// <summary>
        /// The internal overload lets callers pass the user and time explicitly instead of reading
        /// them here.
        /// </summary>
        internal static bool SyncData(Templet t, Relation r, bool synDelete, bool synAdd, string userName, DateTime now, out string msg)
        {
            // r.TempletTable names the related (child) table. templet is that table's definition
            // and t is the master table.
            Templet templet = Templets.getTemplet(r.TempletTable);
            // If the child table or the relation is no longer valid, the method returns false with
            // a message and does not throw.
            if (templet == null || !Templets.IsValidRelation(t.ID, r))
            {
                msg = "关系已失效！";
                return false;
            }
            // The write check applies to the child table. It sits before the try, so a missing
            // permission escapes as an exception and does not come back through msg.
            TempletPower tp = Power.getFreshTempletPower(templet.ID, userName);
            if (tp.MainPower < OperatePower.Write)
            {
                throw new Exception("同步操作失败：对《" + templet.Name + "》没有权限！");
            }

            // AutoNumber records the serial fields it locks in this dictionary. It is declared
            // outside the try so that the finally block can unlock them whether the work succeeds
            // or fails.
            Dictionary<int, int> dictLockedSerialField = new Dictionary<int, int>();
            Database db = DatabaseFactory.CreateDatabase();
            // The delete, the inserts and the serial updates share this one connection and
            // transaction, so they commit or roll back together.
            using (DbConnection conn = db.CreateConnection())
            {
                conn.Open();
                DbTransaction tran = conn.BeginTransaction();
                try
                {
                    // This deletes child rows whose foreign key no longer matches any KeyField
                    // value in the master table, which removes orphaned rows.
                    if (synDelete)
                    {
                        db.ExecuteNonQuery(tran, CommandType.Text, "delete a from [" + r.TempletTable + "] a where not exists (select [" + r.KeyField + "] from [" + t.TableName
                            + "] where [" + r.KeyField + "] = a.[" + r.ForeignKeyField + "])");
                    }

                    // This adds a child row for every master row that has no child row yet.
                    if (synAdd)
                    {
                        // 拼凑Insert语句
                        string sqlUserName = (userName ?? "").Replace("'", "''");
                        // fieldString and valueString grow in step and in the same order. The
                        // first value, [KeyField], is a column reference to the master row. The
                        // user name has its single quotes doubled so it can sit inside a SQL
                        // literal.
                        string fieldString = "[" + r.ForeignKeyField + "],Builder,LastMender,LastModified,SecLevel,DirID";
                        // The default security level and directory go in as literal numbers, and
                        // the shared timestamp goes in as a SQL time string.
                        string valueString = "[" + r.KeyField + "],'" + sqlUserName + "','" + sqlUserName + "'," + Time.getSqlTimeString(now) + "," + templet.DefaultSecLevel + "," + templet.DefaultDir;
                        // The foreign-key field definition gives the DbType for the key parameter.
                        Field fKeyField = Fields.getField(templet.ID, r.ForeignKeyField);
                        // The command is created before its text is known so that parameters can
                        // be added during the field loop; the text is set once the choice of
                        // branch is made.
                        DbCommand cmd = db.GetSqlStringCommand("placeholder");
                        // This parameter is added first, so the per-key loop can reach it as
                        // Parameters[0]. The INSERT…SELECT branch does not use it.
                        db.AddInParameter(cmd, r.ForeignKeyField, Fields.getDbtype(fKeyField));
                        // Each auto-number field maps to its own parameter so that it can be given
                        // a fresh value for every inserted row.
                        Dictionary<Field, DbParameter> dictAutoNumPars = new Dictionary<Field, DbParameter>();
                        List<Field> fields = Fields.getFields(templet.ID, false, false);
                        foreach (Field f in fields)
                        {
                            // 只补有默认值的字段，以及流水号和自动编号字段
                            if (!f.IsDynamicType && f.FieldName != r.ForeignKeyField && f.DataType != DataType.Signature
                                && f.DataType != DataType.Attribute && (!string.IsNullOrEmpty(f.DefaultVal) || f.DataType == DataType.Variable || f.DataType == DataType.AutoNumber))
                            {
                                fieldString += "," + f.FieldName;
                                // The comma is added before each value, which keeps valueString in
                                // the same column order as fieldString.
                                valueString += ",";
                                // Variable fields are resolved first and skip the switch through
                                // continue. They qualify even when DefaultVal is empty.
                                if (f.DataType == DataType.Variable)
                                {
                                    // f.Argument must hold a VarSetting. If the cast fails, the
                                    // exception is caught below and the transaction rolls back.
                                    VarSetting vs = (VarSetting)f.Argument;
                                    if (vs.VariableType == Variable.Now)
                                    {
                                        // Now becomes an unquoted SQL time string. Every other
                                        // variable kind is inserted as a quoted string from
                                        // getVariableValue.
                                        valueString += Time.getSqlTimeString(now);
                                    }
                                    else
                                    {
                                        valueString += "'" + getVariableValue(vs.VariableType, now) + "'";
                                    }
                                    continue;
                                }
                                // Apart from AutoNumber, the remaining types reach this switch
                                // only with a non-empty DefaultVal.
                                switch (f.DataType)
                                {
                                    case DataType.Text:
                                    case DataType.SpecialText:
                                    case DataType.SingleList:
                                        // Text-like defaults have their quotes doubled and are
                                        // wrapped in single quotes.
                                        valueString += "'" + f.DefaultVal.Replace("'", "''") + "'";
                                        break;
                                    case DataType.Numeric:
                                        // Numeric defaults are written into the SQL exactly as
                                        // stored.
                                        valueString += f.DefaultVal;
                                        break;
                                    case DataType.DateTime:
                                        // The value "now", in any letter case, maps to the shared
                                        // timestamp. Anything else goes through DateTime.Parse
                                        // with the current culture, and a parse failure rolls back
                                        // the whole sync.
                                        DateTime dt = f.DefaultVal.ToLower() == "now" ? now : DateTime.Parse(f.DefaultVal);
                                        valueString += Time.getSqlTimeString(dt);
                                        break;
                                    case DataType.MultipleList:
                                        // Multiple-choice values are stored with pipes at both
                                        // ends. For example, "a|b|" becomes "|a|b|".
                                        valueString += "'|" + f.DefaultVal.Trim('|') + "|'";
                                        break;
                                    case DataType.YesNo:
                                        bool b;
                                        // A default that cannot be parsed counts as false.
                                        if (!Util.TryParseBool(f.DefaultVal, out b))
                                        {
                                            b = false;
                                        }
                                        // Access takes true/false literals, and the other database
                                        // types take 1 and 0.
                                        if (Comm.Vars.DatabaseType == DatabaseType.Access)
                                        {
                                            valueString += b ? "true" : "false";
                                        }
                                        else
                                        {
                                            valueString += b ? "1" : "0";
                                        }
                                        break;
                                    case DataType.HyperLink:
                                        string defaultAreaCode;
                                        string defaultPhoneNo;
                                        // A default such as "010|12345" gives area "010" and
                                        // number "12345". A default with one part, such as
                                        // "12345", fills both parts and is stored as
                                        // "12345|12345".
                                        string[] defaults = f.DefaultVal.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                                        if (defaults.Length > 1)
                                        {
                                            defaultAreaCode = defaults[0];
                                            defaultPhoneNo = defaults[1];
                                        }
                                        else
                                        {
                                            defaultAreaCode = defaultPhoneNo = f.DefaultVal;
                                        }
                                        valueString += "'" + defaultAreaCode.Replace("'", "''") + "|" + defaultPhoneNo.Replace("'", "''") + "'";
                                        break;
                                    case DataType.AutoNumber:
                                        // Auto-number columns get a parameter placeholder, and its
                                        // value is set for each row in the per-key loop.
                                        valueString += "@" + f.FieldName;
                                        db.AddInParameter(cmd, f.FieldName, DbType.String);
                                        // The parameter just added is last in the collection, so
                                        // it is paired with its field here.
                                        dictAutoNumPars.Add(f, cmd.Parameters[cmd.Parameters.Count - 1]);
                                        break;
                                    default:
                                        // Any other data type that has a default throws, which
                                        // rolls back the sync.
                                        throw new Exception("意外的DataType枚举值！");
                                }
                            }
                        }

                        // With no auto-number fields, a single set-based INSERT…SELECT copies
                        // every master row that has no matching child row. [KeyField] in
                        // valueString is read from that master row.
                        if (dictAutoNumPars.Count == 0)
                        {
                            cmd.CommandText = "insert into [" + r.TempletTable + "] (" + fieldString + ") select " + valueString + " from [" + t.TableName
                                + "] a where not exists (select ID from [" + r.TempletTable + "] where [" + r.ForeignKeyField + "] = a.[" + r.KeyField + "])";
                            db.ExecuteNonQuery(cmd, tran);
                        }
                        else
                        {
                            // With auto-number fields, rows are inserted one at a time with
                            // VALUES, and the master column reference is replaced by the
                            // foreign-key parameter.
                            cmd.CommandText = "insert into [" + r.TempletTable + "] (" + fieldString + ") values (" + valueString.Replace("[" + r.KeyField + "]", "@" + r.ForeignKeyField) + ")";
                            List<object> keys = new List<object>();
                            // The missing keys are read into a list, and the reader is disposed
                            // before any insert runs on the same connection and transaction.
                            using (IDataReader reader = db.ExecuteReader(tran, CommandType.Text, "select [" + r.KeyField + "] from [" + t.TableName
                                + "] a where not exists (select ID from [" + r.TempletTable + "] where [" + r.ForeignKeyField + "] = a.[" + r.KeyField + "])"))
                            {
                                while (reader.Read())
                                {
                                    keys.Add(reader[0]);
                                }
                            }
                            foreach (object key in keys)
                            {
                                // Parameters[0] is the foreign-key parameter that was added before
                                // the field loop.
                                cmd.Parameters[0].Value = key;
                                // 可能存在多个自动编号字段，必须分别用新值
                                foreach (KeyValuePair<Field, DbParameter> kvp in dictAutoNumPars)
                                {
                                    // Each auto-number field gets a new value for every row.
                                    // AutoNumber records the serial fields it locks in the shared
                                    // dictionary.
                                    kvp.Value.Value = AutoNumber(db, tran, kvp.Key, r.TempletTable, dictLockedSerialField, now);
                                }
                                db.ExecuteNonQuery(cmd, tran);
                            }
                            // Once every row is inserted, the last serial values of the locked
                            // fields are saved inside the same transaction.
                            setLastSerialValue(db, tran, dictLockedSerialField, now);
                        }
                    }
                    // Changes become permanent only here. The remind check and the success message
                    // come after the commit.
                    tran.Commit();

                    Reminds.CheckRemind(templet);
                    msg = "已成功完成同步操作！";
                    return true;
                }
                catch (Exception ex)
                {
                    // 回滚事务
                    tran.Rollback();
                    // Any failure inside the try rolls back all deletes and inserts and returns
                    // the exception text through msg.
                    msg = ex.Message;
                    return false;
                }
                finally
                {
                    // The finally block runs on success and on failure, so serial locks taken by
                    // AutoNumber are always released.
                    if (dictLockedSerialField.Count > 0)
                    {
                        UnlockAutoNumber(dictLockedSerialField.Keys);
                    }

                    // Being in the finally block, the directory index refresh runs whenever synAdd
                    // is set and the table has a default directory, whatever the outcome.
                    if (synAdd && templet.DefaultDir > -1)
                    {
                        UpdateDirIndex(new List<Templet>() { templet });
                    }
                }
            }
        }

        /// <summary>
        /// 获取符合查询过滤条件的手机号字符串集合（分组），多个手机号之间用逗号分隔。
        /// 返回分组后的结果主要为了避免对短信发送服务器造成超长数据的压力。
        /// </summary>
        /// <param name="f">字符串类型Field对象。</param>
        /// <param name="setting">查询参数。</param>
        /// <param name="splitCount">每个分组的手机号码数量。</param>
        /// <param name="total">返回的手机号总数。</param>
        /// <returns>符合条件的手机号字符串集合（分组）。</returns>
        public static StringCollection getMobileNumbers(Field f, getData_setting setting, int splitCount, out int total)
        {
            StringCollection retObj = new StringCollection();
            // The caller's setting is changed: a filter is appended to setting.Filters, so the
            // condition stays on the object after the call, and each reuse adds another copy.
            if (setting.Filters == null)
            {
                setting.Filters = new List<Filter>();
            }
            // The extra filter, on the field's own table, requires the field to differ from "",
            // which leaves out empty numbers.
            Filter filter = new Filter();
            filter.TempletID = f.TempletId;
            FilterCondition fc = new FilterCondition();
            fc.DataType = DataType.SingleList;
            fc.FieldName = f.FieldName;
            fc.Operator = CondOperator.不等于;
            fc.Value1 = "";
            filter.Filters.Add(fc);
            setting.Filters.Add(filter);
            StringBuilder sb = new StringBuilder();
            total = 0;

            Database db = DatabaseFactory.CreateDatabase();
            // The pattern accepts an optional leading 0, then 1, then exactly ten digits. For
            // example, "12345678901" and "012345678901" match, but "2345678901" does not.
            Regex regex = new Regex(@"^0?1\d{10}$", RegexOptions.Compiled);
            string mobileno;
            // Dynamic fields are fetched with "*" and read by column name. Other fields are
            // fetched as a single column and read from index 0.
            if (f.IsDynamicType)
            {
                // getCmdByDataReader returns the SQL text and its parameters, and appendParams
                // copies those parameters onto the new command.
                KeyValuePair<string, DbParameterCollection> kvp = getCmdByDataReader(f.TempletId, "*", setting, true);
                DbCommand cmd = db.GetSqlStringCommand(kvp.Key);
                appendParams(cmd, kvp.Value);
                using (IDataReader reader = db.ExecuteReader(cmd))
                {
                    while (reader.Read())
                    {
                        mobileno = (string)reader[f.FieldName];
                        if (regex.IsMatch(mobileno))
                        {
                            sb.Append(mobileno + ",");
                            total += 1;
                            // Every splitCount valid numbers closes a group. With splitCount 3 and
                            // 7 valid numbers, the groups hold 3, 3 and 1. splitCount must be
                            // positive, since the modulo by zero throws.
                            if (total % splitCount == 0)
                            {
                                // The trailing comma is trimmed, so each group is a plain
                                // comma-separated list.
                                retObj.Add(sb.ToString().TrimEnd(','));
                                sb = new StringBuilder();
                            }
                        }
                    }
                }
            }
            else
            {
                KeyValuePair<string, DbParameterCollection> kvp = getCmdByDataReader(f.TempletId, f.FieldName, setting, true);
                DbCommand cmd = db.GetSqlStringCommand(kvp.Key);
                appendParams(cmd, kvp.Value);
                using (IDataReader reader = db.ExecuteReader(cmd))
                {
                    while (reader.Read())
                    {
                        // The single selected column is read as a string, with the same format
                        // check and grouping as the dynamic branch.
                        mobileno = reader.GetString(0);
                        if (regex.IsMatch(mobileno))
                        {
                            sb.Append(mobileno + ",");
                            total += 1;
                            if (total % splitCount == 0)
                            {
                                retObj.Add(sb.ToString().TrimEnd(','));
                                sb = new StringBuilder();
                            }
                        }
                    }
                }
            }

            // Any partial group left over is added here. If no number matched, the collection is
            // empty and total stays 0.
            if (sb.Length > 0)
            {
                retObj.Add(sb.ToString().TrimEnd(','));
            }
            return retObj;
        }

        /// <summary>
        /// 获取符合过滤条件的所有邮件地址。
        /// </summary>
        /// <param name="f">字符串类型的邮件地址Field对象。</param>
        /// <param name="setting">查询参数。</param>
        /// <returns>符合条件的邮件地址。</returns>
        public static StringCollection getMailAddrs(Field f, getData_setting setting)
        {
            // As with the phone numbers, the caller's setting gets an extra non-empty filter that
            // stays on it after the call.
            if (setting.Filters == null)
            {
                setting.Filters = new List<Filter>();
            }
            Filter filter = new Filter();
            filter.TempletID = f.TempletId;
            FilterCondition fc = new FilterCondition();
            fc.DataType = DataType.SingleList;
            fc.FieldName = f.FieldName;
            fc.Operator = CondOperator.不等于;
            fc.Value1 = "";
            filter.Filters.Add(fc);
            setting.Filters.Add(filter);

            Database db = DatabaseFactory.CreateDatabase();
            StringCollection retObj = new StringCollection();
            // The dynamic and fixed fields are read the same way as for phone numbers, but no
            // format check is applied and duplicates are kept.
            if (f.IsDynamicType)
            {
                KeyValuePair<string, DbParameterCollection> kvp = getCmdByDataReader(f.TempletId, "*", setting, true);
                DbCommand cmd = db.GetSqlStringCommand(kvp.Key);
                appendParams(cmd, kvp.Value);
                using (IDataReader reader = db.ExecuteReader(cmd))
                {
                    while (reader.Read())
                    {
                        retObj.Add((string)reader[f.FieldName]);
                    }
                }
            }
            else
            {
                KeyValuePair<string, DbParameterCollection> kvp = getCmdByDataReader(f.TempletId, f.FieldName, setting, true);
                DbCommand cmd = db.GetSqlStringCommand(kvp.Key);
                appendParams(cmd, kvp.Value);
                using (IDataReader reader = db.ExecuteReader(cmd))
                {
                    while (reader.Read())
                    {
                        retObj.Add(reader.GetString(0));
                    }
                }
            }
            return retObj;
        }

        /// <summary>
        /// 检查指定自动完成对象是否符合来源限制规则：每个值都可从来源表格里找到。
        /// </summary>
        /// <param name="dictAcFields">自动完成对象字典项。Key：自动完成控件对应的字段；Value：Field对象的自动完成对象。</param>
        /// <param name="fieldValues">字段值字典项。Key：字段；Value：指定字段提交的值。</param>
        /// <returns>如果符合规则则返回null，只要有一项不符合则返回自动完成控件对应的字段名称（说明）。</returns>
        public static string CheckAcLimit(Dictionary<Field, AutoComplete> dictAcFields, Dictionary<Field, object> fieldValues)
        {
            // With no auto-complete fields or no submitted values there is nothing to check, and
            // null means the values pass.
            if (dictAcFields == null || dictAcFields.Count == 0 || fieldValues == null)
            {
                return null;
            }
            foreach (KeyValuePair<Field, AutoComplete> kvp in dictAcFields)
            {
                AutoComplete ac = kvp.Value;
                // Only fields limited to their source and set to Top1 mode are checked.
                if (ac.LimitInSource && ac.ResultMode == QueryResultMode.Top1)
                {
                    Field field = kvp.Key;
                    object objVal;
                    // A field with no submitted value, or an empty one, is skipped.
                    if (fieldValues.TryGetValue(field, out objVal) && !Util.IsNullOrEmpty(objVal))
                    {
                        // dynCond starts as "_" and gains one "id:Base64(value)|" part per
                        // distinct target field. For example, target field 12 gives "_12:<Base64
                        // of its value>|".
                        string dynCond = "_";
                        if (ac.DynConditions != null && ac.DynConditions.Count > 0)
                        {
                            List<int> processedIds = new List<int>();
                            foreach (DynCondition dynCondition in ac.DynConditions)
                            {
                                Field targetField = Fields.getField(field.TempletId, dynCondition.TargetField);
                                // Targets that cannot be found, or that have already been added,
                                // are skipped, so each target field appears at most once.
                                if (targetField == null || processedIds.Contains(targetField.ID)) continue;

                                object dynObj;
                                // A target with no entry in fieldValues is left out of dynCond.
                                if (fieldValues.TryGetValue(targetField, out dynObj))
                                {
                                    string dynValue = Util.ObjectToString(dynObj);
                                    dynCond += targetField.ID.ToString() + ":" + Util.EncodeBase64(dynValue) + "|";
                                    processedIds.Add(targetField.ID);
                                }
                            }
                        }

                        // 检查每个值是否存在
                        string value = Util.ObjectToString(objVal);
                        string[] values;
                        // With no delimiters the whole value is checked as one piece. Otherwise
                        // empty pieces are dropped, so with ",;" the value "a,,b" is checked as
                        // "a" and "b".
                        if (string.IsNullOrEmpty(ac.DelimiterChars))
                        {
                            values = new string[] { value };
                        }
                        else
                        {
                            values = value.Split(ac.DelimiterChars.ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                        }
                        foreach (string val in values)
                        {
                            // If any piece has no completion, the whole check fails and the
                            // field's display name is returned. The first failing field in
                            // dictionary order is the one reported.
                            string[] completions = GetCompletionList(val, 2, field.ID.ToString(), dynCond);
                            if (completions == null || completions.Length < 1)
                            {
                                return field.Name;
                            }
                        }
                    }
                }
            }
            // Null means every checked value was found in its source.
            return null;
        }

        /// <summary>
        /// This overload runs the same check but reads values from command parameters named
        /// ParamPrefix + "P" + field ID. For example, field 7 is read from prefix + "P7".
        /// </summary>
        private static string CheckAcLimit(Dictionary<Field, AutoComplete> dictAcFields, DbParameterCollection parameters)
        {
            if (dictAcFields == null || dictAcFields.Count == 0 || parameters == null)
            {
                return null;
            }
            foreach (KeyValuePair<Field, AutoComplete> kvp in dictAcFields)
            {
                AutoComplete ac = kvp.Value;
                if (ac.LimitInSource && ac.ResultMode == QueryResultMode.Top1)
                {
                    Field field = kvp.Key;
                    // The parameter is looked up by name.
                    object objVal = parameters[Comm.ParamPrefix + "P" + field.ID.ToString()].Value;
                    if (!Util.IsNullOrEmpty(objVal))
                    {
                        string dynCond = "_";
                        if (ac.DynConditions != null && ac.DynConditions.Count > 0)
                        {
                            List<int> processedIds = new List<int>();
                            foreach (DynCondition dynCondition in ac.DynConditions)
                            {
                                Field targetField = Fields.getField(field.TempletId, dynCondition.TargetField);
                                // Unlike the dictionary overload, dynamic-type targets are skipped
                                // here. Every other target is added to dynCond even when its value
                                // is empty.
                                if (targetField == null || targetField.IsDynamicType || processedIds.Contains(targetField.ID)) continue;

                                object dynObj = parameters[Comm.ParamPrefix + "P" + targetField.ID.ToString()].Value;
                                string dynValue = Util.ObjectToString(dynObj);
                                dynCond += targetField.ID.ToString() + ":" + Util.EncodeBase64(dynValue) + "|";
                                processedIds.Add(targetField.ID);
                            }
                        }

                        // 检查每个值是否存在
                        string value = Util.ObjectToString(objVal);
                        string[] values;
                        if (string.IsNullOrEmpty(ac.DelimiterChars))
                        {
                            values = new string[] { value };
                        }
                        else
                        {
                            values = value.Split(ac.DelimiterChars.ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                        }
                        foreach (string val in values)
                        {
                            // A piece with no completion fails the check, and the field's display
                            // name is returned.
                            string[] completions = GetCompletionList(val, 2, field.ID.ToString(), dynCond);
                            if (completions == null || completions.Length < 1)
                            {
                                return field.Name;
                            }
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// 检查指定自动完成对象是否符合来源限制规则：该值是可从来源表格里找到。
        /// </summary>
        public static bool CheckAcLimit(Field f, AutoComplete ac, object value)
        {
            // The check applies only when the field is both limited to its source and in Top1
            // mode; otherwise the value passes.
            if (!ac.LimitInSource || ac.ResultMode != QueryResultMode.Top1)
            {
                // 查询模式为普通时是不支持已指定规则验证的（查询操作和编辑操作权限可能不一样）
                return true;
            }
            string strVal = Util.ObjectToString(value);
            // 为空时直接放行（其它验证控件会验证是否允许为空）
            if (string.IsNullOrEmpty(strVal))
            {
                return true;
            }

            // 检查每个值是否存在
            string[] values;
            if (string.IsNullOrEmpty(ac.DelimiterChars))
            {
                values = new string[] { strVal };
            }
            else
            {
                values = strVal.Split(ac.DelimiterChars.ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            }
            foreach (var val in values)
            {
                // Null is passed here instead of a "_" condition string, so the lookup is not
                // narrowed by other field values.
                string[] completions = GetCompletionList(val, 2, f.ID.ToString(), null);
                if (completions == null || completions.Length < 1)
                {
                    // A single piece missing from the source rejects the whole value.
                    return false;
                }
            }
            return true;
        }
    }
}
