/*
 * Produces read-side views of a template's records: a length-limited summary of one object (as
 * HTML or plain text), the records the current user may edit, pages of records, and rows read
 * straight from SQL. Paging works on an ObjIndex list that is kept under "CurObjIndexes" in the
 * session or, without a session, in a per-user dictionary in HttpRuntime.Cache. getObjItems reuses
 * that list while it is still current, cuts a page from it and loads only that page's objects.
 * RemoveObjIndex and AddObjIndex change the session list in place, so later pages follow deletes
 * and inserts without querying again.
 */
using velleno.Model;
using velleno.Utility;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Linq;
using System.Text;
using System.Web;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    public static partial class Data
    {
        #region 获取其他类型对象

        /// <summary>
        /// 获取对象的内容描述
        /// </summary>
        public static string getDescription(ObjItem objItem, int count, bool allowHTML, params string[] excludeFields)
        {
            // firstField collects the main identifying field and any hover-showing fields; in the
            // result it comes before all other fields, whatever their sort order.
            StringBuilder needStrB = new StringBuilder(); StringBuilder firstField = new StringBuilder();
            string v_tmp1, v_tmp2, v_dis, connector;
            int index, tail;
            // Running length of all output so far, in CountCharsAsCHS units; both buffers share
            // this one budget, which is compared with count.
            int charStrCounts = 0;
            // The upload subfolder is named after the database type; it is used both in photo URLs
            // and in file paths on disk.
            string fileFolder = Sys.DatabaseType.ToString();
            TempletPower tp = Power.getTempletPower(objItem.TempletId);
            Dictionary<Field, Object> hashData = objItem.Data;

            List<Field> flds = new List<Field>(hashData.Count);
            foreach (Field item in hashData.Keys)
            {
                if (!item.Visible) continue;

                // A field is kept only if it is visible, not listed in excludeFields and readable
                // under the template power.
                if (!Util.Contains(excludeFields, item.FieldName) && Power.FieldReadable(item, tp))
                    flds.Add(item);
            }
            Fields.SortFields(flds, LayoutType.DisplayDetail);
            Templet t = Templets.getTempletById(objItem.TempletId);
            string mainIden = t.FirstIdenField;

            // Moves the main identifying field to the front so it is charged against the budget
            // before any other field.
            Field idenFld = flds.Find(fld => fld.FieldName == mainIden);
            if (idenFld != null)
            {
                flds.Remove(idenFld);
                flds.Insert(0, idenFld);
            }
            StringCollection hoverShowing = t.ViewSetting.ThumbSetting.HoverShowing ?? new StringCollection();

            foreach (Field f in flds)
            {
                string tt = getValueString(f, hashData[f]).Trim();
                // Since && binds tighter than ||, this skips empty values, and SpecialText values
                // only when they contain HTML.
                if (f.DataType == DataType.SpecialText && Regs.html.IsMatch(tt) || string.IsNullOrEmpty(tt)) continue;
                Field real = Fields.getRealField(f);
                StringBuilder curSB;
                if (hoverShowing.Contains(f.FieldName) || f.FieldName == mainIden) curSB = firstField;
                else curSB = needStrB;
                // Only fields whose DbType is not String get a "Name: " label; string values are
                // shown bare.
                connector = Sys.getDbType(f) != DbType.String ? string.Concat(f.Name, ": ") : "";
                if (allowHTML)
                {
                    if (real.DataType == DataType.Text && real.IsRichText)
                    {
                        v_tmp1 = Util.ClearHtmlTags(tt, false);
                        tail = Util.CountCharsAsCHS(string.Concat(v_tmp1, connector));
                        // Rich text is kept whole, tags included, only when its plain length plus
                        // the label fits the remaining budget and is at most 50.
                        if (charStrCounts + tail <= count && tail <= 50)
                        {
                            v_dis = string.Concat(connector, tt, "；");
                            curSB.Append(v_dis);
                            charStrCounts += Util.CountCharsAsCHS(v_dis);
                        }
                        else
                        {
                            // With count 100, 60 already used and a tail of 30, the text fits
                            // whole. With a tail of 70, the plain text is cut to the 40 left,
                            // less the label.
                            index = Math.Min(count - charStrCounts - Util.CountCharsAsCHS(connector), 50);
                            // When no room is left the field is dropped, but the loop still goes
                            // on to the next field.
                            if (index > 0)
                            {
                                v_tmp1 = Util.TrimStr(v_tmp1, index);
                                v_dis = string.Concat(connector, v_tmp1, "；");
                                curSB.Append(v_dis);
                                charStrCounts += Util.CountCharsAsCHS(v_dis);
                            }
                        }
                    }
                    else if (real.IsFilePhoto)
                    {
                        // Reads the raw stored value, not the trimmed display text, as
                        // '|'-separated entries of the form name#file; entries that do not split
                        // into exactly two parts are skipped.
                        v_tmp1 = hashData[f] as string;
                        List<string> arr = Util.SplitToList(v_tmp1, new char[] { '|' }, false);
                        curSB.Append(connector);
                        charStrCounts += Util.CountCharsAsCHS(connector);

                        for (int fi = 0; fi < arr.Count; fi++)
                        {
                            string[] v_Item = arr[fi].Split(new char[] { '#' });
                            if (v_Item.Length != 2) continue;

                            string dispName = HttpUtility.HtmlEncode(v_Item[0]);
                            if (real.DataType == DataType.Photo)
                            {
                                // Each photo becomes a link under UploadPicts/<fileFolder>/, with
                                // a rel value made from the object, field and entry index.
                                curSB.Append("<a href='" + HttpUtility.HtmlEncode("UploadPicts/" + fileFolder + "/" + HttpUtility.UrlPathEncode(v_Item[1])) + "' rel='cb" + objItem.ID + "_" + f.ID + "_" + fi + "'>" + dispName + "</a>");
                            }
                            else
                            {
                                // Other files are looked up on disk. An existing file gets a
                                // filebox call whose arguments are all JavaScript-encoded; a
                                // missing one is shown as a gray span.
                                FileInfo finfo = new FileInfo(Sys.AppPath + "UploadFiles\\" + fileFolder + "\\" + v_Item[1]);
                                if (finfo.Exists)
                                {
                                    string onclick = $"return filebox(\"{HttpUtility.JavaScriptStringEncode(v_Item[1])}\",\"{HttpUtility.JavaScriptStringEncode(v_Item[0])}\",null,\"{HttpUtility.JavaScriptStringEncode(fileFolder)}\",\"{HttpUtility.JavaScriptStringEncode(Util.FormatSize(finfo.Length))}\",\"{HttpUtility.JavaScriptStringEncode(Sys.InternetUrl)}\");";
                                    curSB.Append($"<a href='#' onclick='{HttpUtility.HtmlEncode(onclick)}'>{dispName}</a>");
                                }
                                else
                                    curSB.Append("<span class='gray' title='该文件已不存在'>" + dispName + "</span>");
                            }
                            curSB.Append(fi < arr.Count - 1 ? "、" : " ");
                            // Each entry costs its display name's length plus one for the
                            // separator. Listing stops once the budget is reached, and the field
                            // is still closed with "；".
                            charStrCounts += Util.CountCharsAsCHS(v_Item[0]) + 1;
                            if (charStrCounts >= count) break;
                        }
                        curSB.Append("；");
                    }
                    else if (real.DataType == DataType.Signature)
                    {
                        // Signatures are appended whole without checking the budget; they are
                        // charged by their tag-free length plus one for "；".
                        curSB.Append(string.Concat(connector, tt, "；"));
                        charStrCounts += Util.CountCharsAsCHS(string.Concat(Util.ClearHtmlTags(tt, false), connector)) + 1;
                    }
                    else
                    {
                        // Remaining room after the label, capped at 50. It is only tested: when
                        // nothing is left the whole loop stops, otherwise the value is appended
                        // unshortened.
                        index = Math.Min(count - charStrCounts - Util.CountCharsAsCHS(connector), 50);
                        if (index <= 0) break;
                        v_tmp2 = string.Concat(connector, tt, "；");
                        curSB.Append(v_tmp2);
                        charStrCounts += Util.CountCharsAsCHS(v_tmp2);
                    }
                }
                else
                {
                    // In plain-text mode, file and photo fields are left out, and rich text and
                    // signatures lose their tags before they are measured.
                    if (real.IsFilePhoto) continue;
                    if (real.IsRichText || real.DataType == DataType.Signature)
                        tt = Util.ClearHtmlTags(tt, false);
                    index = Math.Min(count - charStrCounts - Util.CountCharsAsCHS(connector), 50);
                    if (index <= 0) break;
                    v_tmp2 = string.Concat(connector, tt, "；");
                    curSB.Append(v_tmp2);
                    charStrCounts += Util.CountCharsAsCHS(v_tmp2);
                }
                if (charStrCounts >= count) break;
            }

            // Fields end with "；", so trimming it removes only the outer separators, e.g. "A；B；"
            // becomes "A；B".
            return string.Concat(firstField.ToString(), needStrB.ToString()).Trim(new char[] { '；' });
        }
        #endregion

        #region [Data.cs] get multiple command for getting related fields
        /// <summary>
        /// 得到可以被编辑对象集合
        /// </summary>
        /// <param name="t">模板</param>
        /// <param name="keyField">主键字段</param>
        /// <param name="keyValue">主键值</param>
        /// <param name="tp">权限</param>
        /// <param name="maxRecords">最大记录数</param>
        /// <param name="fields">要读取的字段集合</param>
        /// <returns></returns>
        public static List<ObjItem> getEditableObjItems(Templet t, Field keyField, string keyValue, TempletPower tp, int maxRecords, List<Field> fields, out int total)
        {
            int tid = t.ID;

            // Condition 1 limits the records to those whose key field equals keyValue.
            Filter _pwrfilter = new Filter();
            _pwrfilter.TempletID = tid;
            _pwrfilter.Filters.Add(new FilterCondition()
            {
                FieldName = keyField.FieldName,
                DataType = Fields.getDataType(keyField),
                Operator = CondOperator.等于,
                Value1 = keyValue,
                CondIndex = 1
            });
            // Unless the user has write power or AdminMadeByOther, only records whose Builder is
            // the current user are kept, joined to condition 1 with AND.
            if (!(tp.AdminMadeByOther || tp.MainPower == OperatePower.Write))
            {
                _pwrfilter.Filters.Add(new FilterCondition()
                {
                    FieldName = BaseAttribute.Builder.ToString(),
                    DataType = DataType.Text,
                    Operator = CondOperator.等于,
                    Value1 = Util.getUserName(),
                    CondIndex = 2
                });
                _pwrfilter.LogicOperators.Add(LogicOperator.And);
            }
            Command _CMD = Data.getCommand(t, null, _pwrfilter, true, false);
            using (DbCommand cmd = _CMD.DbCommand)
            {
                // For users without write power, each edit condition becomes "ID in (subquery)".
                // With two conditions this appends " and (ID in (…) or ID in (…))"; the parameters
                // of each subquery are copied onto cmd.
                if (tp.EditConditions != null && tp.EditConditions.Count > 0 && tp.MainPower != OperatePower.Write)
                {
                    StringBuilder _sb = new StringBuilder();
                    for (int fi = 0; fi < tp.EditConditions.Count; fi++)
                    {
                        var oc = Data.getCommand(t.ID, "ID", new getData_setting(GettingDataWay.Filter, tp.EditConditions[fi]));
                        if (fi > 0) _sb.Append(" or ");
                        _sb.Append("ID in (" + oc.CommandText + ")");
                        AddParams(cmd, oc.Parameters);
                    }
                    if (tp.EditConditions.Count > 1)
                        _sb.Insert(0, "(").Append(")");
                    cmd.CommandText += " and " + _sb.ToString();
                }
                //再附加 TempletSecurity 限制----仅对非管理员有效
                var sec = t.SecOptions;
                // When the template disables editing under a condition, users outside the exempt
                // roles lose the IDs that match that condition.
                if (sec.DisEdit && sec.Condition != null && !Users.InRoles(sec.ExceptiveRoles)
                    )
                {
                    var oc = Data.getCommand(t.ID, "ID", new getData_setting(GettingDataWay.Filter, sec.Condition));
                    cmd.CommandText = $"{cmd.CommandText} and not ID in ({oc.CommandText})";
                    AddParams(cmd, oc.Parameters);
                }
                //再综合整体结构中的关系字段进行保护。(包含是外键的主键，不为空的外键，不为空的主键，相应相关外键设置Protect属性后的Protect编辑条件)
                foreach (var trk in Data.getRelationProtected(t))
                {
                    // Rows whose foreign key points at a protected key value are excluded; rows
                    // with a null foreign key stay editable.
                    DbCommand ooc = getSqlInCommand(trk);
                    cmd.CommandText = cmd.CommandText + " and ([" + trk.Relation.ForeignKeyField + "] is null or [" + trk.Relation.ForeignKeyField + "] not in (" + ooc.CommandText + "))";
                    AddParams(cmd, ooc.Parameters);
                }

                // Ordering goes last because every restriction above is appended as more WHERE
                // text.
                cmd.CommandText += " order by ID";
                Records rs = Data.getIndexes(t, _CMD);

                // total counts every matching ID; only the first maxRecords, in ID order, are
                // loaded.
                total = rs.Ids.Count;
                if (total == 0) return new List<ObjItem>();
                List<int> trunkIds = maxRecords >= total ? rs.Ids : rs.Ids.GetRange(0, maxRecords);
                return Data.getObjItemsByIndexes(t, trunkIds.ConvertAll<ObjIndex>(id => new ObjIndex(tid, id)), fields, true);
            }
        }

        public static DbCommand getSqlInCommand(TempletRelationKey trk)
        {
            // The relation's ProtectCondition is cloned so that adding the non-null key condition
            // does not change the stored filter.
            Filter new_filter = Util.FullClone(trk.Relation.ProtectCondition);
            new_filter.Filters.Add(new FilterCondition() { FieldName = trk.Relation.KeyField, Operator = CondOperator.不等于, Value1 = null });
            new_filter.LogicOperators.Add(LogicOperator.And);
            return getCommand(trk.Templet.ID, trk.Relation.KeyField, new getData_setting(GettingDataWay.Filter, new_filter));
        }
        #endregion

        #region [Data.cs] GetObjItems 得到数据集limit and count by indexes

        public static List<ObjItem> getObjItems(Templet t, getData_setting setting, List<Field> fields
            , bool? cacheIdxes, bool needOrder, out int total, bool ignorePower = false)
        {
            List<ObjIndex> objIndexes;
            // With cacheIdxes null, the cache is used only inside a web request whose "cache"
            // parameter is not "no".
            if (cacheIdxes ?? (HttpContext.Current != null && !Util.Same(HttpContext.Current.Request["cache"], "no")))
            {
                DataIndexCache cache = null;
                // The session cache is preferred. Without a session, the per-user entry is looked
                // up by user name, and anonymous users never get a cached list.
                if (HttpContext.Current?.Session != null)
                {
                    cache = HttpContext.Current.Session["CurObjIndexes"] as DataIndexCache;
                }
                else
                {
                    string uid = Util.getUserName();
                    if (!Users.IsAnonymous(uid))
                    {
                        ConcurrentDictionary<string, DataIndexCache> users = HttpRuntime.Cache["CurObjIndexes"] as ConcurrentDictionary<string, DataIndexCache>;
                        if (users != null)
                        {
                            users.TryGetValue(uid, out cache);
                        }
                    }
                }
                // Indexes are recomputed when the setting asks for fresh data, no cache exists,
                // data changed after the cache was made (Time.LastUpdated), or the cache was built
                // for another setting.
                if (setting.Fresh || cache == null || cache.CacheTime < Time.LastUpdated || cache.DataReader != setting)
                {
                    objIndexes = GetObjIndexes(setting, true, ignorePower);
                }
                else
                {
                    objIndexes = cache.ObjIndexes;
                }
            }
            else
            {
                objIndexes = GetObjIndexes(setting, false, ignorePower);
            }

            // total is the full match count, taken before the list is cut to one page.
            total = objIndexes.Count;
            if (!setting.GetAll)
                objIndexes = GetObjIndexesTrunk(objIndexes, setting.PageIndex, setting.PageSize);

            if (objIndexes.Count == 0)
            {
                return new List<ObjItem>();
            }

            return getObjItemsByIndexes(t, objIndexes, fields, needOrder);
        }

        static List<ObjIndex> GetObjIndexesTrunk(List<ObjIndex> li, int pIndex, int pSize)
        {
            int total = li.Count;
            // pIndex is zero-based. With 25 indexes and pSize 10, page 2 starts at 20 and returns
            // 5; page 3 starts at 30 and returns an empty list.
            int startPosition = pIndex * pSize;
            if (startPosition >= total) return new List<ObjIndex>();
            return li.GetRange(startPosition, Math.Min(pSize, total - startPosition));
        }
        #endregion

        #region [Data.cs] 得到数据集limit and count by sql

        /// <summary>
        /// 跳过求objIndexes，直接读出所需收据对象集合
        /// </summary>
        public static List<ObjItem> SelectObjItems(Templet t, Filter filter, Filter dynFilter, Filter manualFilter, LogicOperator logicOperator, SortSetting sort, List<Field> fields, int count)
        {
            // filterLogic is a format string whose {n} placeholders refer to positions in filters.
            // With filter, dynFilter and manualFilter all given, it becomes
            // sqlLogicExp(logicOperator,"{0}","{1}") + " and {2}".
            string filterLogic = "";
            List<Filter> filters = new List<Filter>();
            if (filter == null)
            {
                if (dynFilter != null)
                {
                    filters.Add(dynFilter);
                    filterLogic = "{0}";
                }
            }
            else
            {
                filters.Add(filter);
                if (dynFilter != null)
                {
                    filters.Add(dynFilter);
                    filterLogic = sqlLogicExp(logicOperator, "{0}", "{1}");
                }
                else
                {
                    filterLogic = "{0}";
                }
            }

            if (manualFilter != null)
            {
                filters.Add(manualFilter);
                if (string.IsNullOrEmpty(filterLogic))
                {
                    filterLogic = "{0}";
                }
                else
                {
                    filterLogic = filterLogic + " and {" + (filters.Count - 1) + "}";
                }
            }

            var command = getCommand(t, sort, filters, false, false, filterLogic);
            using (DbCommand tmpCmd = command.DbCommand)
            {
                List<Field> dynFlds = command.DynFields;
                // Dynamic fields needed by the command are merged with those returned by LimitRead
                // for this command.
                Util.ListMerge(ref dynFlds, LimitRead(t, tmpCmd, null));
                bool useDynFields = dynFlds.Count > 0;
                // The first five columns are read by position when each row is built, so their
                // order here must match those reads.
                StringBuilder needStrB = new StringBuilder("select ID,SecLevel,Builder,LastMender,LastModified");
                foreach (Field f in fields)
                {
                    if (f.IsDynamicType) dynFlds.Add(f);
                    // Dynamic-type fields are selected only when dynamic-field handling is active;
                    // all other fields are always selected.
                    if (!f.IsDynamicType || useDynFields)
                        needStrB.Append("," + f.FieldName);
                }
                ProcessDynamicField(tmpCmd, dynFlds, useDynFields, false);
                // The select list produced by getCommand is replaced with the explicit column list
                // built above.
                tmpCmd.CommandText = Regs.SelectAll.Replace(tmpCmd.CommandText, needStrB.ToString());
                int lCount = fields.Count;
                List<ObjItem> resultList = new List<ObjItem>();
                using (IDataReader Reader = Sys.db.ExecuteReader(tmpCmd))
                {
                    while (Reader.Read())
                    {
                        ObjItem nObjItem = new ObjItem(t.ID, Reader.GetInt32(0), -1, Reader.GetByte(1), Reader.GetString(2), Reader.GetString(3), Reader.GetDateTime(4), lCount);
                        foreach (Field f in fields)
                        {
                            nObjItem.Data.Add(f, Reader[f.FieldName]);
                        }
                        resultList.Add(nObjItem);
                        // The check runs after a row is added, so a count of zero or less still
                        // returns the first row.
                        if (resultList.Count >= count) break;
                    }
                }

                return resultList;
            }
        }


        #endregion

        #region [Data.cs] 缓存存储实现，换页时候不需要再次查询全部数据

        public static void RemoveObjIndex(int tid, List<ObjIndex> delList)
        {
            // Removes entries from the session list in place, matching them by ObjIndex equality,
            // so later page reads skip deleted records without a new query.
            DataIndexCache cache = HttpContext.Current.Session["CurObjIndexes"] as DataIndexCache;
            if (cache != null)
            {
                List<ObjIndex> objIndexes = cache.ObjIndexes;
                foreach (var item in delList)
                {
                    objIndexes.Remove(item);
                }
            }
        }

        public static void AddObjIndex(int tid, int rid, int pageIndex, int pageSize)
        {
            DataIndexCache cache = HttpContext.Current.Session["CurObjIndexes"] as DataIndexCache;

            if (cache == null)
                return;

            List<ObjIndex> objIndexes = cache.ObjIndexes;

            ObjIndex newIndex = new ObjIndex(tid, rid);

            // An existing entry is removed first, so the record appears only once after it is
            // inserted again.
            if (objIndexes.IndexOf(newIndex) > -1)
            {
                objIndexes.Remove(newIndex);
            }
            // Puts the record in the last slot of the given page: pageIndex 1 with pageSize 10
            // gives position 19, clamped to the range 0 to list length.
            int insertPosition = (pageIndex + 1) * pageSize - 1;
            insertPosition = Math.Max(0, Math.Min(insertPosition, objIndexes.Count));
            objIndexes.Insert(insertPosition, newIndex);
        }
        #endregion

        #region other method

        /// <summary>
        /// 得到对象的数量
        /// </summary>
        public static int getCount(int tid, getData_setting setting)
        {
            if (setting == null) return 0;

            // Builds the same filtered query but selects count(*), and reads the single scalar
            // result as an int.
            var command = getCommand(tid, "count(*)", setting);
            return (int)Sys.db.ExecuteScalar(command);
        }

        /// <summary>
        /// 得到对象的索引值列表
        /// </summary>
        /// <returns>索引值列表</returns>
        public static List<ObjIndex> getCurrentObjIndexes(int? intSerial, out getData_setting setting)
        {
            DataIndexCache cache = HttpContext.Current.Session["CurObjIndexes"] as DataIndexCache;
            if (cache != null)
            {
                setting = cache.DataReader;
                // intSerial is compared with the setting's hash code. A null intSerial accepts any
                // cached list; on a mismatch or with no cache, the setting comes from
                // GetLastReader and the indexes are recomputed.
                if (intSerial == null || intSerial.Value == setting.GetHashCode())
                    return cache.ObjIndexes;
            }
            setting = GetLastReader(intSerial);
            return GetObjIndexes(setting, true, false);
        }
        #endregion
    }
}
