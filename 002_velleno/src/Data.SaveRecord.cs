/*
 * Saves one form record (an ObjItem) of a templet, either inserting a new row or updating an
 * existing one, and keeps related data in step. Both paths build parameterised SQL from the item's
 * field dictionary and check multi-column unique keys before any write. Each path then does all
 * its writes on one connection in one transaction, which is rolled back and rethrown on any
 * failure. Inserts may also create rows in related sub tables, start a workflow, reserve
 * auto-number values and hand off to AddTo for a generator held in the web session; updates may
 * rewrite the workflow row and cascade a changed key value into sub tables. After the write,
 * saveObjItem refreshes the last-update time, reminders and directory indexes for the templets
 * touched, and makeFlowSubject supplies the workflow subject text used by both paths.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using System.Data.SQLite;
using System.Data;
using System.Text.RegularExpressions;

using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Data.Common;

using velleno.Model;
using System.Web;

namespace velleno
{
    public static partial class Data
    {
        /// <summary>
        /// Returns the ID of the saved row: the new ID on insert, which is also written back to
        /// objItem.ID, or objItem.ID unchanged on update. An ID of 0 selects the insert path; any
        /// other value is treated as an existing row. Workflow work happens only when flow and
        /// flowAttrs are both non-null, and buildTo, which names a sub templet to generate from the
        /// new record, is acted on only by the insert path.
        /// </summary>
        public static int saveObjItem(ObjItem objItem, WorkFlow flow, FormFlowAttrs flowAttrs, DateTime now, int? buildTo)
        {
            int tid = objItem.TempletId;
            Templet templet = Templets.getTempletById(tid);
            // Both lists start with the record's own templet; sub templets touched later are
            // appended so the steps after the write cover them too.
            List<Templet> dirIndexTemplets = new List<Templet>() { templet };
            List<Templet> chTemplets = new List<Templet>() { templet };  //存储受本次操作影响的表格信息

            // The same formatted timestamp is written to LastModified and later used to find the
            // new row again, so it is taken once here rather than re-read from the clock.
            String timeNow = now.ToString(Time.Default);
            int rid;
            Field field;

            Database db = DatabaseFactory.CreateDatabase();

            if (objItem.ID == 0)
            {
                string insertFieldsStr = "insert into [" + templet.TableName + "] (";
                // Column and placeholder lists grow in parallel, each entry followed by a comma;
                // both are trimmed when the final statement is assembled.
                string sqlFieldsStr = "DirID,SecLevel,Builder,LastMender,LastModified,";
                string sqlValuesStr = "@DirID,@SecLevel,@Builder,@LastMender,@LastModified,";
                DbCommand cmd = db.GetSqlStringCommand(insertFieldsStr);
                db.AddInParameter(cmd, "DirID", DbType.Int32, objItem.DirId);
                db.AddInParameter(cmd, "SecLevel", DbType.Byte, objItem.SecLevel);
                db.AddInParameter(cmd, "Builder", DbType.String, objItem.Builder);
                db.AddInParameter(cmd, "LastMender", DbType.String, objItem.LastMender);
                db.AddInParameter(cmd, "LastModified", DbType.DateTime, timeNow);

                // autoNumberParams keeps the parameter object of each auto-number field so its
                // value can be replaced once a number is generated inside the transaction.
                // usedSerialVals is shared by every AutoNumber call in this save and is later
                // passed to setLastSerialValue and UnlockAutoNumber.
                Dictionary<Field, DbParameter> autoNumberParams = new Dictionary<Field,DbParameter>();
                Dictionary<int, int> usedSerialVals = new Dictionary<int, int>();
                foreach (KeyValuePair<Field, object> pair in objItem.Data)
                {
                    field = pair.Key;
                    // 动态执行申批不需要插入
                    if (field.IsDynamicType)
                        continue;

                    sqlFieldsStr += field.FieldName + ",";
                    sqlValuesStr += "@" + field.FieldName + ",";

                    // The caller's value is bound as is; for auto-number fields it is only a
                    // placeholder that is overwritten before the insert runs.
                    db.AddInParameter(cmd, field.FieldName, Fields.getDbtype(field), pair.Value);
                    if (field.DataType == DataType.AutoNumber)  //自动编号
                    {
                        autoNumberParams.Add(field, cmd.Parameters[cmd.Parameters.Count - 1]);
                    }
                }

                // The duplicate check runs before the transaction, on its own command. Only union
                // keys that resolve to a field and pass MayasUnionKey contribute, and the check is
                // skipped unless at least two of them do.
                if (templet.UnionKeys != null && templet.UnionKeys.Count > 1)    //当有多个唯一字段时，验证是否存在一行中这些字段值相同的记录
                {
                    DbCommand dbCmd = db.GetSqlStringCommand("select count(*) from [" + templet.TableName + "] where ");
                    foreach (string ufield in templet.UnionKeys)
                    {
                        field = Fields.getField(tid, ufield);
                        if (field == null || !Fields.MayasUnionKey(field))
                            continue;
                        dbCmd.CommandText += ufield + " = @" + ufield + " and ";
                        // The value is read back from the insert command's parameter of the same
                        // name, so it matches what will be inserted; auto-number keys still hold
                        // the caller's value here because numbers are generated later.
                        db.AddInParameter(dbCmd, ufield, Fields.getDbtype(field), cmd.Parameters[Comm.ParamPrefix + ufield].Value);
                    }
                    // Example: UnionKeys A, B and C, where C fails MayasUnionKey, give "where A =
                    // @A and B = @B" once the trailing " and " is trimmed.
                    if (dbCmd.Parameters.Count > 1)
                    {
                        dbCmd.CommandText = Util.TrimEnd(dbCmd.CommandText, " and ");
                        if ((int)db.ExecuteScalar(dbCmd) > 0)
                            throw new Exception("失败：不允许重复录入！");
                    }
                }

                cmd.CommandText = insertFieldsStr + sqlFieldsStr.TrimEnd(',') + ") values (" + sqlValuesStr.TrimEnd(',') + ")";

                using (DbConnection conn = db.CreateConnection())
                {
                    conn.Open();
                    // From here to Commit everything shares this transaction: auto-number
                    // generation, the main insert, sub-table inserts, the workflow row, serial
                    // bookkeeping and the AddTo hand-off either all persist or none do.
                    DbTransaction trans = conn.BeginTransaction();
                    try
                    {
                        // Numbers are generated inside the transaction and written both to the SQL
                        // parameter and back into objItem.Data, so later steps such as subject
                        // building and the buildTo key lookup see the final value.
                        foreach (KeyValuePair<Field, DbParameter> pair in autoNumberParams)
                        {
                            //在这里生成变量
                           string newValue = AutoNumber(db, trans, pair.Key, templet.TableName, usedSerialVals, now);
                            //更新数据集中变量的值
                            pair.Value.Value = newValue;
                            objItem.Data[pair.Key] = newValue;
                        }

                        if (db.ExecuteNonQuery(cmd, trans) == 0)
                            throw new Exception("添加记录失败！");

                        // The new ID is taken as the largest ID with the same directory, builder
                        // and LastModified string written above. The reused cmd gets fresh
                        // parameters because its earlier ones belonged to the insert.
                        cmd = db.GetSqlStringCommand("select max(ID) from [" + templet.TableName + "] where DirID = @DirID and Builder = @Builder and LastModified = @LastModified");
                        cmd.Parameters.Clear();
                        db.AddInParameter(cmd, "DirID", DbType.Int32, objItem.DirId);
                        db.AddInParameter(cmd, "Builder", DbType.String, objItem.Builder);
                        db.AddInParameter(cmd, "LastModified", DbType.DateTime, timeNow);
                        //此ID在函数调用结束时返回
                        rid = (int)db.ExecuteScalar(cmd, trans);
                        // rid is also used as the FormID of the workflow row inserted below.
                        objItem.ID = rid;

                        if (templet.Relations != null && templet.Relations.Count > 0)   //同步子表添加
                        {
                            foreach (Relation r in templet.Relations)
                            {
                                if (!r.SynAdd)
                                    continue;
                                Templet subTemplet = Templets.getTemplet(r.TempletTable);
                                if (subTemplet == null)
                                    continue;
                                TempletPower refPower = Power.getTempletPower(subTemplet.ID);
                                // The save fails when the user has no more than read permission on
                                // the sub templet, unless a workflow is being started and the sub
                                // templet's RefFrom is this templet.
                                if (!(flow != null && refPower.RefFrom == tid) && refPower.MainPower <= OperatePower.Read)
                                    throw new Exception("同步添加《" + subTemplet.Name + "》时出错：没有权限！");
                                Field keyField = Fields.getField(tid, r.KeyField);
                                if (keyField == null)
                                    continue;
                                if (!objItem.Data.ContainsKey(keyField))
                                    throw new Exception("同步添加《" + subTemplet.Name + "》时出错：找不到当前记录的主键字段！");
                                string userName = Util.getCurrentUserName();

                                // Only the foreign key, Builder and LastMender are bound as
                                // parameters; LastModified, security level and directory are
                                // written as literal values from the current time and the sub
                                // templet's defaults.
                                string sqlFieldsStr1 = "[" + r.ForeignKeyField + "],Builder,LastMender,LastModified,SecLevel,DirID";
                                string sqlValuesStr2 = "@" + r.ForeignKeyField + ",@Builder,@LastMender," + Time.getSqlTimeString(now) + "," + subTemplet.DefaultSecLevel + "," + subTemplet.DefaultDir;
                                Field kfield = Fields.getField(subTemplet.ID, r.ForeignKeyField);
                                // cmd is reused for each sub row, so its parameters are cleared
                                // first.
                                cmd.Parameters.Clear();
                                db.AddInParameter(cmd, r.ForeignKeyField, Fields.getDbtype(kfield), objItem.Data[keyField]);
                                db.AddInParameter(cmd, "Builder", DbType.String, userName);
                                db.AddInParameter(cmd, "LastMender", DbType.String, userName);

                                // Other sub fields are filled only when they have a default value
                                // or are Variable or AutoNumber fields. Dynamic fields, file/photo
                                // fields and the foreign key itself are skipped, and fields with
                                // neither a default nor one of those types are omitted from the
                                // insert.
                                List<Field> sFields = Fields.getFields(subTemplet.ID, false, false);
                                foreach (Field sf in sFields)
                                {
                                    if (sf.IsDynamicType || sf.IsFilePhoto || sf.FieldName == r.ForeignKeyField)
                                        continue;
                                    if (!String.IsNullOrEmpty(sf.DefaultVal) || sf.DataType == DataType.Variable || sf.DataType == DataType.AutoNumber)
                                    {
                                        sqlFieldsStr1 += "," + sf.FieldName;
                                        sqlValuesStr2 += ",";
                                        // Each case appends one literal to the values list,
                                        // matching the column name added just above.
                                        switch (sf.DataType)
                                        {
                                            case DataType.Variable:
                                                VarSetting vargument = sf.Argument as VarSetting;
                                                switch (vargument.VariableType)
                                                {
                                                    case Variable.Now:
                                                        sqlValuesStr2 += Time.getSqlTimeString(DateTime.Now);
                                                        break;
                                                    default:
                                                        // Other variables are resolved by getVariableValue;
                                                        // a null result becomes an empty string, and single
                                                        // quotes are doubled.
                                                        sqlValuesStr2 += "'" + (getVariableValue(vargument.VariableType, null) ?? "").Replace("'", "''") + "'";
                                                        break;
                                                }
                                                break;
                                            case DataType.Text:
                                            case DataType.SpecialText:
                                            case DataType.File:
                                                sqlValuesStr2 += "'" + sf.DefaultVal.Replace("'", "''") + "'";
                                                break;
                                            case DataType.Numeric:
                                                sqlValuesStr2 += sf.DefaultVal;
                                                break;
                                            case DataType.DateTime:
                                                DateTime defTime;
                                                // "now" in any letter case means the current time;
                                                // any other text must parse as a date or the whole
                                                // save rolls back.
                                                if (sf.DefaultVal.ToLower() == "now")
                                                    defTime = DateTime.Now;
                                                else
                                                    defTime = DateTime.Parse(sf.DefaultVal);      //会抛出异常
                                                sqlValuesStr2 += Time.getSqlTimeString(defTime);
                                                break;
                                            case DataType.MultipleList:
                                                // Example: a default of "a|b" or "|a|b|" is stored
                                                // as '|a|b|', the pipe-wrapped form used for
                                                // multiple-choice values.
                                                sqlValuesStr2 += "'|" + sf.DefaultVal.Trim('|') + "|'";
                                                break;
                                            case DataType.YesNo:
                                                bool bol;
                                                // An unparsable default counts as false.
                                                if (!Util.TryParseBool(sf.DefaultVal, out  bol))
                                                    bol = false;
                                                // SQLite receives the keywords true/false; other
                                                // databases receive 1/0.
                                                if (Comm.Vars.DatabaseType == DatabaseType.SQLite)
                                                    sqlValuesStr2 += (bol ? "true" : "false");        //其它为0，此为默认值
                                                else
                                                    sqlValuesStr2 += (bol ? "1" : "0");
                                                break;
                                            case DataType.HyperLink:
                                                // Example: "Home|12" is stored as 'Home|12'; a
                                                // default without a second part, such as "Home",
                                                // uses the whole value for both text and id, giving
                                                // 'Home|Home'.
                                                string[] strs = sf.DefaultVal.Split(new char[]{'|'}, StringSplitOptions.RemoveEmptyEntries);
                                                string txtV, idV;
                                                if (strs.Length > 1)
                                                {
                                                    txtV = strs[0];
                                                    idV = strs[1];
                                                }
                                                else
                                                    idV = txtV = sf.DefaultVal;
                                                sqlValuesStr2 += "'" + txtV.Replace("'", "''") + "|" + idV.Replace("'", "''") + "'";
                                                break;
                                            case DataType.AutoNumber:
                                                // Sub-table auto-numbers use the same transaction
                                                // and the same usedSerialVals as the main record, so
                                                // they are included in the serial update and the
                                                // unlock below.
                                                sqlValuesStr2 += "'" + AutoNumber(db, trans, sf, r.TempletTable, usedSerialVals, now) + "'";
                                                break;
                                            default:
                                                // Any DataType not listed aborts the save.
                                                throw new Exception("意义的DataType枚举值！");
                                        }
                                    }
                                }
                                cmd.CommandText = "insert into [" + r.TempletTable + "] (" + sqlFieldsStr1 + ") values (" + sqlValuesStr2 + ")";
                                db.ExecuteNonQuery(cmd, trans);
                                // Only sub templets whose default directory is 0 or more get their
                                // directory index refreshed; every synced sub templet gets its
                                // reminders checked.
                                if (subTemplet.DefaultDir > -1)
                                    dirIndexTemplets.Add(subTemplet);
                                chTemplets.Add(subTemplet);
                            }
                        }

                        if (flow != null && flowAttrs != null)   //启动流程
                        {
                            DbCommand flowCmd = db.GetSqlStringCommand("insert into WorkFlows (Flow, TempletID, FormID, Subject, State, Builder, EndTime, Starter) values (@Flow, " +
                                tid.ToString() + ", " + rid.ToString() + ", @Subject, @State, @Builder, @EndTime, @Starter)");
                            db.AddInParameter(flowCmd, "Flow", DbType.String, Util.XmlSerialiaze(flow));
                            db.AddInParameter(flowCmd, "Subject", DbType.String, makeFlowSubject(flow.Options, objItem, flowAttrs.Subject, templet.Name));
                            db.AddInParameter(flowCmd, "State", DbType.Byte, (byte)0);
                            db.AddInParameter(flowCmd, "Builder", DbType.String, objItem.Builder);
                            // With no end time the workflow row gets Time.MaxTime.
                            DateTime balanceTime = flowAttrs.EndTime ?? Time.MaxTime;
                            db.AddInParameter(flowCmd, "EndTime", DbType.DateTime, balanceTime.ToString(Time.Default));
                            // Without an explicit identity, the builder's first identity starts
                            // the flow.
                            Identity identity = flowAttrs.Identity ?? Users.getUserInfo(objItem.Builder, false).Identities[0];
                            db.AddInParameter(flowCmd, "Starter", DbType.String, identity.ToString());

                            db.ExecuteNonQuery(flowCmd, trans);
                        }

                        // Runs after every AutoNumber call on this transaction, including those
                        // for sub tables, so all values consumed in this save are recorded
                        // together.
                        setLastSerialValue(db, trans, usedSerialVals, now);

                        // buildTo is acted on only when it names a sub templet that this templet
                        // has a relation to; otherwise it is ignored, though the session entry is
                        // still removed at the end.
                        if (buildTo.HasValue)
                        {
                            Templet subTemplet = Templets.getTempletById(buildTo.Value);
                            if (subTemplet != null && templet.Relations != null && templet.Relations.Exists(r => r.TempletTable == subTemplet.TableName))
                            {
                                // The generator context must already be in the session under
                                // "ToBuild" and target the same templet, otherwise the save fails
                                // and rolls back.
                                GeneratorContext ctx = (GeneratorContext)HttpContext.Current.Session["ToBuild"];
                                if (ctx == null || ctx.TargetTempletID != buildTo.Value)
                                    throw new Exception("保存失败：尝试生成\"" + subTemplet.Name + "\"时，会话丢失！");
                                Field ctxKeyField = Fields.getFieldById(ctx.KeyFieldID);
                                if (ctxKeyField == null)
                                    throw new Exception("生成《" + subTemplet.Name + "》时出错：关联字段已被删除！");
                                // The key value is taken from objItem after auto-numbers were
                                // filled in, so a generated number can serve as the link.
                                ctx.KeyFieldValue = Util.ObjectToString(getFieldValue(objItem, ctxKeyField));

                                AddTo(trans, ctx, flow != null && flowAttrs != null);
                            }
                        }
                        
                        trans.Commit();
                    }
                    catch
                    {
                        trans.Rollback();
                        throw;
                    }
                    finally
                    {
                        // Runs on both success and failure, so every serial reserved during this
                        // save is unlocked.
                        UnlockAutoNumber(usedSerialVals.Keys);
                    }
                }

                // Operation logging covers only inserts without a workflow; saves that start a
                // workflow are not logged here.
                if (flow == null && Comm.Vars.EnOperaLog)
                    Users.OperaLog("添加《" + templet.Name + "》“" + getIdenString(templet, objItem, true, true) + "”");
            }
            else
            {
                rid = objItem.ID;

                // Builder is not changed by an update, and LastMender is the current user rather
                // than the value carried by objItem.
                string updateFieldsStr = "update [" + templet.TableName + "] set DirID=@DirID,SecLevel=@SecLevel,LastMender=@LastMender,LastModified=@LastModified,";
                DbCommand cmd = db.GetSqlStringCommand(updateFieldsStr);
                db.AddInParameter(cmd, "DirID", DbType.Int32, objItem.DirId);
                db.AddInParameter(cmd, "SecLevel", DbType.Byte, objItem.SecLevel);
                db.AddInParameter(cmd, "LastMender", DbType.String, Util.getCurrentUserName());
                db.AddInParameter(cmd, "LastModified", DbType.DateTime, timeNow);
                foreach (KeyValuePair<Field, object> pair in objItem.Data)
                {
                    field = pair.Key;
                    // Auto-number values keep the value they were given on insert and are not
                    // rewritten here.
                    if (field.IsDynamicType || field.DataType == DataType.AutoNumber)  //动态审批/自动编号 不需修改
                        continue;

                    updateFieldsStr += field.FieldName + "=@" + field.FieldName + ",";

                    // Numeric values pass through limitDecimal with the field's number format
                    // before binding.
                    db.AddInParameter(cmd, field.FieldName, Fields.getDbtype(field), field.DataType == DataType.Numeric ? limitDecimal(pair.Value, field.NumberFormat) : pair.Value);
                }

                // The update check mirrors the insert check but reads values straight from
                // objItem.Data and excludes the row being saved.
                if (templet.UnionKeys != null && templet.UnionKeys.Count > 1)    //当有多个唯一字段时，验证是否存在一行中这些字段值相同的记录
                {
                    DbCommand dbCmd = db.GetSqlStringCommand("select count(*) from [" + templet.TableName + "] where ");
                    foreach (string ufield in templet.UnionKeys)
                    {
                        field = Fields.getField(tid, ufield);
                        if (field == null || !Fields.MayasUnionKey(field))
                            continue;
                        dbCmd.CommandText += ufield + " = @" + ufield + " and ";
                        db.AddInParameter(dbCmd, ufield, Fields.getDbtype(field), objItem.Data[field]);
                    }
                    if (dbCmd.Parameters.Count > 1)
                    {
                        // The trailing " and " is kept and completed by the ID exclusion, e.g.
                        // "where A = @A and B = @B and ID <> 7".
                        dbCmd.CommandText += "ID <> " + rid.ToString();
                        if ((int)db.ExecuteScalar(dbCmd) > 0)
                            throw new Exception("保存失败：联合主键存在重复值！");
                    }
                }

                cmd.CommandText = updateFieldsStr.TrimEnd(',') + " where ID = " + rid.ToString();

                using (DbConnection conn = db.CreateConnection())
                {
                    conn.Open();
                    DbTransaction trans = conn.BeginTransaction();
                    try
                    {
                        if (flow != null && flowAttrs != null)    //正在发起流程
                        {
                            // Loads the current user's info before FlowOperable decides whether
                            // that user may edit the flow in its current state; the returned value
                            // here is discarded.
                            Users.getUserInfo(Util.getCurrentUserName(), false);
                            if (!Power.FlowOperable(objItem.TempletId, objItem.ID, Users.getCurrentUser(), FlowOperate.Edit))
                                throw new Exception("流程当前状态下不允许您编辑！");

                            DateTime balanceTime = flowAttrs.EndTime ?? Time.MaxTime;
                            Identity identity = flowAttrs.Identity ?? Users.getUserInfo(objItem.Builder, false).Identities[0];

                            // The existing workflow row for this templet and record is rewritten,
                            // with State reset to 0.
                            DbCommand flowCmd = db.GetSqlStringCommand("update WorkFlows set Flow = @Flow, Subject = @Subject, State = @State, Builder = @Builder, EndTime = @EndTime, Starter = @Starter where TempletID = "
                                + tid.ToString() + " and FormID = " + rid.ToString());
                            db.AddInParameter(flowCmd, "Flow", DbType.String, Util.XmlSerialiaze(flow));
                            // On update the subject is built the same way as on insert.
                            db.AddInParameter(flowCmd, "Subject", DbType.String, makeFlowSubject(flow.Options, objItem, flowAttrs.Subject, templet.Name));
                            db.AddInParameter(flowCmd, "State", DbType.Byte, (byte)0);
                            db.AddInParameter(flowCmd, "Builder", DbType.String, objItem.Builder);
                            db.AddInParameter(flowCmd, "EndTime", DbType.DateTime, balanceTime.ToString(Time.Default));
                            db.AddInParameter(flowCmd, "Starter", DbType.String, identity.ToString());
                            // When no row matched, the same command and parameters are reused to
                            // insert a new workflow row instead.
                            if (db.ExecuteNonQuery(flowCmd, trans) == 0)
                            {
                                flowCmd.CommandText = "insert into WorkFlows (Flow, TempletID, FormID, Subject, State, Builder, EndTime, Starter) values (@Flow, " +
                                tid.ToString() + ", " + rid.ToString() + ", @Subject, @State, @Builder, @EndTime, @Starter)";
                                db.ExecuteNonQuery(flowCmd, trans);
                            }
                        }

                        if (templet.Relations != null && templet.Relations.Count > 0)    //进行同步
                        {
                            foreach (Relation r in templet.Relations)
                            {
                                if (!r.SynUpdate)
                                    continue;
                                Templet subTemplet = Templets.getTemplet(r.TempletTable);
                                if (subTemplet == null)
                                    continue;
                                Field keyField = Fields.getField(tid, r.KeyField);
                                // Relations keyed on auto-number fields are skipped, since the
                                // update path never rewrites those values.
                                if (keyField == null || keyField.DataType == DataType.AutoNumber)  //自动编号不同步
                                    continue;

                                // The stored key value is read without the transaction, before the
                                // main update below runs, so it still holds the value from before
                                // this save.
                                object oldValue = db.ExecuteScalar(CommandType.Text, "select [" + r.KeyField + "] from [" + templet.TableName + "] where ID = " + rid.ToString());
                                object newValObj;
                                if (objItem.Data.TryGetValue(keyField, out newValObj))
                                {
                                    string newVal = Util.ObjectToString(newValObj);
                                    string oldVal = Util.ObjectToString(oldValue);
                                    // Cascades only when the key is present in objItem, actually
                                    // changed, and both old and new values are non-empty; e.g. old
                                    // "A01" and new "A02" rewrite every sub row whose foreign key
                                    // is "A01".
                                    if (newVal != oldVal && !string.IsNullOrEmpty(newVal) && !string.IsNullOrEmpty(oldVal))   //需要进行同步修改
                                    {
                                        TempletPower refPower = Power.getTempletPower(subTemplet.ID);

                                        if (!(flow != null && refPower.RefFrom == tid) && refPower.MainPower <= OperatePower.Read)
                                            throw new Exception("同步添加《" + subTemplet.Name + "》时出错：没有权限！");

                                        DbCommand dbCmd = db.GetSqlStringCommand("update [" + r.TempletTable + "] set [" + r.ForeignKeyField + "] = @newValue where [" + r.ForeignKeyField + "] = @oldValue");
                                        db.AddInParameter(dbCmd, "newValue", Fields.getDbtype(keyField), newValObj);
                                        db.AddInParameter(dbCmd, "oldValue", Fields.getDbtype(keyField), oldValue);
                                        db.ExecuteNonQuery(dbCmd, trans);
                                        chTemplets.Add(subTemplet);
                                    }
                                }
                            }
                        }

                        // The main row is updated only after the cascades, so the old key read
                        // above reflected the row as it was before this save.
                        db.ExecuteNonQuery(cmd, trans);
                        trans.Commit();
                    }
                    catch
                    {
                        trans.Rollback();
                        throw;
                    }
                    finally
                    {
                        cmd.Dispose();
                    }
                }
            }

            // These steps run after commit on either path. chTemplets may list the same sub
            // templet more than once, in which case CheckRemind runs once per entry.
            Time.SetLastUpdatedTime();

            foreach (Templet t in chTemplets)
                Reminds.CheckRemind(t);

            UpdateDirIndex(dirIndexTemplets);

            // The generator session entry is removed whenever buildTo was given, even if no
            // generation ran.
            if (buildTo.HasValue)
                HttpContext.Current.Session.Remove("ToBuild");
            
            return rid;
        }

        /// <summary>
        /// 获取流程的题目
        /// </summary>
        public static string makeFlowSubject(FlowOptions options, ObjItem objItem, string inputSubject, string templetName)
        {
            string sbj;
            // With AutoSubject set, the subject comes from options.SubjectTemplate; otherwise the
            // caller's inputSubject is used. Either way, an empty result falls back to a default
            // at the end.
            if (options.AutoSubject)   //自动生成题目
            {
                string sbjTemplate = options.SubjectTemplate;
                if (!string.IsNullOrEmpty(sbjTemplate))
                {
                    // Field placeholders are names of 4 to 20 word characters in square brackets,
                    // such as [Title]; shorter or longer names are left untouched, as are names
                    // that do not resolve to a field of the item's templet.
                    MatchCollection mc = Regex.Matches(sbjTemplate, @"\[\w{4,20}\]");
                    if (mc.Count > 0)
                    {
                        List<Field> fields = new List<Field>();
                        foreach (Match m in mc)
                        {
                            Field field = Fields.getField(objItem.TempletId, m.Value.Trim(new char[] { '[', ']' }));
                            if (field != null)
                                fields.Add(field);
                        }
                        string fieldValTxt;

                        foreach (Field f in fields)
                        {
                            object val = getFieldValue(objItem, f);
                            if (Util.IsNullOrEmpty(val))
                            {
                                fieldValTxt = "";
                            }
                            else
                            {
                                switch (Fields.getDbtype(f))
                                {
                                    // A value that is not already a DateTime is parsed from its
                                    // text form, which throws if the text is not a date.
                                    case DbType.DateTime:
                                        DateTime dt;
                                        if (val is DateTime)
                                            dt = (DateTime)val;
                                        else
                                            dt = DateTime.Parse(val.ToString());
                                        fieldValTxt = Time.getTimeText(dt, f.DateTimeType);
                                        break;
                                    case DbType.Double: case DbType.Decimal:
                                        fieldValTxt = Comm.getDoubleTxt(Convert.ToDecimal(val), Fields.getNumFormat(f), true);
                                        break;
                                    case DbType.Boolean:
                                        bool bl;
                                        if (val is bool)
                                            bl = (bool)val;
                                        else if (!Util.TryParseBool(val.ToString(), out bl))
                                            bl = false;
                                        // Yes/no values render as the Chinese words for yes and
                                        // no; unparsable text counts as no.
                                        fieldValTxt = bl ? "是" : "否";
                                        break;
                                    default:
                                        fieldValTxt = Util.ObjectToString(val);
                                        // Example: a multiple-choice value "|red|blue|" becomes
                                        // "red、blue".
                                        if (f.DataType == DataType.MultipleList)
                                            fieldValTxt = fieldValTxt.Trim('|').Replace('|', '、');
                                        else if (f.IsRichText)
                                        {
                                            // Rich text is stripped of HTML and line breaks and
                                            // then shortened by Util.TrimStr with a limit of 12.
                                            fieldValTxt = Util.ClearHtmlTages(fieldValTxt, false);
                                            fieldValTxt = Regex.Replace(fieldValTxt, @"\r?\n", "");
                                            fieldValTxt = Util.TrimStr(fieldValTxt, 12);
                                        }
                                        break;
                                }
                            }
                            // Replacement ignores case, so [title] in the template is also filled
                            // by a field named Title; the field name is placed into the pattern as
                            // is.
                            sbjTemplate = Regex.Replace(sbjTemplate, @"\[" + f.FieldName + @"\]", fieldValTxt, RegexOptions.IgnoreCase);
                        }
                    }

                    // After field placeholders, $Name$ tokens are resolved. A defined Variable
                    // name, matched with exact case, gives its value, with Now formatted as a
                    // date; $Templet$ in any case gives templetName; any other token stays as
                    // written.
                    sbjTemplate = Regex.Replace(sbjTemplate, @"\$\w+\$", m =>
                        {
                            string varName = m.Value.Trim('$');
                            if (Enum.IsDefined(typeof(Variable), varName))
                            {
                                Variable varEnum = (Variable)Enum.Parse(typeof(Variable), varName);
                                if (varEnum == Variable.Now)
                                    return Time.getTimeText(DateTime.Now, Time.CN_Date);
                                else
                                    return getVariableValue(varEnum, null);
                            }
                            else if (varName.Equals("Templet", StringComparison.OrdinalIgnoreCase))
                            {
                                return templetName;
                            }
                            else
                                return m.Value;

                        }
                        );
                }
                sbj = sbjTemplate;
            }
            else
                sbj = inputSubject;

            // An empty subject, whether from the template or from the caller, becomes the current
            // user's display name, today's date and the templet name.
            if (string.IsNullOrEmpty(sbj))
                sbj = Users.getDisplayName(Users.getCurrentUser()) + Time.getTimeText(DateTime.Now, Time.CN_Date) + "发起的《" + templetName + "》";
            return sbj;
        }

    }
}
