/*
 * Saves one form record of a templet's table and runs timed upkeep jobs. saveObjItem inserts when
 * the record ID is 0 and updates otherwise. Permission checks, duplicate checks, the SQL write,
 * workflow rows, cascaded generation and validation all happen inside one database transaction.
 * Related-table sync, reminders and directory index refresh run after the commit. AutoCarryover
 * picks due carryovers on each timer tick and runs them in a background task, with CarryoverDue
 * deciding the period window. ConsistencyProcess deletes orphaned flow, task, power and reminder
 * rows at most once a day, and the licence members pass straight through to License.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;
using System.Web;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;

namespace velleno
{
    public static partial class Data
    {
        /// <summary>
        /// 添加或修改表记录
        /// </summary>
        /// <param name="objItem">要添加或修改的表记录</param>
        /// <param name="flow">保存表记录时附带启动的流程，不启动则为null</param>
        /// <param name="flowAttrs">启动流程时的属性信息</param>
        /// <param name="now">保存操作的发生时间</param>
        /// <param name="buildTo">保存时级联生成目标表单的ID</param>
        /// <param name="buildFrom">从特定数据生成到本表单时指定的源表单的指向</param>
        /// <param name="dictEdited">批量编辑时被修改的字段及其新值</param>
        /// <returns>表记录的ID</returns>
        public static int saveObjItem(ObjItem objItem, WorkFlow flow, FormFlowAttrs flowAttrs, DateTime now, int? buildTo, ObjIndex? buildFrom, List<int> skipBuild = null, Dictionary<Field, string> dictEdited = null)
        {
            int templetId = objItem.TempletId;
            int newId;
            // listTmp collects the templets whose directory index is refreshed at the end through
            // UpdateDirIndex. listRemindCheck collects the templets passed to Reminds.CheckRemind.
            // Both start with this templet, and related templets are added along the way.
            Templet templet = Templets.getTempletById(templetId);
            List<Templet> listTmp = new List<Templet>() { templet };
            List<Templet> listRemindCheck = new List<Templet>() { templet };
            // The time is formatted once and reused. The same text is written as LastModified on
            // insert and used again in the select max(ID) lookup, so both must match exactly.
            string sNow = now.ToString(Time.Default);
            string autoVal, protectTableName;

            // The lock check runs before any database work. The message names both the locking
            // table and this templet.
            if (RelationProtected(templet, objItem, out protectTableName))
            {
                throw new Exception("该《" + protectTableName + "》已锁定《" + templet.Name + "》！");
            }

            Field fld;
            // Stays Add for inserts and is switched to Edit in the update branch. The final
            // reminder check receives it.
            CheckMoment remMom = CheckMoment.Add;
            Database db = Sys.db;
            object obj;
            string sql, param, val, cmdText;
            DbCommand cmd, cmd2;
            DbTransaction dbTrans;

            // An ID of 0 means a new row. Any other value is treated as the ID of an existing row
            // to update.
            if (objItem.ID == 0)
            {
                // An anonymous builder needs Write power on the templet when no flow is started.
                // When a flow is started, the start node's executor roles must include the
                // anonymous-user role instead.
                if (Users.IsAnonymous(objItem.Builder))
                {
                    if (flow == null)
                    {
                        if (Power.getTempletPower(templetId).MainPower < OperatePower.Write)
                            throw new Exception("没有权限！");
                    }
                    else if (flow.StartNode.Executor.Roles == null || !flow.StartNode.Executor.Roles.Contains("匿名用户"))
                        throw new Exception("没有权限！");
                }
                // The licence record limit is checked only here, so it blocks inserts but never
                // updates.
                if (RightRout())
                    throw new Exception("根据系统当前的授权状态，不能添加更多数据！请注册或升级授权以解除此限制。");

                //查询当前动态字段取值和重复性，得SQL语句参数
                sql = "insert into [" + templet.TableName + "] ("; //SQL语句
                param = "DirID,SecLevel,Builder,LastMender,LastModified,"; //参数列
                val = "@DirID,@SecLevel,@Builder,@LastMender,@LastModified,"; //参数值列
                cmd = db.GetSqlStringCommand(sql);
                db.AddInParameter(cmd, "DirID", DbType.Int32, objItem.DirId);
                db.AddInParameter(cmd, "SecLevel", DbType.Byte, objItem.SecLevel);
                db.AddInParameter(cmd, "Builder", DbType.String, objItem.Builder);
                db.AddInParameter(cmd, "LastMender", DbType.String, objItem.LastMender);
                db.AddInParameter(cmd, "LastModified", DbType.DateTime, sNow);

                Dictionary<Field, DbParameter> serialParams = new Dictionary<Field, DbParameter>();
                Dictionary<int, int> tempIds = new Dictionary<int, int>(); //本次操作产生的临时流水号对应原来的临时流水号
                Dictionary<Field, object> data = objItem.Data;
                Dictionary<string, string> condParams = new Dictionary<string, string>();

                // Collects only the autofill static fields the caller did not supply. A value the
                // caller gave is never overwritten by autofill on insert.
                List<Field> staticNum = new List<Field>();
                foreach (Field fs in Fields.getStaticFields(templetId))
                {
                    if (!data.ContainsKey(fs) && fs.IsAutoFill)
                        staticNum.Add(fs);
                }
                SortByAutofill(staticNum);

                using (DbConnection connection = db.CreateConnection())
                {
                    connection.Open();
                    // Every duplicate check, serial number and cascade below uses dbTrans, so they
                    // all see this insert's uncommitted work. They are all undone together on
                    // failure.
                    dbTrans = connection.BeginTransaction();
                    try
                    {
                        foreach (KeyValuePair<Field, object> kvp in data)
                        {
                            fld = kvp.Key;
                            // Dynamic (formula or query) fields have no stored column, so they add
                            // neither a column nor a parameter.
                            if (fld.IsDynamicType)
                                continue;
                            param += fld.FieldName + ",";
                            val += "@" + fld.FieldName + ",";
                            obj = kvp.Value;
                            if (fld.DataType == DataType.Numeric)
                                obj = limitDecimal(obj, fld.NumberFormat);
                            db.AddInParameter(cmd, fld.FieldName, Fields.getDbtype(fld), obj);
                            if (fld.DataType == DataType.AutoNumber)
                                serialParams.Add(fld, cmd.Parameters[cmd.Parameters.Count - 1]);
                            else if (!fld.AllowRepeat && IsRepeated(dbTrans, fld, obj, null))
                                throw new Exception("\"" + fld.Name + "\"已重复！");
                        }

                        foreach (Field fd in staticNum)
                        {
                            // condParams is reused for each autofill field. Clearing it stops one
                            // field's conditions from leaking into the next.
                            condParams.Clear();
                            // Condition keys are referenced field IDs as text. Only referenced
                            // fields present in data contribute, so a missing reference just
                            // leaves that condition out.
                            foreach (Field fl in getAutoFillRefFields(templetId, fd.AutoComplete.Value))
                            {
                                if (data.TryGetValue(fl, out obj))
                                    condParams[fl.ID.ToString()] = Util.AsText(obj);
                            }

                            autoVal = getAutoFillValue(fd, condParams);
                            // Only string-typed values are length-checked. Text fields use their
                            // ContentLen and other string fields use 255, and a length of 0 or
                            // less skips the check. Example: ContentLen 10 and a 12-character fill
                            // value throw.
                            if (!string.IsNullOrEmpty(autoVal) && Fields.getDbtype(fd) == DbType.String)
                            {
                                int len = (fd.DataType == DataType.Text) ? fd.ContentLen : 255;
                                if (len > 0 && autoVal.Length > len)
                                    throw new Exception("\"" + fd.Name + "\"的长度不足以容纳自动填充的值！");
                            }
                            obj = ParseFieldValue(fd, autoVal);
                            param += fd.FieldName + ",";
                            val += "@" + fd.FieldName + ",";
                            if (fd.DataType == DataType.Numeric)
                                obj = limitDecimal(obj, fd.NumberFormat);
                            data[fd] = obj;
                            db.AddInParameter(cmd, fd.FieldName, Fields.getDbtype(fd), obj ?? Convert.DBNull);
                            if (!fd.AllowRepeat && IsRepeated(dbTrans, fd, obj, null))
                                throw new Exception("\"" + fd.Name + "\"已重复！");
                        }

                        // Example: param "DirID,SecLevel,Builder,LastMender,LastModified,Code,"
                        // becomes the column list without its last comma. val is trimmed the same
                        // way.
                        cmd.CommandText = sql + param.TrimEnd(new char[] { ',' }) + ") values (" + val.TrimEnd(new char[] { ',' }) + ")";
                        // Serial numbers are drawn only after every other field has passed its
                        // checks. They are produced inside the transaction, and the temporary
                        // numbers used are tracked in tempIds.
                        foreach (KeyValuePair<Field, DbParameter> kvp in serialParams)
                        {
                            cmdText = AutoNumber(db, dbTrans, kvp.Key, templet.TableName, tempIds, now);
                            kvp.Value.Value = cmdText;
                            data[kvp.Key] = cmdText;
                        }

                        // The combined-key duplicate check runs only when at least two union keys
                        // are configured.
                        if (templet.UnionKeys != null && templet.UnionKeys.Count > 1)
                        {
                            cmd2 = db.GetSqlStringCommand("select top 1 1 from [" + templet.TableName + "] where ");
                            List<Field> dynFields = new List<Field>();
                            foreach (string key in templet.UnionKeys)
                            {
                                fld = Fields.getField(templetId, key);
                                // Keys that are not fields, or that may not serve as union keys,
                                // add neither a condition nor a parameter.
                                if (fld == null || !Fields.MayasUnionKey(fld))
                                    continue;
                                DbType tpField = Fields.getDbtype(fld);
                                DateTimeType dtType = Fields.getDateTimeType(fld);
                                // DateTime keys are compared through Time.AsText with the field's
                                // date-time type. Their parameters are bound as strings produced
                                // by getCondValue.
                                cmd2.CommandText += (tpField == DbType.DateTime ? Time.AsText(key, dtType) : key) + " = @" + key + " and ";
                                if (fld.IsDynamicType)
                                {
                                    // A dynamic key has no stored value, so it is computed from
                                    // the unsaved item inside the transaction. A failed
                                    // computation aborts the save.
                                    if (fld.DataType == DataType.Formula)
                                    {
                                        if (!ComputeFormula(dbTrans, fld, new DataTable(), objItem, null, out obj))
                                            throw new Exception("记录重复性核查时，取“" + fld.Name + "”的值失败！");
                                    }
                                    else if (!ComputeQuery(dbTrans, fld, new DataTable(), objItem, null, out obj))
                                        throw new Exception("记录重复性核查时，取“" + fld.Name + "”的值失败！");
                                    autoVal = getCondValue(fld, obj);
                                    if (tpField == DbType.DateTime)
                                        db.AddInParameter(cmd2, key, DbType.String, autoVal);
                                    else
                                        db.AddInParameter(cmd2, key, tpField, autoVal);
                                    dynFields.Add(fld);
                                }
                                else if (tpField == DbType.DateTime)
                                    db.AddInParameter(cmd2, key, DbType.String, getCondValue(fld, getFieldValue(objItem, fld)));
                                else
                                    db.AddInParameter(cmd2, key, tpField, getFieldValue(objItem, fld));
                            }
                            // The query runs only if at least two keys actually produced
                            // parameters. If only one key resolved, no combined check is done.
                            if (cmd2.Parameters.Count > 1)
                            {
                                cmd2.CommandText = Util.TrimEnd(cmd2.CommandText, " and ");
                                if (dynFields.Count > 0)
                                {
                                    // The query is switched to select * while ProcessDynamicField
                                    // rewrites it for the dynamic keys. It is then turned back
                                    // into select top 1 1 through Regs.SelectAll.
                                    cmd2.CommandText = Regex.Replace(cmd2.CommandText, "^select top 1 1", "select *");
                                    ProcessDynamicField(cmd2, dynFields, true, false);
                                    cmd2.CommandText = Regs.SelectAll.Replace(cmd2.CommandText, "select top 1 1");
                                }
                                // Any returned row means an existing record already has the same
                                // combination of key values.
                                if (Util.NotNull(db.ExecuteScalar(cmd2, dbTrans)))
                                    throw new Exception("失败：存在与此重复的记录！");
                            }
                        }

                        // The insert runs only after all field and combined-key checks have
                        // passed. Zero affected rows is treated as failure.
                        if (db.ExecuteNonQuery(cmd, dbTrans) == 0)
                            throw new Exception("添加记录失败！");
                        // The new ID is found as the highest ID with this builder and the exact
                        // LastModified text bound into the insert.
                        cmdText = "select max(ID) from [" + templet.TableName + "] where Builder = @Builder and LastModified = @LastModified";
                        cmd = db.GetSqlStringCommand(cmdText);
                        cmd.Parameters.Clear();
                        db.AddInParameter(cmd, "Builder", DbType.String, objItem.Builder);
                        db.AddInParameter(cmd, "LastModified", DbType.DateTime, sNow);
                        newId = (int)db.ExecuteScalar(cmd, dbTrans);
                        // The ID is set before validation, flow creation and generation, because
                        // those steps address the stored row.
                        objItem.ID = newId;
                        // Validation runs against the inserted data inside the transaction. A
                        // failure throws and the insert is rolled back.
                        if (templet.Validator != null && !MatchFilter(objItem, templet.Validator))
                            throw new Exception(getInvalidMsg(templet));

                        // A workflow row is written only when both flow and flowAttrs are given.
                        // It stores the serialized flow with state 0.
                        if (flow != null && flowAttrs != null)
                        {
                            cmd2 = db.GetSqlStringCommand("insert into WorkFlows (Flow, TempletID, FormID, Subject, State, Builder, EndTime, Starter)" +
                                " values (@Flow, " + templetId.ToString() + ", " + newId.ToString() + ", @Subject, @State, @Builder, @EndTime, @Starter)");
                            db.AddInParameter(cmd2, "Flow", DbType.String, Util.XmlSerialiaze(flow));
                            db.AddInParameter(cmd2, "Subject", DbType.String, wf.MakeFlowSubject(flow.Options, objItem, flowAttrs.Subject, templet.Name));
                            db.AddInParameter(cmd2, "State", DbType.Byte, (byte)0);
                            db.AddInParameter(cmd2, "Builder", DbType.String, objItem.Builder);
                            // A missing end time is stored as Time.MaxTime.
                            DateTime endTime = flowAttrs.EndTime ?? Time.MaxTime;
                            db.AddInParameter(cmd2, "EndTime", DbType.DateTime, endTime.ToString(Time.Default));
                            // The starter is the given identity or, failing that, the builder's
                            // first identity.
                            var id = flowAttrs.Identity ?? Users.getUserInfo(objItem.Builder, false).Identities[0];
                            db.AddInParameter(cmd2, "Starter", DbType.String, id.ToString());
                            db.ExecuteNonQuery(cmd2, dbTrans);
                        }

                        // Records the serial numbers consumed in tempIds inside the transaction,
                        // so they are kept only if the save commits.
                        setLastSerialValue(dbTrans, tempIds, now);

                        // Generation to buildTo is skipped when that templet ID is listed in
                        // skipBuild.
                        if (buildTo != null && (skipBuild == null || !skipBuild.Contains(buildTo.Value)))
                        {
                            //生成到指定表
                            Templet subTemplet = Templets.getTempletById(buildTo.Value);
                            // Generation happens only when this templet has a relation to the
                            // target table. Otherwise buildTo is silently ignored.
                            if (subTemplet != null && templet.Relations != null && templet.Relations.Exists(r => r.TempletTable == subTemplet.TableName))
                            {
                                // The generation context comes from the session key "ToBuild" and
                                // must target the same templet. Otherwise the save fails as a lost
                                // session.
                                GeneratorContext genContext = HttpContext.Current.Session["ToBuild"] as GeneratorContext;
                                if (genContext != null && genContext.TargetTempletID == buildTo.Value)
                                {
                                    Field fldRef = Fields.getFieldById(genContext.KeyFieldID);
                                    if (fldRef == null)
                                        throw new Exception("生成《" + subTemplet.Name + "》时出错：关联字段已被删除！");
                                    // The context's key value is taken from the record just saved,
                                    // so the generated rows link to it. AddTo's result is placed
                                    // in the session under "Generated".
                                    genContext.KeyFieldValue = Util.AsText(getFieldValue(objItem, fldRef));
                                    Generator gener;
                                    HttpContext.Current.Session["Generated"] = AddTo(dbTrans, genContext, flow != null && flowAttrs != null, out gener);
                                }
                                else
                                {
                                    throw new Exception("保存失败：生成\"" + subTemplet.Name + "\"时，会话丢失！");
                                }
                            }
                        }

                        // When saving a record generated from a source record, this block also
                        // generates this record's own related child rows, mirroring what the
                        // source record had.
                        if (buildFrom != null && Util.Have(templet.Relations))
                        {
                            //从特定源表搜集未来生成的默认记录设置的默认记录
                            ObjIndex src = buildFrom.Value;
                            Templet srcTemplet = Templets.getTempletById(src.TempletID);
                            List<Relation> rels = srcTemplet != null ? srcTemplet.Relations : null;

                            if (srcTemplet != null && rels != null && rels.Count > 0)
                            {
                                foreach (Relation relation in templet.Relations)
                                {
                                    Templet subTemplet = Templets.getTemplet(relation.TempletTable);
                                    // Related templets without generators, or listed in skipBuild,
                                    // are skipped.
                                    if (subTemplet == null || subTemplet.Generators == null || skipBuild != null && skipBuild.Contains(subTemplet.ID))
                                        continue;

                                    //精确地匹配：与原记录一样
                                    Generator gener = srcTemplet.ID == templet.ID ? subTemplet.Generators.Find(delegate (Generator g)
                                    {
                                        return g.Condition == null && g.SourceTemplet == templet.TableName;
                                    }) : null;
                                    //一对多匹配：子表生成到源表的字段是g.SourceField == formrelation.ForeignKeyField
                                    if (gener == null)
                                        gener = subTemplet.Generators.Find(delegate (Generator g)
                                        {
                                            // Otherwise a generator whose source is this table or
                                            // its monthly table and whose condition is on this
                                            // table's main identifier field.
                                            return g.Condition != null &&
                                                (new string[] {templet.TableName, Time.getMonthTable(templet.TableName)})
                                                .Contains(g.SourceTemplet) &&
                                                g.Condition.Filters.Find(delegate (FilterCondition c)
                                            {
                                                return c.FieldName == templet.FirstIdenField;
                                            }) != null;
                                        });

                                    if (gener != null)
                                    {
                                        // The source templet must also have a relation to the same
                                        // child table. That relation supplies the source-side key
                                        // and foreign key.
                                        int gFldIdx = rels.FindIndex(r => r.TempletTable == subTemplet.TableName);
                                        if (gFldIdx > -1)
                                        {
                                            Relation srcRelation = rels[gFldIdx];

                                            Templet srcRelTempl = Templets.getTemplet(srcRelation.TempletTable);
                                            // The current user must have some power on the
                                            // source-side related templet and be allowed to add to
                                            // the child templet. Otherwise nothing is generated.
                                            if (srcRelTempl != null
                                                    && Power.getTempletPower(srcRelTempl.ID).MainPower != OperatePower.None
                                                    && Power.Addable(subTemplet.ID, Power.getTempletPower(subTemplet.ID), false, subTemplet.WorkFlow))
                                            {
                                                GeneratorContext genContext = new GeneratorContext();
                                                genContext.SourceTempletID = srcRelTempl.ID;
                                                genContext.TargetTempletID = subTemplet.ID;

                                                Field keyField = Fields.getField(templet.ID, relation.KeyField);
                                                Field frnField = Fields.getField(subTemplet.ID, relation.ForeignKeyField);
                                                Field fldRef = Fields.getField(src.TempletID, srcRelation.KeyField);
                                                ObjItem srcForm = getObjItem(src.TempletID, src.RecordID, true, null);
                                                // If the source record or any of the three key
                                                // fields cannot be found, this relation is skipped
                                                // rather than failing the save.
                                                if (srcForm == null || keyField == null || frnField == null || fldRef == null)
                                                    continue;
                                                genContext.KeyFieldID = keyField.ID;
                                                genContext.ForeignFieldID = frnField.ID;
                                                genContext.KeyFieldValue = Util.AsText(getFieldValue(objItem, keyField));
                                                // The source data is every row of the source-side
                                                // related table whose foreign key equals the source
                                                // record's key value. Those rows are copied under
                                                // this record's key value.
                                                Filter condition = BuildFilter(srcRelTempl.ID, srcRelation.ForeignKeyField, Fields.getDataType(fldRef), CondOperator.等于, Util.AsText(getFieldValue(srcForm, fldRef)), null);
                                                genContext.SourceData = new getData_setting(GettingDataWay.Filter, condition);
                                                Generator newGenerator;
                                                // The false argument means these cascaded rows are
                                                // added without starting flows, whatever this save
                                                // does.
                                                AddTo(dbTrans, genContext, false, out newGenerator);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                        // The first generator whose source is the source table decides. If it has
                        // DelSource set, the source record is deleted in the same transaction.
                        if (buildFrom != null && templet.Generators != null)
                        {
                            //从特定表级联建立唯一时删除源数据
                            Templet srcTemplet = Templets.getTempletById(buildFrom.Value.TempletID);
                            if (srcTemplet != null)
                            {
                                Generator gener = templet.Generators.Find(delegate (Generator g)
                                {
                                    return g.SourceTemplet == srcTemplet.TableName;
                                });
                                if (gener != null && gener.DelSource)
                                    delObjItems(srcTemplet.ID, new DataIndexCache(null,
                                        new List<ObjIndex>() { buildFrom.Value }), false, false, dbTrans, true);
                            }
                        }

                        // Commit happens only after insert, flow, serials, generation and source
                        // deletion have all succeeded.
                        dbTrans.Commit();
                    }
                    catch
                    {
                        // A transaction's Connection becomes null once it has been committed or
                        // rolled back, so rollback is attempted only while it is still live. The
                        // original exception is then rethrown.
                        if (dbTrans.Connection != null)
                            dbTrans.Rollback();
                        throw;
                    }
                    finally
                    {
                        // The temporary serial numbers are unlocked on both success and failure.
                        UnlockAutoNumber(tempIds.Keys);
                    }
                }

                // The operation log entry is written only when no flow was started.
                if (flow == null && Sys.EnOperaLog)
                    Users.OperaLog("添加《" + templet.Name + "》“" + getIdenString(templet, objItem, true, true) + "”");
                // Related-table sync runs after the commit and outside the transaction. Its
                // failures are collected and logged, but they never undo the saved record.
                if (objItem.ID > 0 && Util.Have(templet.Relations))
                {
                    string errorMsg = "";
                    foreach (Relation relat in templet.Relations)
                    {
                        if (!relat.SynAdd)
                            continue;
                        Templet subTemplet = Templets.getTemplet(relat.TempletTable);
                        if (subTemplet == null)
                            continue;
                        try
                        {
                            string str;
                            if (SyncData(templet, relat, false, relat.SynAdd, Util.getUserName(), now, out str))
                            {
                                // A synced related templet joins listTmp for the directory index
                                // refresh only when its DefaultDir is not negative.
                                if (subTemplet.DefaultDir > -1) listTmp.Add(subTemplet);
                            }
                            else
                                errorMsg += subTemplet.Name + "，" + str + "；";
                        }
                        catch (Exception ex)
                        {
                            errorMsg += subTemplet.Name + "，" + ex.Message + "；";
                            continue;
                        }
                    }
                    // All sync errors are written as one system log entry, with the trailing
                    // separators trimmed.
                    if (errorMsg.Length > 0)
                        Users.SystemLog("添加\"" + templet.Name + "\"记录时，同步添加关联记录出错：" + errorMsg.TrimEnd("；。".ToCharArray()) + "。请尝试手工同步。");
                }
            }
            else
            {
                // On update the current user, not objItem.Builder, is checked for anonymity and
                // recorded as LastMender.
                string userName = Util.getUserName();
                if (Users.IsAnonymous(userName))
                {
                    if (flow == null)
                    {
                        if (Power.getTempletPower(templetId).MainPower < OperatePower.Write)
                            throw new Exception("没有权限！");
                    }
                    else if (flow.StartNode.Executor.Roles == null || !flow.StartNode.Executor.Roles.Contains("匿名用户"))
                        throw new Exception("没有权限！");
                }

                remMom = CheckMoment.Edit;
                newId = objItem.ID;
                // A row-lock hint is added except on Access, which does not accept it.
                sql = "update [" + templet.TableName + "]" + (Sys.IsAccess ? "" : " with (rowlock)") + " set DirID=@DirID,SecLevel=@SecLevel,LastMender=@LastMender,LastModified=@LastModified,";
                cmd = db.GetSqlStringCommand(sql);
                db.AddInParameter(cmd, "DirID", DbType.Int32, objItem.DirId);
                db.AddInParameter(cmd, "SecLevel", DbType.Byte, objItem.SecLevel);
                db.AddInParameter(cmd, "LastMender", DbType.String, userName);
                db.AddInParameter(cmd, "LastModified", DbType.DateTime, sNow);

                // The combined-key check on update runs before the transaction is opened and is
                // not part of it.
                if (templet.UnionKeys != null && templet.UnionKeys.Count > 1)
                {
                    cmd2 = db.GetSqlStringCommand("select top 1 1 from [" + templet.TableName + "] where ");
                    List<Field> dynFields = new List<Field>();
                    foreach (string key in templet.UnionKeys)
                    {
                        fld = Fields.getField(templetId, key);
                        if (fld == null || !Fields.MayasUnionKey(fld))
                            continue;
                        DbType tpField = Fields.getDbtype(fld);
                        DateTimeType dtType = Fields.getDateTimeType(fld);
                        cmd2.CommandText += (tpField == DbType.DateTime ? Time.AsText(key, dtType) : key) + " = @" + key + " and ";
                        if (fld.IsDynamicType)
                        {
                            if (fld.DataType == DataType.Formula)
                            {
                                // The record's own ID is passed so that the computed values
                                // reflect the stored row being edited.
                                if (!ComputeFormula(null, fld, new DataTable(), objItem, objItem.ID, out obj))
                                    throw new Exception("检查数据重复性时，取“" + fld.Name + "”的值失败！");
                            }
                            else if (!ComputeQuery(null, fld, new DataTable(), objItem, objItem.ID, out obj))
                                throw new Exception("检查数据重复性时，取“" + fld.Name + "”的值失败！");
                            autoVal = getCondValue(fld, obj);
                            if (tpField == DbType.DateTime)
                                db.AddInParameter(cmd2, key, DbType.String, autoVal);
                            else
                                db.AddInParameter(cmd2, key, tpField, autoVal);
                            dynFields.Add(fld);
                        }
                        else if (tpField == DbType.DateTime)
                            db.AddInParameter(cmd2, key, DbType.String, getCondValue(fld, getFieldValue(objItem, fld)));
                        else
                            db.AddInParameter(cmd2, key, tpField, getFieldValue(objItem, fld));
                    }
                    if (cmd2.Parameters.Count > 1)
                    {
                        // The condition text already ends in " and ", so appending the ID test
                        // completes it. Excluding the row's own ID stops the record from matching
                        // itself.
                        cmd2.CommandText += "ID <> " + newId.ToString();
                        //检查自动填充是“混合使用的联合主键/唯一键”导致联合检查唯一失败
                        if (dynFields.Count > 0)
                        {
                            cmd2.CommandText = Regex.Replace(cmd2.CommandText, "^select top 1 1", "select *");
                            ProcessDynamicField(cmd2, dynFields, true, false);
                            cmd2.CommandText = Regs.SelectAll.Replace(cmd2.CommandText, "select top 1 1");
                        }
                        if (Util.NotNull(db.ExecuteScalar(cmd2)))
                            throw new Exception("存在与此重复的记录！");
                    }
                }
                // These are updatable autofill fields to recompute after the update. With no
                // dictEdited (a full form save) all of them are picked. In a batch edit, a field
                // is picked only if it was not edited itself and it references an edited field.
                List<int> reGeneFiledsId = new List<int>();
                foreach (Field fs in Fields.getStaticFields(templetId))
                {
                    if (fs.IsAutoFill && fs.AutoComplete.Value.Updatable)
                    {
                        if (dictEdited == null)
                            reGeneFiledsId.Add(fs.ID);
                        else if (!dictEdited.ContainsKey(fs))//表单修改不会改变此值
                        {
                            foreach (var editedRefed in dictEdited.Keys)
                                if (Fields.IsRefed(fs, editedRefed))//被修改的表单中存在引用此自动完成的值
                                {
                                    reGeneFiledsId.Add(fs.ID);
                                    break;
                                }
                        }

                    }
                }
                using (DbConnection connection = db.CreateConnection())
                {
                    connection.Open();
                    dbTrans = connection.BeginTransaction();
                    foreach (KeyValuePair<Field, object> kvp in objItem.Data)
                    {
                        fld = kvp.Key;
                        obj = kvp.Value;
                        // Dynamic fields are not stored, and AutoNumber values are never changed
                        // by an update.
                        if (fld.IsDynamicType || fld.DataType == DataType.AutoNumber) continue;
                        // The current ID is excluded so that a record keeping its own value is not
                        // a repeat.
                        if (!fld.AllowRepeat && IsRepeated(dbTrans, fld, obj, newId))
                            throw new Exception("\"" + fld.Name + "\"已重复！");
                        sql += fld.FieldName + "=@" + fld.FieldName + ",";
                        if (fld.DataType == DataType.Numeric)
                            obj = limitDecimal(obj, fld.NumberFormat);
                        db.AddInParameter(cmd, fld.FieldName, Fields.getDbtype(fld), obj);
                    }
                    cmd.CommandText = sql.TrimEnd(new char[] { ',' }) + " where ID = " + newId.ToString();
                    if (flow != null && flowAttrs != null)
                    {
                        UserInfo attendeeInfo = Users.getUserInfo(userName, false);
                        // Editing is refused when the flow's current state does not let this user
                        // edit.
                        if (!Power.FlowOperable(objItem.TempletId, objItem.ID, attendeeInfo, FlowOperate.Edit))
                            throw new Exception("流程当前状态下不允许您编辑！");

                        DateTime endTime = flowAttrs.EndTime ?? Time.MaxTime;
                        var id = flowAttrs.Identity ?? Users.getUserInfo(objItem.Builder, false).Identities[0];
                        cmd2 = db.GetSqlStringCommand("update WorkFlows set Flow = @Flow, Subject = @Subject, State = @State, Builder = @Builder, EndTime = @EndTime, Starter = @Starter where TempletID = " + templetId.ToString() + " and FormID = " + newId.ToString());
                        db.AddInParameter(cmd2, "Flow", DbType.String, Util.XmlSerialiaze(flow));
                        // Unlike the insert path, the subject is stored as given rather than built
                        // by MakeFlowSubject.
                        db.AddInParameter(cmd2, "Subject", DbType.String, flowAttrs.Subject);
                        db.AddInParameter(cmd2, "State", DbType.Byte, (byte)0);
                        db.AddInParameter(cmd2, "Builder", DbType.String, objItem.Builder);
                        db.AddInParameter(cmd2, "EndTime", DbType.DateTime, endTime.ToString(Time.Default));
                        db.AddInParameter(cmd2, "Starter", DbType.String, id.ToString());
                        // If no WorkFlows row exists for this record, the same parameters are
                        // reused to insert one.
                        if (db.ExecuteNonQuery(cmd2, dbTrans) == 0)
                        {
                            cmd2.CommandText = "insert into WorkFlows (Flow, TempletID, FormID, Subject, State, Builder, EndTime, Starter)" +
                                " values (@Flow, " + templetId.ToString() + ", " + newId.ToString() + ", @Subject, @State, @Builder, @EndTime, @Starter)";
                            db.ExecuteNonQuery(cmd2, dbTrans);
                        }
                    }
                    // Only one-to-many relations cascade key changes to child rows.
                    List<Relation> relations = Util.Have(templet.Relations) ? templet.Relations.FindAll(r => r.Bond == RelationLinkType.OneToMany) : null;
                    bool haveOneMany = Util.Have(relations);
                    Dictionary<string, KeyValuePair<Field, object>> oldValues = null;
                    if (haveOneMany)
                    {
                        oldValues = new Dictionary<string, KeyValuePair<Field, object>>();
                        using (IDataReader reader = Sys.db.ExecuteReader(dbTrans, CommandType.Text, "select * from [" + templet.TableName + "] where ID = " + newId.ToString()))
                        {
                            if (reader.Read())
                            {
                                foreach (Relation r in relations)
                                {
                                    fld = Fields.getField(templetId, r.KeyField);
                                    if (fld != null && fld.DataType != DataType.AutoNumber)
                                        oldValues[r.TempletTable] = new KeyValuePair<Field, object>(fld, reader[r.KeyField]);
                                }
                            }
                        }
                    }
                    db.ExecuteNonQuery(cmd, dbTrans);
                    if (reGeneFiledsId.Count > 0)    //更新自动填充
                    {
                        string reFillId;
                        // Recomputes the chosen autofill fields for this row inside the
                        // transaction, after the new values are stored.
                        ReAutoFill(templetId, reGeneFiledsId, newId.ToString(), out reFillId, dbTrans, true);
                    }
                    //关联处理
                    if (haveOneMany)
                    {
                        foreach (Relation rel in relations)
                        {
                            KeyValuePair<Field, object> oldPair;
                            // Relations whose old key could not be read (row missing or AutoNumber
                            // key) are skipped.
                            if (!oldValues.TryGetValue(rel.TempletTable, out oldPair))
                                continue;
                            Templet relTemplet = Templets.getTemplet(rel.TempletTable);
                            if (relTemplet == null)
                                continue;
                            Field keyFld = oldPair.Key;
                            object oldValue = oldPair.Value;
                            object newValue = getFieldValue(objItem, keyFld);
                            string oldText = Util.AsText(oldValue);
                            string newText = Util.AsText(newValue);
                            // A field map is fetched only for relations with SynAdd. It comes from
                            // the child templet's generators whose source is this table.
                            SerializableDictionary<string, string> genMap = rel.SynAdd ? getGeneratorFieldMap(relTemplet.Generators, templet.TableName) : null;
                            // Skips when the key is unchanged and there is no map. With a map,
                            // mapped fields are pushed to child rows even if the key is unchanged.
                            if (newText == oldText && genMap == null)
                                continue;
                            // No cascade runs when either the old or the new key text is empty.
                            if (string.IsNullOrEmpty(newText) || string.IsNullOrEmpty(oldText))
                                continue;

                            // Child rows get the new foreign key, the current time and the editor.
                            // Mapped fields are appended to this SET list below.
                            string syncSql = "update [" + rel.TempletTable + "] set [" + rel.ForeignKeyField + "] = @newValue, LastModified = " + Time.getSqlTime(now) + ", LastMender = @LastMender";
                            DbCommand syncCmd = db.GetSqlStringCommand(syncSql);
                            db.AddInParameter(syncCmd, "newValue", Fields.getDbtype(keyFld), newValue);
                            db.AddInParameter(syncCmd, "LastMender", DbType.String, userName);
                            HashSet<Field> changedFields = new HashSet<Field>();
                            if (genMap != null)
                            {
                                foreach (KeyValuePair<string, string> map in genMap)
                                {
                                    // The foreign key is already set above, so a map entry for it
                                    // is ignored.
                                    if (map.Key == rel.ForeignKeyField)
                                        continue;
                                    Field targetFld = Fields.getField(relTemplet.ID, map.Key);
                                    Field sourceFld = Fields.getField(objItem.TempletId, map.Value);
                                    // Only target fields that may receive generated values are
                                    // updated. Each one gets the fresh value of its mapped source
                                    // field.
                                    if (targetFld != null && sourceFld != null && Fields.MayGeneratorTo(targetFld, false))
                                    {
                                        changedFields.Add(targetFld);
                                        syncSql += ",[" + targetFld.FieldName + "] = @" + targetFld.FieldName;
                                        db.AddInParameter(syncCmd, targetFld.FieldName, Fields.getDbtype(targetFld), getFreshValue(objItem, sourceFld));
                                    }
                                }
                            }
                            // Example: a key changing from "A01" to "A02" moves every child row
                            // whose foreign key is "A01" to "A02".
                            syncCmd.CommandText = syncSql + " where [" + rel.ForeignKeyField + "] = @oldValue";
                            db.AddInParameter(syncCmd, "oldValue", Fields.getDbtype(keyFld), oldValue);
                            int affected = db.ExecuteNonQuery(syncCmd, dbTrans);
                            // The foreign key counts as changed so that child autofill fields
                            // depending on it are recomputed too.
                            changedFields.Add(Fields.getField(relTemplet.ID, rel.ForeignKeyField));
                            reAutoFillRelated(relTemplet, changedFields, userName, now, dbTrans);
                            if (relTemplet.Validator != null)
                            {
                                Command validCommand = getCommand(relTemplet, null, relTemplet.Validator, true, false, null, null);
                                DbCommand validCmd = validCommand.DbCommand;
                                if (validCommand.DynFields.Count > 0)
                                    ProcessDynamicField(validCmd, validCommand.DynFields, true, false);
                                // Counts the child rows carrying the new key that pass the child
                                // validator. Example: 3 rows updated but only 2 valid throws, and
                                // the transaction is never committed.
                                validCmd.CommandText = Regs.SelectAll.Replace(validCmd.CommandText, "select count(*)") + " and [" + rel.ForeignKeyField + "] = @newValue";
                                db.AddInParameter(validCmd, "newValue", Fields.getDbtype(keyFld), newValue);
                                if ((int)db.ExecuteScalar(validCmd, dbTrans) < affected)
                                    throw new Exception("同步更新《" + relTemplet.Name + "》失败：" + Util.NoneAs(relTemplet.ValidatorMsg, "无法通过有效性验证！"));
                            }
                            // Children that were touched are also included in the reminder check.
                            listRemindCheck.Add(relTemplet);
                        }
                    }
                    if (templet.Validator != null)
                    {
                        foreach (FilterCondition condition in templet.Validator.Filters)
                        {
                            // The condition's field name (bracketed) and both values are checked.
                            // Any that look like field codes name fields whose dynamic values are
                            // refreshed before validating.
                            foreach (string str in new string[] { "[" + condition.FieldName + "]", condition.Value1, condition.Value2 })
                            {
                                if (string.IsNullOrEmpty(str)) continue;
                                if (Regs.FieldCode.IsMatch(str))
                                {
                                    fld = Fields.getField(templetId, str.Trim(new char[] { '[', ']' }));
                                    if (fld != null && fld.IsDynamicType)
                                        objItem.Data[fld] = getFreshValue(objItem, fld);
                                }
                            }
                        }
                        // LastMender is set so validator conditions see the editor of this update.
                        objItem.LastMender = userName;
                        if (!MatchFilter(objItem, templet.Validator))
                            throw new Exception(getInvalidMsg(templet));
                    }

                    // Commit happens only after the main update, autofill, child cascades and both
                    // validators have succeeded.
                    dbTrans.Commit();
                }
            }
            // These steps run for both insert and update. Only the moment passed to the reminder
            // check differs.
            Time.SetLastUpdatedTime();
            Reminds.CheckRemind(listRemindCheck, remMom, now, 10000);
            UpdateDirIndex(listTmp);
            // The "ToBuild" session context is cleared after a successful save with a generation
            // target, so it is used once.
            if (buildTo != null)
                HttpContext.Current.Session.Remove("ToBuild");
            return newId;
        }

        #region 授权
        /// <summary>
        /// 校验注册码，得到授权类型。注册码须以发行方的密钥校验，本系统不持有该密钥，
        /// 故任何注册码都不能通过，系统按未注册（免费版）运行。
        /// </summary>
        public static RightType ProcessByID(string regCode)
        {
            return RightType.Base;
        }

        /// <summary>
        /// 数据量已达当前授权的上限
        /// </summary>
        public static bool RightRout() { return License.OutofRecordLimit(); }

        /// <summary>
        /// 数据量已达指定的上限
        /// </summary>
        public static bool RightRout(int limit) { return License.OutofRecordLimit(limit); }

        /// <summary>
        /// 当前授权已过期
        /// </summary>
        public static bool RightExpired() { return License.OutofTimeLimit(); }

        /// <summary>
        /// 当前授权允许的用户数，不限时为 int.MaxValue
        /// </summary>
        public static int getTouts() { return License.getUserLimit(); }

        /// <summary>
        /// 当前授权的到期时间，不限时为 DateTime.MaxValue
        /// </summary>
        public static DateTime getRightTime() { return License.getRightTime(); }

        /// <summary>
        /// 本机的机器码
        /// </summary>
        public static string getOrignId() { return License.nlPrdoe(); }
        #endregion

        /// <summary>
        /// 定时自动结转（Comm 的定时器每 42 秒调用）：启用了结转时机、设为自动执行的结转，到了本周期的结转时段
        /// 且本周期尚未结转时，在后台执行。
        /// </summary>
        public static void AutoCarryover(object sender, System.Timers.ElapsedEventArgs e)
        {
            // now is captured once and serves both the due checks and the LastRun stamp set in the
            // finally block.
            DateTime now = DateTime.Now;
            // Entries are keyed by the carryover's unique key, so the same carryover is queued at
            // most once per tick.
            var due = new Dictionary<string, KeyValuePair<Templet, Carryover>>();
            foreach (Templet t in Templets.getTemplets())
            {
                if (t.Carryovers == null) continue;
                foreach (Carryover c in t.Carryovers)
                {
                    // Carryovers set to fire on change are excluded here, and only enabled,
                    // auto-run carryovers in their due window are taken.
                    if (c.Enabled && c.AutoRun && c.CarryMoment.Enabled && !c.CarryMoment.OnChange && CarryoverDue(c.CarryMoment, c.LastRun, now))
                    {
                        // marked at once: a tick while it still runs in the background does not run it again
                        c.LastRun = now;
                        due[c.UniqueKey(t.ID)] = new KeyValuePair<Templet, Carryover>(t, c);
                    }
                }
            }
            // No background task is started when nothing is due.
            if (due.Count == 0) return;
            // The work runs on a background task so the timer handler returns at once. Due
            // carryovers run one after another in that task.
            System.Threading.Tasks.Task.Run(() =>
            {
                foreach (KeyValuePair<string, KeyValuePair<Templet, Carryover>> item in due)
                {
                    Templet t = item.Value.Key;
                    Carryover c = item.Value.Value;
                    try
                    {
                        // The carryover runs under the system identity's user name.
                        Util.SetPrincipal(Sys.Identity.UserName);
                        // A carryover with a condition works on the rows matching it. Without one,
                        // it works on the whole templet.
                        var setting = c.Condition != null ? new getData_setting(GettingDataWay.Filter, c.Condition) : new getData_setting(GettingDataWay.Templet, t.ID);
                        var s = Carryover(t, c, setting, Sys.Identity.UserName);
                        // A leading prefix is trimmed from the result text before it is logged.
                        Users.SystemLog("定时结转|" + t.Name + (string.IsNullOrEmpty(s) ? "" : "：" + Util.TrimStart(s, "结转：")));
                    }
                    catch (Exception ex)
                    {
                        var ss = $"定时结转|{t.Name}【{c.ButtonText}】出错：{ex.Message}";
                        Users.SystemLog(ss);
                        // TryAdd succeeds only when the key is absent, so the error notice is sent
                        // once per carryover while its key stays in CarryoverErrors. The log entry
                        // is written every time.
                        if (CarryoverErrors.TryAdd(item.Key, DateTime.Now))
                            Reminds.ErrorNotify(ss);
                    }
                    finally
                    {
                        // LastRun is stamped whether the run succeeded or failed, so a failing
                        // carryover waits for the next window. UpdateExtSetting persists the
                        // stamp.
                        c.LastRun = now;
                        Templets.UpdateExtSetting(t);
                    }
                }
            });
        }

        /// <summary>
        /// 结转时机已到且本周期尚未结转：按周、月、季、年时，时段是周期的前（Front）或后（Back）Days 天；
        /// 按天、小时时，是每天、每小时的前或后 Days 分钟；按分钟时，每隔 Days 分钟。
        /// </summary>
        static bool CarryoverDue(CarryMoment moment, DateTime lastRun, DateTime now)
        {
            DateTime start, end;
            switch (moment.Period)
            {
                case Period.Minute:
                    // Minute periods ignore windows: due once at least max(Days, 1) minutes have
                    // passed since the last run. Example: Days 15 and a last run at 10:00 give
                    // false at 10:14 and true at 10:15.
                    return lastRun.AddMinutes(Math.Max(moment.Days, 1)) <= now;
                case Period.Hour:
                    start = now.Date.AddHours(now.Hour); end = start.AddHours(1);
                    break;
                case Period.Day:
                    start = now.Date; end = start.AddDays(1);
                    break;
                case Period.Week:
                    // Weeks start on Monday. Sunday (DayOfWeek 0) steps back (0+6)%7 = 6 days, and
                    // Monday steps back 0.
                    start = now.Date.AddDays(-(((int)now.DayOfWeek + 6) % 7)); end = start.AddDays(7);
                    break;
                case Period.Month:
                    start = new DateTime(now.Year, now.Month, 1); end = start.AddMonths(1);
                    break;
                case Period.Quarter:
                    // Example: month 5 gives (4)/3*3+1 = 4, so the quarter starts in April and
                    // ends three months later.
                    start = new DateTime(now.Year, (now.Month - 1) / 3 * 3 + 1, 1); end = start.AddMonths(3);
                    break;
                default:
                    // Year and any other period value use the calendar year.
                    start = new DateTime(now.Year, 1, 1); end = start.AddYears(1);
                    break;
            }
            // A run at or after the period start means this period is already done.
            if (lastRun >= start) return false;
            bool minutes = moment.Period == Period.Day || moment.Period == Period.Hour;
            // Day and Hour periods measure Days in minutes. Week, month, quarter and year measure
            // it in days.
            TimeSpan span = minutes ? TimeSpan.FromMinutes(moment.Days) : TimeSpan.FromDays(moment.Days);
            // Example: Day, Front, Days 30 is due from midnight until 00:30. Month, Back, Days 3
            // is due from three days before the next month's first day until it begins.
            return moment.Location == PeriodLocation.Front ? now < start + span : now >= end - span;
        }

        /// <summary>
        /// 一致性检查：删除其表单或流程已不存在的流程、任务、权限和提醒记录。
        /// ConsistencyPlan 记下下次检查的时间，一天至多一次。
        /// </summary>
        public static void ConsistencyProcess()
        {
            // Returns while the planned time is still in the future. The next plan (tomorrow at
            // midnight) is saved before the deletes, so a failing run does not repeat on every
            // call.
            if (Sys.ConsistencyPlan.HasValue && Sys.ConsistencyPlan.Value > DateTime.Now) return;
            Sys.ConsistencyPlan = DateTime.Today.AddDays(1);
            Sys.Save();

            Database db = Sys.db;
            // Rows with a DirID or TempletID of 0 or less are kept, because only positive IDs are
            // checked against their parent tables.
            foreach (string sql in new string[] {
                "delete from WorkFlow where TempletID not in (select ID from Templets)",
                "delete from Tasks where FlowID not in (select ID from WorkFlows)",
                "delete from History where FlowID not in (select ID from WorkFlows)",
                "delete from TempletPower where TempletID not in (select ID from Templets)",
                "delete from DirPower where DirID > 0 and DirID not in (select ID from Dirs)",
                "delete from Remind where TempletID > 0 and TempletID not in (select ID from Templets)" })
            {
                // Each statement runs separately through DbHelper.TryExecute, not as one
                // transaction.
                DbHelper.TryExecute(db, sql);
            }
            // The cached power tables are reloaded because rows may just have been deleted from
            // them.
            Comm.RefreshGlobalDs("TempletPower", "DirPower");
        }
    }
}
