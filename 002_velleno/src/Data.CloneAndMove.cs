/*
 * Builds SQL text and parameters for reading a form's records according to a getData_setting, and
 * carries out record operations on top of the data layer: deleting the current record set, moving
 * records to a directory, cloning, re-identifying, and building short hover and description
 * strings. getCmdByDataReader dispatches on setting.Way; the FilterReference and InnerLink ways
 * rewrite a deep-cloned setting into the Filter or Directory way and recurse, so they end in the
 * same GenerateCommand-based text. The delete and set-based move read a DataIndexCache from the
 * session key "CurObjIndexes" and reuse its indexes only when it was built for the same setting.
 * Clone, move and re-identify check permissions first and then save through saveObjItem.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using velleno.Model;

namespace velleno
{
    public static partial class Data
    {
        /// <param name="strFields">逗号分隔的字段名</param>
        /// <param name="protectProcess">是否进行保护过滤</param>
        /// <returns>Key为SQL命令文本，Value为DbParameterCollection类型的SQL参数集</returns>
        internal static KeyValuePair<string, DbParameterCollection> getCmdByDataReader(int tid, string strFields, getData_setting setting, bool protectProcess = true)
        {
            // An ID-only request gets no sort setting. AddTo embeds such ID-only text inside
            // "where ID in (...)", and ordering is irrelevant for an ID list.
            SortSetting setting2 = strFields.Equals("ID", StringComparison.OrdinalIgnoreCase) ? null : setting.SortSetting;
            switch (setting.Way)
            {
                case GettingDataWay.Templet:
                    Templet templet = Templets.getTempletById(tid);

                    // The Value list holds the fields that GenerateCommand returned. dynCol
                    // records whether that list was non-empty before the "*" case below adds more
                    // fields to it.
                    KeyValuePair<DbCommand, List<Field>> cmdKvp = GenerateCommand(null, templet, setting2, setting.Filters, setting.IgnorePower);

                    bool dynCol = cmdKvp.Value.Count > 0;

                    // For "*", every dynamic-type field of the form is added so that
                    // ProcessDynamicField can extend the select list. The Contains check keeps a
                    // field that GenerateCommand already returned from being added twice.
                    if (strFields == "*")
                        Fields.getFields(tid, true, false).ForEach((Field f) =>
                        {
                            if (f.IsDynamicType && !cmdKvp.Value.Contains(f))
                                cmdKvp.Value.Add(f);
                        });

                    ProcessDynamicField(cmdKvp.Key, cmdKvp.Value, dynCol);

                    // Only the first " * " (with its surrounding spaces) is replaced. For example,
                    // "select * from [T] where ..." with strFields "ID" becomes "select ID from
                    // [T] where ...". The generated text must contain " * " in that spaced form,
                    // or the field list is silently not applied.
                    if (strFields != "*")
                        cmdKvp.Key.CommandText = new Regex(" \\* ").Replace(cmdKvp.Key.CommandText, " " + strFields + " ", 1);

                    // Read protection is applied after all text edits, so it works on the final
                    // command text.
                    if (protectProcess)
                        ProcessReadProtect(templet, cmdKvp.Key);

                    return new KeyValuePair<string, DbParameterCollection>(cmdKvp.Key.CommandText, cmdKvp.Key.Parameters);
                case GettingDataWay.Directory:
                    // Argument must be the boxed int directory ID; any other type fails the
                    // unboxing cast.
                    int dirid = (int)setting.Argument;
                    templet = Templets.getTempletById(tid);

                    cmdKvp = GenerateCommand(null, templet, setting2, setting.Filters, setting.IgnorePower);
                    dynCol = cmdKvp.Value.Count > 0;

                    if (strFields == "*")
                        Fields.getFields(tid, true, true).ForEach((Field f) =>
                        {
                            if (f.IsDynamicType && !cmdKvp.Value.Contains(f))
                                cmdKvp.Value.Add(f);
                        });

                    ProcessDynamicField(cmdKvp.Key, cmdKvp.Value, dynCol);

                    if (strFields != "*")
                        cmdKvp.Key.CommandText = new Regex(" \\* ").Replace(cmdKvp.Key.CommandText, " " + strFields + " ", 1);

                    // The directory condition must stay ahead of any ORDER BY, so it is inserted
                    // where that keyword starts, or appended when there is none. It is joined with
                    // " and ", so the generated text must already contain a where clause.
                    int startIndex = DbHelper.getSqlKeywordIndex(cmdKvp.Key.CommandText, "order");
                    if (startIndex > -1)
                    {
                        cmdKvp.Key.CommandText = cmdKvp.Key.CommandText.Insert(startIndex, " and [DirID] = " + dirid);
                    }
                    else
                    {
                        cmdKvp.Key.CommandText += " and [DirID] = " + dirid;
                    }

                    if (protectProcess)
                        ProcessReadProtect(templet, cmdKvp.Key);

                    return new KeyValuePair<string, DbParameterCollection>(cmdKvp.Key.CommandText, cmdKvp.Key.Parameters);
                case GettingDataWay.Filter:
                    // The filter passed as Argument comes first, followed by any extra filters
                    // from the setting. Argument must be a Filter.
                    List<Filter> filters = new List<Filter> { (Filter)setting.Argument };
                    if (setting.Filters != null)
                        filters.AddRange(setting.Filters);

                    templet = Templets.getTempletById(tid);

                    cmdKvp = GenerateCommand(null, templet, setting2, filters, setting.IgnorePower);
                    dynCol = cmdKvp.Value.Count > 0;

                    if (strFields == "*")
                        Fields.getFields(tid, true, true).ForEach((Field f) =>
                        {
                            if (f.IsDynamicType && !cmdKvp.Value.Contains(f))
                                cmdKvp.Value.Add(f);
                        });

                    ProcessDynamicField(cmdKvp.Key, cmdKvp.Value, dynCol);

                    if (strFields != "*")
                        cmdKvp.Key.CommandText = new Regex(" \\* ").Replace(cmdKvp.Key.CommandText, " " + strFields + " ", 1);

                    if (protectProcess)
                        ProcessReadProtect(templet, cmdKvp.Key);

                    return new KeyValuePair<string, DbParameterCollection>(cmdKvp.Key.CommandText, cmdKvp.Key.Parameters);
                case GettingDataWay.FilterReference:
                    // Argument is a pair of a form ID and a filter name on that form.
                    KeyValuePair<int, string> tid_filterName = (KeyValuePair<int, string>)setting.Argument;
                    templet = Templets.getTempletById(tid_filterName.Key);

                    // This is the fallback result: "where 1 <> 1" returns no rows but still has
                    // the requested columns of form tid.
                    string sql = "select " + strFields + " from [" + Templets.getAttribute(tid, "TableName") + "] where 1 <> 1";

                    // The named filter must belong to form tid itself. If the form is missing,
                    // belongs elsewhere, or has no filter with that name, the empty fallback is
                    // returned with null parameters.
                    if (templet == null || templet.ID != tid)
                        return new KeyValuePair<string, DbParameterCollection>(sql, null);

                    Filter filter = templet.Filters.Find((Filter Filter) => Filter.Name == tid_filterName.Value);
                    if (filter == null)
                        return new KeyValuePair<string, DbParameterCollection>(sql, null);

                    // The setting is deep-cloned before Way and Argument are changed, so the
                    // caller's object, which the session cache compares against, stays unchanged.
                    // The recursion then goes through the Filter branch.
                    setting = Util.FullClone(setting);
                    setting.Way = GettingDataWay.Filter;
                    setting.Argument = filter;

                    return getCmdByDataReader(tid, strFields, setting, protectProcess);
                case GettingDataWay.InnerLink:
                    InnerLink innerLink = (InnerLink)setting.Argument;

                    switch (innerLink.Target)
                    {
                        case InnerLinkTarget.QueryResults:
                            templet = Templets.getTemplet(innerLink.TempletTable);
                            if (templet == null)
                                throw new Exception("链接已失效：链接目标已被删除！");

                            // dynCondition is true when the link carries its own conditions, which
                            // are added to the filter below.
                            bool dynCondition = innerLink.DynConditions != null && innerLink.DynConditions.Count > 0;

                            // A named filter is cloned so that appending the link's conditions
                            // does not alter the filter stored on the form.
                            if (!string.IsNullOrEmpty(innerLink.Filter))
                            {
                                filter = templet.Filters.Find((Filter item) => item.Name == innerLink.Filter);
                                if (filter == null)
                                    throw new Exception("链接已失效：指定的过滤器已被删除！");
                                filter = Util.FullClone(filter);
                            }
                            else
                            {
                                // Without a named filter, a blank filter on the link's target form
                                // is used. Only its display name depends on whether link
                                // conditions follow.
                                filter = new Filter();
                                filter.TempletID = templet.ID;
                                if (dynCondition)
                                    filter.Name = "根据链接条件查询的“" + templet.Name + "”";
                                else
                                    filter.Name = "《" + templet.Name + "》";
                            }

                            if (dynCondition)
                            {
                                foreach (DynCondition c in innerLink.DynConditions)
                                {
                                    FilterCondition s = new FilterCondition();
                                    // Conditions are numbered from 1 after any existing ones. With
                                    // 2 existing conditions, the first link condition gets 3 and
                                    // the next gets 4. The byte cast wraps past 255.
                                    s.CondIndex = (byte)(filter.Filters.Count + 1);
                                    s.FieldName = c.SourceField;
                                    s.Operator = c.Operator;

                                    // When the condition names no target field, the link's own
                                    // field is used. Otherwise the named field on the host form is
                                    // used. Either field missing throws.
                                    Field targetField = string.IsNullOrEmpty(c.TargetField) ? Fields.getFieldById(innerLink.FieldID) : Fields.getField(innerLink.HostTempletID, c.TargetField);
                                    Field sourceField = Fields.getField(templet.ID, c.SourceField);
                                    if (sourceField == null || targetField == null)
                                        throw new Exception("链接已失效：链接条件涉及的字段已被删除！");
                                    targetField = Fields.getRealField(targetField);

                                    // AutoComplete is nullable. Its delimiter characters are
                                    // copied only when the target field has a setting.
                                    if (targetField.AutoComplete != null)
                                    {
                                        s.TargetAcDelimiterChars = targetField.AutoComplete.Value.DelimiterChars;
                                    }

                                    // Yes/No source fields take a bool. Text that bool.TryParse
                                    // rejects, such as "1" or an empty string, becomes false.
                                    if (sourceField.DataType == DataType.YesNo)
                                    {
                                        bool boolValue;
                                        if (bool.TryParse(c.CondValue, out boolValue))
                                            s.BoolValue = boolValue;
                                        else
                                            s.BoolValue = false;
                                    }
                                    else
                                        s.Value1 = c.CondValue;

                                    filter.Filters.Add(s);
                                }

                                // The link's logic operators are appended only when its conditions
                                // were added, so they stay paired with those conditions.
                                filter.LogicOperators.AddRange(innerLink.LogicOperators);
                            }

                            setting = Util.FullClone(setting);
                            setting.Way = GettingDataWay.Filter;
                            setting.Argument = filter;

                            return getCmdByDataReader(tid, strFields, setting, protectProcess);
                        // A directory link is redirected to the Directory branch, with the link's
                        // target directory as Argument.
                        case InnerLinkTarget.Directory:
                            setting = Util.FullClone(setting);
                            setting.Way = GettingDataWay.Directory;
                            setting.Argument = innerLink.TargetDirID;

                            return getCmdByDataReader(tid, strFields, setting, protectProcess);
                    }

                    // Reached for any Target value other than the two handled above.
                    throw new Exception("意外的InnerLinkTarget枚举值！");
                case GettingDataWay.Searching:
                    SearchSetting searchSetting = (SearchSetting)setting.Argument;
                    templet = Templets.getTempletById(tid);

                    // Search commands come whole from getSearchCmd, which receives strFields
                    // directly. This branch does no " * " replacement and adds no clause. A null
                    // command gives an empty query with null parameters.
                    DbCommand cmd = getSearchCmd(searchSetting, templet, setting2, setting.Filters, strFields);
                    if (cmd == null)
                        return new KeyValuePair<string, DbParameterCollection>("select * from Templets where 1 <> 1", null);

                    if (protectProcess)
                        ProcessReadProtect(templet, cmd);

                    return new KeyValuePair<string, DbParameterCollection>(cmd.CommandText, cmd.Parameters);
                case GettingDataWay.Indexes:
                    // Argument may be Records, which is converted with ToIndexes, or a
                    // List<ObjIndex>. Any other type fails the cast.
                    List<ObjIndex> indexes = setting.Argument is Records ? ((Records)setting.Argument).ToIndexes() : (List<ObjIndex>)setting.Argument;

                    string sbIn;

                    // Record IDs 4, 9 and 12 give "4,9,12". A null or empty list gives "-1", so
                    // the in-list below is never empty.
                    if (indexes != null && indexes.Count > 0)
                    {
                        StringBuilder sb = new StringBuilder();
                        indexes.ForEach((ObjIndex idx) =>
                        {
                            sb.Append(idx.RecordID + ",");
                        });

                        sbIn = sb.ToString().TrimEnd(',');
                    }
                    else
                        sbIn = "-1";

                    templet = Templets.getTempletById(tid);

                    cmdKvp = GenerateCommand(null, templet, setting2, setting.Filters, setting.IgnorePower);
                    dynCol = cmdKvp.Value.Count > 0;

                    if (strFields == "*")
                        Fields.getFields(tid, true, true).ForEach((Field f) =>
                        {
                            if (f.IsDynamicType && !cmdKvp.Value.Contains(f))
                                cmdKvp.Value.Add(f);
                        });

                    ProcessDynamicField(cmdKvp.Key, cmdKvp.Value, dynCol);

                    if (strFields != "*")
                        cmdKvp.Key.CommandText = new Regex(" \\* ").Replace(cmdKvp.Key.CommandText, " " + strFields + " ", 1);

                    // As in the Directory branch, the ID condition goes before any ORDER BY, or is
                    // appended at the end.
                    startIndex = DbHelper.getSqlKeywordIndex(cmdKvp.Key.CommandText, "order");
                    if (startIndex > -1)
                    {
                        cmdKvp.Key.CommandText = cmdKvp.Key.CommandText.Insert(startIndex, " and ID in (" + sbIn + ")");
                    }
                    else
                    {
                        cmdKvp.Key.CommandText += " and ID in (" + sbIn + ")";
                    }

                    if (protectProcess)
                        ProcessReadProtect(templet, cmdKvp.Key);

                    return new KeyValuePair<string, DbParameterCollection>(cmdKvp.Key.CommandText, cmdKvp.Key.Parameters);
                default:
                    throw new Exception("意外的GettingDataWay枚举值！");
            }
        }

        public static int delCurObjItems(int tid, getData_setting setting, bool ignorePower)
        {
            // With ignorePower true, the data-admin check is skipped entirely.
            if (!ignorePower && !Power.EnDataAdmin(tid))
                throw new Exception("没有权限！");

            DataIndexCache cache;
            // The session cache is reused only when its DataReader equals this setting. Otherwise
            // a fresh cache with null indexes is built from the setting. HttpContext.Current must
            // exist, so this only works inside a request.
            if (HttpContext.Current.Session["CurObjIndexes"] == null
                || ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).DataReader != setting)
                cache = new DataIndexCache(setting, null);
            else
                cache = (DataIndexCache)HttpContext.Current.Session["CurObjIndexes"];

            int n = delObjItems(tid, cache);

            // This runs only after delObjItems returns normally. If that call throws, the session
            // cache is left as it was.
            ClearObjIndexCache();

            return n;
        }

        /// <summary>
        /// 移动当前对象集的对象到目录
        /// </summary>
        public static void MoveToDir(string ids, int tid, int dirid)
        {
            // The user needs write power on the target directory and add power on the form.
            if (!Power.chkDirPower(dirid, OperatePower.Write) || !Power.Addable(tid, true))
                throw new Exception("没有权限！");

            Templet templet = Templets.getTempletById(tid);
            Microsoft.Practices.EnterpriseLibrary.Data.Database db = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase();

            // Each part is parsed and re-rendered as an int, and anything non-numeric is dropped.
            // For example, "3, x,12" becomes "3,12". Null or all-invalid input gives "-1", so the
            // in-list is never empty.
            List<string> idList = new List<string>();
            foreach (string idStr in (ids ?? string.Empty).Split(','))
            {
                int id;
                if (int.TryParse(idStr.Trim(), out id))
                    idList.Add(id.ToString());
            }
            string safeIds = idList.Count > 0 ? string.Join(",", idList) : "-1";

            string sql = "update [" + templet.TableName + "] set DirID = " + dirid + " where ID in (" + safeIds + ")";
            // n is the number of rows updated, and it is reported in the log.
            int n = db.ExecuteNonQuery(CommandType.Text, sql);

            UpdateDirIndex(new List<Templet> { templet });

            Time.SetLastUpdatedTime();

            if (Comm.Vars.EnOperaLog)
            {
                Dir toDir = Dirs.getDirById(dirid);

                // The move is logged only when the target directory can still be found.
                if (toDir != null)
                    Users.OperaLog("移动" + n + "条《" + templet.Name + "》记录到“" + toDir.DirName + "”目录");
            }
        }

        /// <param name="setting">已装载对象索引的替代getData_setting类型的对象集</param>
        public static void MoveToDir(int tid, int dirid, getData_setting setting)
        {
            if (!Power.chkDirPower(dirid, OperatePower.Write) || !Power.Addable(tid, true))
                throw new Exception("没有权限！");

            // A null setting stands for the whole form, which also needs data-admin power. It is
            // handled by the two-argument overload.
            if (setting == null)
            {
                if (!Power.EnDataAdmin(tid))
                    throw new Exception("没有权限！");

                MoveToDir(tid, dirid);

                return;
            }

            List<ObjIndex> indexes;

            // Cached indexes are passed on only when the session cache was built for this same
            // setting. Otherwise null is passed along with the setting.
            if (HttpContext.Current.Session["CurObjIndexes"] == null
                || ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).DataReader != setting)
                indexes = null;
            else
                indexes = ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).ObjIndexes;

            MoveToDir(tid, dirid, indexes, setting);
        }

        /// <summary>
        /// 克隆一条记录
        /// </summary>
        /// <param name="tarDirID">目标目录ID</param>
        public static ObjItem CloneObjItem(int tid, int rid, int tarDirID)
        {
            // The record is loaded with getObjItem's flag set to true, and that loaded instance is
            // what gets modified and saved.
            ObjItem objItem = getObjItem(tid, rid, true);

            return CloneObjItem(objItem, tarDirID);
        }

        /// <summary>
        /// 克隆一条记录
        /// </summary>
        /// <returns>被克隆的记录</returns>
        public static ObjItem CloneObjItem(int tid, int rid)
        {
            ObjItem objItem = getObjItem(tid, rid, true);

            // The copy goes into the source's own directory, which triggers the copy-name
            // extension below.
            return CloneObjItem(objItem, objItem.DirId);
        }

        /// <summary>
        /// 克隆一条记录
        /// </summary>
        /// <param name="tarDirID">目标目录ID</param>
        public static ObjItem CloneObjItem(ObjItem objItem, int tarDirID)
        {
            // The user needs write power on the target directory for this form.
            if (!Power.chkPower(tarDirID, objItem.TempletId))
                throw new Exception("操作失败：对该目录没有写入权限！");

            Templet templet = Templets.getTempletById(objItem.TempletId);
            if (!Power.Addable(templet.ID, false))
                throw new Exception(Power.Protected(templet, Operate.Add) ?
                    templet.Name + " 的数据保护设置禁止添加记录！" : "没有权限！");

            // A copy would duplicate every value, so cloning is refused when a field that forbids
            // repeats (Formula excepted) either holds a value or is not nullable. Only an empty
            // value in a nullable unique field passes.
            foreach (KeyValuePair<Field, object> kvp in objItem.Data)
            {
                if (!(kvp.Key.AllowRepeat || kvp.Key.DataType == DataType.Formula)
                    && (!Util.IsNullOrEmpty(kvp.Value) || !kvp.Key.AllowNull))
                {
                    throw new Exception("源数据中存在不允许重复值的字段，因此无法复制。\n解决方法：\n一、修改字段设置，取消\"不允许重复值\"选项；\n二、编辑源数据，修改这些字段后以\"另存\"方式保存。");
                }
            }

            // -----克隆的记录名自动延伸---------

            if (objItem.DirId == tarDirID)
            {
                // Only a Text first identifier field is renamed, and only when copying within the
                // same directory.
                Field identyField = Fields.getField(templet.ID, templet.FirstIdenField);

                if (identyField != null && identyField.DataType == DataType.Text)
                {
                    // idt stays empty when the value is missing or unreadable to the user, so the
                    // copy is then named just " 副本".
                    string idt = "";

                    object value;
                    if (objItem.Data.TryGetValue(identyField, out value) && Power.FieldReadable(identyField))
                        idt = getValueString(identyField, value);

                    string newIdt;
                    int n = 1;

                    // With n = 1 the name is idt + " 副本", then idt + " 副本2 ", then " 副本3 " (each
                    // with a trailing space), until IsRepeated reports no clash. For example,
                    // "Report" becomes "Report 副本", or "Report 副本2 " if that name is taken.
                    do
                    {
                        newIdt = idt + (n == 1 ? " 副本" : " 副本" + n + " ");
                        ++n;
                    }
                    while (IsRepeated(identyField, newIdt, null));

                    // A failing setIden is ignored, and the copy is saved with the identifier it
                    // already had.
                    try
                    {
                        setIden(objItem, newIdt, true);
                    }
                    catch
                    {
                    }
                }
            }

            objItem.DirId = tarDirID;
            // ID is cleared before saveObjItem, and the returned ID is stored back. The caller's
            // objItem itself is mutated and returned, not a separate copy.
            objItem.ID = 0;

            objItem.ID = saveObjItem(objItem, null, null, DateTime.Now, null);

            return objItem;
        }

        public static void MoveObjItem(ObjItem objItem, int tarDirID)
        {
            // The user needs add power on the form and write power on the target directory.
            // Source-directory power is not checked here.
            if (!Power.Addable(objItem.TempletId, true))
                throw new Exception("没有权限！");
            if (!Power.chkDirPower(tarDirID, OperatePower.Write))
                throw new Exception("没有权限！");

            objItem.DirId = tarDirID;

            // Only DirId changes before the save. The record keeps its ID.
            saveObjItem(objItem, null, null, DateTime.Now, null);

            if (Comm.Vars.EnOperaLog)
            {
                Dir dir = Dirs.getDirById(tarDirID);
                if (dir != null)
                    Users.OperaLog("移动一条《" + (string)Templets.getAttribute(objItem.TempletId, "Name") + "》记录到“" + dir.DirName + "”目录");
            }
        }

        public static void reIdenObjItem(int tid, int rid, string newIden)
        {
            ObjItem objItem = getObjItem(tid, rid, true);
            Templet templet = Templets.getTempletById(tid);
            TempletPower tp = Power.getTempletPower(tid);

            // Edit power is checked against this specific record, using the form's power object.
            if (!Power.AllowOperate(objItem, Operate.Edit, tp, templet))
                throw new Exception("没有权限！");

            Field identyField = Fields.getField(tid, templet.FirstIdenField);
            // The message tells apart a missing or non-editable field from a field the user simply
            // lacks power to edit.
            if (identyField == null || !Power.FieldEditable(identyField, tp, null))
                throw new Exception(Fields.Editable(identyField, false) ? "没有权限！" : "该标识字段不可编辑！");

            // Unlike in CloneObjItem, a failing setIden propagates here, and nothing is saved.
            setIden(objItem, newIden, true);

            saveObjItem(objItem, null, null, DateTime.Now, null);

            // The log text is built after setIden, so it shows the new identifier.
            if (Comm.Vars.EnOperaLog)
                Users.OperaLog("修改《" + templet.Name + "》“" + getIdenString(templet, objItem, true, true) + "”的标识字段“" + identyField.Name + "”");
        }

        /// <summary>
        /// 获取一条记录的对句显示
        /// </summary>
        public static string getOverView(int tid, int rid, bool showBlankField)
        {
            ObjItem objItem = getObjItem(tid, rid, true);

            // An unknown record gives an empty string instead of throwing.
            if (objItem == null)
                return string.Empty;

            return getOverView(objItem, showBlankField);
        }

        /// <summary>
        /// 获取一条记录的简略显示
        /// </summary>
        public static string getOverView(ObjItem objItem, bool showBlankField)
        {
            StringBuilder sb = new StringBuilder();
            string viewStr;
            TempletPower tp = Power.getTempletPower(objItem.TempletId);

            Templet templet = Templets.getTempletById(objItem.TempletId);

            // With no hover fields configured, the overview is empty even when showBlankField is
            // set.
            if (templet.ViewSetting.ThumbSetting.HoverShowing == null || templet.ViewSetting.ThumbSetting.HoverShowing.Count == 0)
                return "";

            List<Field> fields = new List<Field>(templet.ViewSetting.ThumbSetting.HoverShowing.Count);

            // A field is kept if it is listed in HoverShowing, is not a Photo field, and is
            // readable to the user.
            foreach (Field f in objItem.Data.Keys)
            {
                if (templet.ViewSetting.ThumbSetting.HoverShowing.Contains(f.FieldName) && f.DataType != DataType.Photo && Power.FieldReadable(f, tp))
                    fields.Add(f);
            }

            // The kept fields are ordered by the display-table layout before output.
            Fields.SortFields(fields, LayoutType.DisplayTable);

            foreach (Field field in fields)
            {
                viewStr = getValueString(field, objItem.Data[field]).Trim();
                if (string.IsNullOrEmpty(viewStr) && !showBlankField)
                    continue;

                // Rich-editor text longer than 200 characters is treated as HTML. Its tags are
                // stripped and it is trimmed to 100 characters.
                bool isHtmlText = field.DataType == DataType.Text && field.EnEditor && viewStr.Length > 200;

                // Query fields take their HTML treatment from the source field of their query.
                if (!isHtmlText && field.DataType == DataType.Query)
                {
                    Field querySrcField = Fields.getQuerySrcField(field.Query.Value);
                    isHtmlText = querySrcField.DataType == DataType.Text && querySrcField.EnEditor && viewStr.Length > 200;
                }

                if (isHtmlText)
                    sb.Append(field.Name + "：" + Util.TrimStr(Util.ClearHtmlTages(viewStr, false), 100) + "<br />");
                else
                    sb.Append(field.Name + "：" + ((field.DataType == DataType.Text && field.EnEditor) ? viewStr : Util.TrimStr(viewStr, 100)) + "<br />");
            }

            // The trailing "<br />" left by the last field is removed.
            return Util.TrimEnd(sb.ToString(), "<br />");
        }

        /// <summary>
        /// 根据字段的显示模式获取一条记录的描述
        /// </summary>
        /// <param name="count">限制的字符数</param>
        /// <param name="allowHTML">字符数统计是否包含HTML标签</param>
        public static string getDescription(ObjItem objItem, int count, bool allowHTML)
        {
            string valueStr;
            TempletPower tp = Power.getTempletPower(objItem.TempletId);
            // n is the running character budget used, measured with CountCharsAsCHS and compared
            // against count. m holds the room left for one value.
            int n = 0;
            int m;

            List<Field> fields = new List<Field>(objItem.Data.Count);

            foreach (Field f in objItem.Data.Keys)
            {
                if (Power.FieldReadable(f, tp) && f.Visible)
                    fields.Add(f);
            }

            // The main identifier field is moved to the front, so it is written first.
            string mainIden = (string)Templets.getAttribute(objItem.TempletId, "FirstIdenField");
            Field field = fields.Find(f => f.FieldName == mainIden);
            if (field != null)
            {
                fields.Remove(field);
                fields.Insert(0, field);
            }

            Templet templet = Templets.getTempletById(objItem.TempletId);
            StringBuilder sbShowing = new StringBuilder();
            StringBuilder sbNotShowing = new StringBuilder();

            foreach (Field f in fields)
            {
                valueStr = getValueString(f, objItem.Data[f]).Trim();
                if (string.IsNullOrEmpty(valueStr))
                    continue;

                // Fields listed in HoverShowing, and the main identifier, go to sbShowing; all
                // others go to sbNotShowing. The output places sbShowing first, whatever the field
                // order.
                StringBuilder sb = (templet.ViewSetting.ThumbSetting.HoverShowing != null && templet.ViewSetting.ThumbSetting.HoverShowing.Contains(f.FieldName))
                    || f.FieldName == mainIden ? sbShowing : sbNotShowing;

                if (allowHTML)
                {
                    if (f.DataType == DataType.Text && f.EnEditor)
                    {
                        string cleaned = Util.ClearHtmlTages(valueStr, false);
                        int value = Util.CountCharsAsCHS(cleaned + f.Name);
                        // Tagless text that overflows the budget, or exceeds 50 characters, is
                        // trimmed to the smaller of the remaining room minus the name and 50. With
                        // count 100, n 80 and a two-character name, m is 18.
                        if (n + value > count || value > 50)
                        {
                            m = Math.Min(count - n - Util.CountCharsAsCHS(f.Name), 50);
                            if (m > 0)
                            {
                                cleaned = Util.TrimStr(cleaned, m);
                                sb.Append(f.Name + "：" + cleaned + "；");
                                n += Util.CountCharsAsCHS(cleaned + f.Name) + 1;
                            }
                        }
                        else
                        {
                            // Text that fits is appended with its markup. The budget then counts
                            // the tags as well as the text.
                            sb.Append(f.Name + "：" + valueStr + "；");
                            n += Util.CountCharsAsCHS(valueStr + f.Name) + 1;
                        }
                    }
                    else if (f.DataType == DataType.Photo || f.DataType == DataType.File)
                    {
                        // The raw stored value is split on '|'. Each entry must be "name#path" and
                        // becomes a link under UploadPicts or UploadFiles and the database type.
                        // Entries without exactly one '#' are skipped.
                        valueStr = objItem.Data[f] as string;
                        List<string> fileList = Util.SplitStringAsList(valueStr, new char[] { '|' }, false);

                        sb.Append(f.Name + "：");
                        n += Util.CountCharsAsCHS(f.Name);

                        for (int i = 0; i < fileList.Count; i++)
                        {
                            string[] pair = fileList[i].Split('#');

                            if (pair.Length == 2)
                            {
                                sb.Append("<a href='" + (f.DataType == DataType.Photo ? "UploadPicts" : "UploadFiles")
                                    + "/" + Comm.Vars.DatabaseType + "/" + pair[1] + "' rel='cb'>" + pair[0] + "</a>");
                                sb.Append(i < fileList.Count - 1 ? "、" : " ");
                                n += Util.CountCharsAsCHS(pair[0]) + 1;

                                if (n >= count)
                                    break;
                            }
                        }

                        sb.Append("；");
                    }
                    else if (f.DataType == DataType.HyperLink)
                    {
                        // Hyperlinks are kept whole. Only their text without tags counts toward
                        // the budget.
                        sb.Append(f.Name + "：" + valueStr + "；");
                        n += Util.CountCharsAsCHS(Util.ClearHtmlTages(valueStr, false) + f.Name) + 1;
                    }
                    else
                    {
                        // Other values are trimmed to the remaining room minus the name, capped at
                        // 50. When no room is left the whole loop stops, not just this field.
                        m = Math.Min(count - n - Util.CountCharsAsCHS(f.Name), 50);
                        if (m <= 0)
                            break;

                        valueStr = Util.TrimStr(valueStr, m);
                        sb.Append(f.Name + "：" + valueStr + "；");
                        n += Util.CountCharsAsCHS(valueStr + f.Name) + 1;
                    }
                }
                else
                {
                    // Without HTML, file and photo fields are left out, and rich-editor text is
                    // stripped of tags before trimming.
                    if (f.DataType == DataType.Photo || f.DataType == DataType.File)
                        continue;

                    if (f.DataType == DataType.Text && f.EnEditor)
                        valueStr = Util.ClearHtmlTages(valueStr, false);

                    if (f.DataType == DataType.HyperLink)
                    {
                        sb.Append(f.Name + "：" + valueStr + "；");
                        valueStr = Util.ClearHtmlTages(valueStr, false);
                        n += Util.CountCharsAsCHS(valueStr + f.Name) + 1;
                    }
                    else
                    {
                        m = Math.Min(count - n - Util.CountCharsAsCHS(f.Name), 50);
                        if (m <= 0)
                            break;

                        valueStr = Util.TrimStr(valueStr, m);
                        sb.Append(f.Name + "：" + valueStr + "；");
                        n += Util.CountCharsAsCHS(valueStr + f.Name) + 1;
                    }
                }

                // The loop stops once the budget is reached, even if fields remain.
                if (n >= count)
                    break;
            }

            // The trailing "；" separator is removed from the combined text.
            return (sbShowing.ToString() + sbNotShowing.ToString()).TrimEnd('；');
        }
    }
}
