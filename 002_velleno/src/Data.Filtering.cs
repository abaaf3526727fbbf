using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data;
using System.Text;
using System.Web;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Text.RegularExpressions;
using velleno.Model;

namespace velleno
{
    /// <summary>
    /// 数据项处理类
    /// </summary>
    public static partial class Data
    {
#if false // an older copy of Data.Update (Data.FieldUpdate.cs), which is the one built
        /// <summary>
        /// 仅仅将数据更新到数据库，与特定业务无关
        /// </summary>
        public static void Update(velleno.Model.Field f, velleno.Model.Templet mainTemplet, object value, int rid, velleno.Model.FlowContext flowContext)
        {
            // 在调用此方法之前，应该先校验数据类型

            // 验证可编辑性。只有在编辑时才需要验证
            if (!Power.FieldEditable(f, null, flowContext, false))
            {
                throw new Exception(string.Concat("字段“", f.Name, "”不可编辑！"));
            }

            // 验证是否允许空值
            if (!f.AllowNull && Util.IsNullOrEmpty(value))
            {
                throw new Exception("该字段要求必须输入一个值！");
            }

            // 检查是否允许重复值
            if (!f.AllowRepeat && IsRepeated(f, Util.ObjectToString(value), rid))
            {
                throw new Exception("该字段不允许重复值，所输入的值已经存在，请重新输入！");
            }

            int tid = f.TempletId;
            // When the field belongs to the main template that instance is reused and no lookup is
            // made.
            Templet temp = mainTemplet.ID == tid ? mainTemplet : Templets.getTempletById(tid);

            // 验证操作权限
            if (!Power.AllowOperate(temp, rid, Operate.编辑, Power.getTempletPower(tid), flowContext))
            {
                throw new Exception("操作失败：没有权限，或不允许该操作！");
            }

            ObjItem objItem = null;
            Database db = DatabaseFactory.CreateDatabase();
            // 检查联合主键
            if (temp.UnionKeys != null && temp.UnionKeys.Count > 1)
            {
                DbCommand cmd = db.GetSqlStringCommand("select count(*) from [" + temp.TableName + "] where ");
                // The stored record is loaded once here and reused by the auto-complete check
                // below, which loads it only when this branch did not run.
                objItem = getObjItem(tid, rid, true);
                foreach (string key in temp.UnionKeys)
                {
                    Field uField = Fields.getField(tid, key);
                    if (uField != null && Fields.MayasUnionKey(uField))
                    {
                        cmd.CommandText += key + " = @" + key + " and ";
                        // For the field being edited the new value is used and every other key
                        // column takes the stored value, so the check sees the record as it will
                        // be after saving.
                        db.AddInParameter(cmd, key, Fields.getDbtype(uField), key == f.FieldName ? value : objItem.Data[uField]);
                    }
                }
                // The count check runs only when at least two key columns were actually added; one
                // column alone is not a composite key. The trailing " and " left by the loop is
                // closed by "ID <> rid", which also keeps the record from matching itself.
                if (cmd.Parameters.Count > 1)
                {
                    cmd.CommandText += "ID <> " + rid;
                    if ((int)db.ExecuteScalar(cmd) > 0)
                    {
                        throw new Exception("保存失败：联合主键存在重复值！");
                    }
                }
            }

            // 处理自动完成
            if (f.AutoComplete.HasValue)
            {
                AutoComplete ac = f.AutoComplete.Value;
                if (ac.LimitInSource)
                {
                    // With no filter and no dynamic conditions the value can be checked on its
                    // own. Otherwise the filter may refer to other fields or to this one, so the
                    // whole record with the new value in place is checked instead.
                    if (string.IsNullOrEmpty(ac.Filter) && (ac.DynConditions == null || ac.DynConditions.Count == 0))
                    {
                        if (!CheckAcLimit(f, ac, value))
                        {
                            throw new Exception("输入的值无效！");
                        }
                    }
                    else
                    {
                        // 这里是处理筛选条件里面有对本字段的引用的情况
                        if (objItem == null)
                        {
                            objItem = getObjItem(tid, rid, true);
                        }
                        if (objItem != null)
                        {
                            if (objItem.Data.ContainsKey(f))
                            {
                                // Only the in-memory copy is changed here; the database is written
                                // by the update further down.
                                objItem.Data[f] = value;
                                string info = CheckAcLimit(new Dictionary<Field, AutoComplete>() 
                            { 
                                { f, ac }
                            }, objItem.Data);
                                if (!string.IsNullOrEmpty(info))
                                {
                                    throw new Exception("输入的值无效！");
                                }
                            }
                        }
                    }
                }
            }

            string commandText = "update [" + temp.TableName + "] set [" + f.FieldName + "] = @NewValue, LastModified = @LastModified, LastMender = @LastMender";
            // One timestamp is shared by LastModified and every time variable field, so both hold
            // the same moment.
            DateTime now = DateTime.Now;
            DbCommand cmd1 = db.GetSqlStringCommand(commandText);
            try
            {
                DbType dbtype = Fields.getDbtype(f);
                db.AddInParameter(cmd1, "NewValue", dbtype, value);
                db.AddInParameter(cmd1, "LastModified", DbType.DateTime, now.ToString(Time.Default));
                db.AddInParameter(cmd1, "LastMender", DbType.String, Util.getCurrentUserName());

                // 首先计算出需要更新的VarFields
                foreach (Field varField in Fields.getVarFields(tid))
                {
                    // Every field returned by getVarFields is cast to VarSetting here, so its
                    // Argument must hold one.
                    VarSetting varSettings = (VarSetting)(varField.Argument);
                    if (varSettings.UpdateOnEdit)
                    {
                        string varFieldName = varField.FieldName;
                        // The SET list is built in commandText and only copied into cmd1 together
                        // with the WHERE clause after the loop. Parameters are added to cmd1 as
                        // each column is appended, so names and values stay paired.
                        commandText += "," + varFieldName + "=@" + varFieldName;
                        string varFieldValue = getVariableValue(varSettings.VariableType, now);

                        if (!varField.AllowRepeat && IsRepeated(db, cmd1.Transaction, varField, varFieldValue, rid))
                        {
                            throw new Exception("当前的“" + varField.Name + "”违反了“不允许重复值”的规则！");
                        }
                        db.AddInParameter(cmd1, varFieldName, Fields.getDbtype(varField), varFieldValue);
                    }
                }

                cmd1.CommandText = commandText + " where ID = " + rid;

                if (temp.Relations != null && temp.Relations.Count > 0)
                {
                    // The main update is first in the list and each cascade follows it, so all of
                    // them go to ExeTransaction together instead of being run one at a time.
                    List<DbCommand> cmds = new List<DbCommand>() { cmd1 };
                    foreach (Relation r in temp.Relations)
                    {
                        if (r.SynUpdate && r.KeyField == f.FieldName)
                        {
                            // The old value is read before any update runs. Linked rows are
                            // matched on it, so reading it afterwards would return the new value
                            // and match nothing.
                            object oldObj = db.ExecuteScalar(CommandType.Text, "select [" + f.FieldName + "] from [" + temp.TableName + "] where ID = " + rid);
                            // The values are compared as strings; when the text is unchanged no
                            // cascade command is added. For example 5 and "5" count as equal.
                            if (oldObj.ToString() != value.ToString())
                            {
                                Templet foreignTemp = Templets.getTemplet(r.TempletTable);
                                if (foreignTemp != null)
                                {
                                    TempletPower tp = Power.getTempletPower(foreignTemp.ID);
                                    // Any power below edit rights on the linked template stops the
                                    // whole save before anything is written.
                                    if (tp.MainPower < OperatePower.Write)
                                    {
                                        throw new Exception("操作失败：同步更新“" + foreignTemp.Name + "”中关联字段时出错：没有权限！");
                                    }
                                    DbCommand foreignCmd = db.GetSqlStringCommand("update [" + r.TempletTable + "] set [" + r.ForeignKeyField + "] = @newValue where [" + r.ForeignKeyField + "] = @oldValue");
                                    db.AddInParameter(foreignCmd, "newValue", dbtype, value);
                                    db.AddInParameter(foreignCmd, "oldValue", dbtype, oldObj);
                                    cmds.Add(foreignCmd);
                                }
                            }
                        }
                    }
                    DbHelper.ExeTransaction(db, cmds);
                }
                else
                {
                    // With no relations the single update runs on its own.
                    db.ExecuteNonQuery(cmd1);
                }
            }
            finally
            {
                if (cmd1 != null)
                {
                    cmd1.Dispose();
                }
            }

            // The logged value is cut to 150 characters.
            if (Comm.Vars.EnOperaLog)
            {
                Users.OperaLog("修改《" + temp.Name + "》中ID为" + rid + "的记录的“" + f.Name + "”为“" + Util.TrimStr(Util.ObjectToString(value), 150) + "”");
            }
            // The session's cached item list is cleared so the next read loads the changed value.
            HttpContext.Current.Session.Remove("CurObjItems");
            Time.SetLastUpdatedTime();
            Reminds.CheckRemind(temp);
        }
#endif

        #region public static List<ObjIndex> FilterIndexes(List<ObjIndex> indexes, List<Filter> filters, SortSetting sort, bool ignorePower)
        /// <summary>
        /// 筛选objIndex集合
        /// </summary>
        /// <param name="indexes">要筛选的objIndex集合</param>
        /// <param name="filters">筛选条件。默认情况下筛选条件应该为完整条件</param>
        /// <param name="sort">排序条件</param>
        /// <param name="ignorePower">是否忽略权限</param>
        /// <returns></returns>
        public static List<ObjIndex> FilterIndexes(List<ObjIndex> indexes, List<Filter> filters, SortSetting sort, bool ignorePower)
        {
            // A null list gives null, not an empty list.
            if (indexes == null)
            {
                return null;
            }

            if (filters != null && filters.Count > 0)
            {
                // 只按照第一个条件所指的模板执行就可以了。详细说明请参阅JsonOperate.GetObjItems(IDictionary<string, string> pars)方法
                int tid = filters[0].TempletID;

                // 按模板分配id
                Dictionary<int, StringBuilder> ids = getTemplet_ids(indexes);
                // None of the given indexes belongs to the filter's template, so null is returned,
                // not an empty list.
                if (!ids.ContainsKey(tid))
                {
                    return null;// 居然没有一个符合条件的ID？郁闷！
                }
                Templet temp = Templets.getTempletById(tid);
                KeyValuePair<DbCommand, List<Field>> rs = GenerateCommand(null, temp, sort, filters, ignorePower);
                using (DbCommand cmd = rs.Key)
                {
                    ProcessDynamicField(cmd, rs.Value, rs.Value.Count > 0);
                    // Only the first " * " is replaced, so the select list becomes "ID" while any
                    // later " * " in the text is left alone; getObjsInTemplet then reads IDs only.
                    cmd.CommandText = new Regex(" \\* ").Replace(cmd.CommandText, " ID ", 1);
                    // The ID restriction starts with " and", so it relies on the generated command
                    // already having a WHERE clause. It must go before ORDER BY because text
                    // appended after it would not be valid SQL.
                    int index = DbHelper.getSqlKeywordIndex(cmd.CommandText, "order");
                    if (index > -1)
                    {
                        // 在排序之前就要筛选
                        cmd.CommandText = cmd.CommandText.Insert(index, " and ID in (" + ids[tid] + ")");
                    }
                    else
                    {
                        cmd.CommandText += " and ID in (" + ids[tid] + ")";
                    }

                    return getObjsInTemplet(temp, cmd);
                }
            }
            else
            {
                // No filter and no sort: the input list itself is returned, not a copy.
                if (sort == null)
                {
                    return indexes;
                }

                Dictionary<int, StringBuilder> ids = getTemplet_ids(indexes);
                int count = ids.Count;
                switch (count)
                {
                    case 0:
                        return indexes;
                    case 1:
                        // There is exactly one template here, so the first index gives its ID.
                        int tid = indexes[0].TempletID;
                        Templet temp = Templets.getTempletById(tid);
                        KeyValuePair<DbCommand, List<Field>> rs = GenerateCommand(null, temp, sort, null, ignorePower);
                        using (DbCommand cmd = rs.Key)
                        {
                            ProcessDynamicField(cmd, rs.Value, rs.Value.Count > 0);
                            cmd.CommandText = new Regex(" \\* ").Replace(cmd.CommandText, " ID ", 1);
                            int index = DbHelper.getSqlKeywordIndex(cmd.CommandText, "order");
                            if (index > -1)
                            {
                                // 在排序之前就要筛选
                                cmd.CommandText = cmd.CommandText.Insert(index, " and ID in (" + ids[tid] + ")");
                            }
                            else
                            {
                                cmd.CommandText += " and ID in (" + ids[tid] + ")";
                            }

                            return getObjsInTemplet(temp, cmd);
                        }
                    default:
                        Database db = DatabaseFactory.CreateDatabase();
                        DbCommand cmd1 = null;
                        string rightsql = "";
                        string sortsql = "";
                        string sortby = "";
                        DataTable dt = new DataTable();
                        dt.Columns.Add(new DataColumn("tid", typeof(int)));
                        dt.Columns.Add(new DataColumn("rid", typeof(int)));
                        // The type of the "val" column follows the sort key so the DataView
                        // compares dates as dates and text as text. 对象主键 has no single column name
                        // yet; it is resolved for each template in the loop. A folder's 名称 (Name) is
                        // that field.
                        if (sort.According == SortAccording.Name) sort = new SortSetting(SortAccording.FirstIdenField, sort.SortExpression, sort.SortDirection);
                        switch (sort.According)
                        {
                            case SortAccording.FirstIdenField:
                                dt.Columns.Add(new DataColumn("val", typeof(string)));
                                break;
                            case SortAccording.CreationTime:
                                dt.Columns.Add(new DataColumn("val", typeof(DateTime)));
                                sortby = sort.According.ToString();
                                break;
                            case SortAccording.ID:
                                dt.Columns.Add(new DataColumn("val", typeof(int)));
                                sortby = sort.According.ToString();
                                break;
                            case SortAccording.LastModified:
                            case SortAccording.LastMender:
                                dt.Columns.Add(new DataColumn("val", typeof(string)));
                                sortby = sort.According.ToString();
                                break;
                        }

                        foreach (var item in ids)
                        {
                            tid = item.Key;
                            temp = Templets.getTempletById(tid);
                            if (Power.Protected(temp, Operate.Read))
                            {
                                continue;
                            }
                            if (sort.According == SortAccording.FirstIdenField)
                            {
                                // Each template sorts by its own first identifying field. A
                                // template without one falls back to 修建时间, so its rows sort by
                                // creation time.
                                sortby = temp.FirstIdenField;
                                if (string.IsNullOrEmpty(sortby))
                                {
                                    sortby = SortAccording.CreationTime.ToString();
                                    sortsql = MakeSortSQL(sortby, sort.SortDirection);
                                }
                                else
                                {
                                    sortsql = MakeSortSQL(tid, sortby, sort.SortDirection);
                                }
                            }
                            else if (sort.According == SortAccording.Field)
                            {
                                sortby = sort.SortExpression;
                                sortsql = MakeSortSQL(tid, sortby, sort.SortDirection);
                            }
                            else
                            {
                                sortsql = MakeSortSQL(sortby, sort.SortDirection);
                            }
                            // rightsql is cleared for each template and set by each case that uses
                            // it. No view power skips the template, development power adds no
                            // limit, read-only limits by security level, and edit power also lets
                            // the user see records they built.
                            rightsql = "";
                            if (!ignorePower)
                            {
                                TempletPower power = Power.getTempletPower(tid);
                                switch (power.MainPower)
                                {
                                    case OperatePower.None:
                                        continue;
                                    case OperatePower.All:
                                        break;
                                    case OperatePower.Read:
                                        rightsql = " and SecLevel <= " + power.ReadPower;
                                        break;
                                    case OperatePower.Write:
                                        if (power.ReadPower > -1)
                                        {
                                            if (power.AdminMadeByOther)
                                            {
                                                // 不需要处理
                                            }
                                            else
                                            {
                                                // Apostrophes in the user name are doubled so the
                                                // name stays inside the quoted SQL literal.
                                                rightsql = " and (SecLevel <= " + power.ReadPower + " or Builder = '" + (HttpContext.Current.User.Identity.Name ?? "").Replace("'", "''") + "')";
                                            }
                                        }
                                        else
                                        {
                                            // Edit power with ReadPower of -1 means none of this
                                            // template's records can be read.
                                            continue;
                                        }
                                        break;
                                    default:
                                        throw new Exception("意外的模板权限枚举值！");
                                }
                            }
                            cmd1 = db.GetSqlStringCommand("select ID," + QuoteColumnName(sortby) + " from [" + temp.TableName + "] where ID in (" + item.Value + ")" + rightsql + sortsql);
                            Field sortField = getSortField(sort, temp);
                            // A dynamic sort field has no stored column, so only ID is selected
                            // and ProcessDynamicField supplies the sort value.
                            if (sortField != null && sortField.IsDynamicType)// 需要对动态字段进行处理
                            {
                                cmd1.CommandText = "select ID from [" + temp.TableName + "] where ID in (" + item.Value + ")" + rightsql + sortsql;
                                ProcessDynamicField(cmd1, new List<Field>() { sortField }, true);
                            }
                            // ProcessReadProtect is applied to the command after it has been
                            // built, so it sees the final text.
                            ProcessReadProtect(temp, cmd1);
                            IDataReader reader = db.ExecuteReader(cmd1);
                            try
                            {
                                while (reader.Read())
                                {
                                    DataRow dr = dt.NewRow();
                                    dr["tid"] = tid;
                                    dr["rid"] = (int)reader["ID"];
                                    // For 自定字段 no "val" column exists, so no sort value is stored.
                                    if (sort.According != SortAccording.Field)
                                    {
                                        // Non-string key values are turned into text to fit the
                                        // string "val" column. For example an int 12 becomes "12"
                                        // and sorts as text, after "100".
                                        if (sort.According == SortAccording.FirstIdenField && reader[sortby].GetType() != typeof(string))
                                        {
                                            dr["val"] = Util.ObjectToString(reader[sortby]);
                                        }
                                        else
                                        {
                                            dr["val"] = reader[sortby];
                                        }
                                    }
                                    dt.Rows.Add(dr);
                                }
                            }
                            finally
                            {
                                if (reader != null)
                                {
                                    reader.Dispose();
                                }
                            }
                        }
                        // cmd1 is reassigned on every pass of the loop, so only the last command
                        // is disposed here.
                        if (cmd1 != null)
                        {
                            cmd1.Dispose();
                        }

                        // The default DataView sort is ascending, and " desc" is added only for
                        // Descending. Rows from different templates are merged by value here, not
                        // by template. Without a "val" column (自定字段) rows keep the order each
                        // template's query returned.
                        dt.DefaultView.Sort = dt.Columns.Contains("val") ? "val" + (sort.SortDirection == System.Web.UI.WebControls.SortDirection.Descending ? " desc" : "") : "";
                        List<ObjIndex> ids1 = new List<ObjIndex>(dt.Rows.Count);
                        foreach (DataRowView drv in dt.DefaultView)
                        {
                            ids1.Add(new ObjIndex((int)drv["tid"], (int)drv["rid"]));
                        }
                        return ids1;
                }
            }
        }
        #endregion

        /// <summary>
        /// 将列名包装为SQL标识符
        /// </summary>
        private static string QuoteColumnName(string name)
        {
            // A closing bracket inside the name is doubled as SQL Server bracket quoting requires;
            // for example a]b becomes [a]]b]. Null becomes [].
            return "[" + (name ?? "").Replace("]", "]]") + "]";
        }

        #region 获取变量以及变量值

        /// <summary>
        /// 获取指定变量的值
        /// </summary>
        public static string getVariableValue(Variable varType, DateTime? now)
        {
            switch (varType)
            {
                case Variable.Now:
                    // Time values are returned as text in the Time.Default format.
                    return (now ?? DateTime.Now).ToString(Time.Default);
                case Variable.UserName:
                    return Util.getCurrentUserName();
                case Variable.UserUnit:
                    // The unit and display name are looked up by the identity name of the current
                    // request.
                    return Users.getUserUnitName(HttpContext.Current.User.Identity.Name);
                case Variable.UserRealName:
                    return Users.getDisplayName(HttpContext.Current.User.Identity.Name);
                case Variable.UserIP:
                    return Util.GetClientIP();
                default:
                    // Every Variable member must have a case here; a new member without one throws
                    // at run time.
                    throw new Exception("意外的Variable枚举值！");
            }
        }

        /// <summary>
        /// 获取指定变量的界面显示名称
        /// </summary>
        public static string getVariableName(Variable varType)
        {
            switch (varType)
            {
                case Variable.Now:
                    return "当时时间";
                case Variable.UserName:
                    return "操作者的用户名";
                case Variable.UserUnit:
                    return "操作者所属机构";
                case Variable.UserRealName:
                    return "操作者真实姓名";
                case Variable.UserIP:
                    return "操作者的IP地址";
                case Variable.UserPhone:
                    return "操作者的联系电话";
                case Variable.UserMail:
                    return "操作者的电子邮箱";
                case Variable.UserAttr1:
                    return "操作者的" + Util.NoneAs(Sys.UserAttrs.Attr1, "扩展属性1");
                case Variable.UserAttr2:
                    return "操作者的" + Util.NoneAs(Sys.UserAttrs.Attr2, "扩展属性2");
                case Variable.UserAttr3:
                    return "操作者的" + Util.NoneAs(Sys.UserAttrs.Attr3, "扩展属性3");
                case Variable.自增数字:
                    return "自增数字";
                default:
                    // This switch lists the same members as getVariableValue; a member added to
                    // one should be added to both.
                    throw new Exception("意外的Variable枚举值！");
            }
        }

        /// <summary>
        /// 替换文本中包含的变量值信息
        /// </summary>
        public static string ReplaceVarValue(string input)
        {
            // Null or empty input gives "", never null.
            if (string.IsNullOrEmpty(input))
            {
                return "";
            }
            return Regs.CondVar.Replace(input,
                delegate(Match m)
                {
                    try
                    {
                        // The $ characters at both ends are trimmed and the name is parsed
                        // ignoring case. A name that is not a Variable member, or whose value
                        // cannot be fetched, is left in the text as written.
                        Variable varType = (Variable)Enum.Parse(typeof(Variable), m.Value.Trim(new char[] { '$' }), true);
                        return getVariableValue(varType, null);
                    }
                    catch
                    {
                        return m.Value;
                    }
                });
        }

        /// <summary>
        /// 替换文本中包含的变量名称信息
        /// </summary>
        public static string ReplaceVarText(string input)
        {
            if (string.IsNullOrEmpty(input))
            {
                return "";
            }
            return Regs.CondVar.Replace(input,
                delegate(Match m)
                {
                    try
                    {
                        // Same parsing as ReplaceVarValue, but the display name is returned in
                        // place of the value.
                        Variable varType = (Variable)Enum.Parse(typeof(Variable), m.Value.Trim(new char[] { '$' }), true);
                        return getVariableName(varType);
                    }
                    catch
                    {
                        return m.Value;
                    }
                });
        }

        #endregion

        #region 处理一些关于筛选方面的功能

        #region public static object getFieldValue(ObjItem objItem, Field f)
        /// <summary>
        /// 获取指定字段的值
        /// </summary>
        /// <param name="objItem">数据项对象，为null时返回null</param>
        /// <param name="f">指定字段，为null时返回null</param>
        public static object getFieldValue(ObjItem objItem, Field f)
        {
            if (objItem == null || f == null)
            {
                return null;
            }
            // Base attributes come from the record's own properties, not from Data. Argument must
            // then hold a BaseAttribute.
            if (f.DataType == DataType.Attribute)
            {
                switch ((BaseAttribute)f.Argument)
                {
                    case BaseAttribute.Builder:
                        return objItem.Builder;
                    case BaseAttribute.LastModified:
                        return objItem.LastModified;
                    case BaseAttribute.LastMender:
                        return objItem.LastMender;
                    case BaseAttribute.SecLevel:
                        return objItem.SecLevel;
                    case BaseAttribute.ID:
                        return objItem.ID;
                    default:
                        throw new Exception("意外的BaseAttribute枚举值：" + (BaseAttribute)f.Argument);
                }
            }
            else
            {
                object val = null;
                // A field missing from Data gives null, not an exception.
                objItem.Data.TryGetValue(f, out val);
                return val;
            }
        }
        #endregion

        #region public static bool IsSatisfyFilter(ObjItem objItem, Filter filter)
        /// <summary>
        /// 判定数据对象是否符合筛选条件
        /// </summary>
        /// <param name="objItem">要判定的数据对象</param>
        /// <param name="filter">筛选条件。为null时始终返回true</param>
        /// <returns></returns>
        public static bool IsSatisfyFilter(ObjItem objItem, Filter filter)
        {
            if (filter == null)
            {
                return true;
            }
            // A filter for another template never matches.
            if (objItem == null || filter.TempletID != objItem.TempletId)
            {
                return false;
            }
            int tid = objItem.TempletId;
            bool result = false;
            bool compRs = false;
            bool isSelectedField;
            object objValue = null;
            for (int i = 0; i < filter.Filters.Count; i++)
            {
                FilterCondition ft = filter.Filters[i];
                // Runtime variables in the condition values are replaced before comparing, so
                // "$操作者用户名$" compares against the current user's name.
                string value1 = ReplaceVarValue(ft.Value1);
                string value2 = ReplaceVarValue(ft.Value2);
                Field f = Fields.getField(tid, ft.FieldName);
                // A condition naming a field that the template does not have makes the whole
                // filter fail, whatever the other conditions say.
                if (f == null)
                {
                    return false;
                }
                DbType dt = Fields.getDbtype(f);
                objValue = getFieldValue(objItem, f);// 将与本字段进行判定
                isSelectedField = Fields.getDataType(f) == DataType.MultipleList;
                Field field;
                // A value written as a field code compares against that field of the same record,
                // not against the literal text.
                if (!string.IsNullOrEmpty(ft.Value1) && Regs.FieldCode.IsMatch(ft.Value1))// 处理对象字段
                {
                    field = Fields.getField(tid, ft.Value1.Trim("[]".ToCharArray()));
                    if (field == null)
                    {
                        // 此条件认为是无效的，忽略条件值长度
                        return false;
                    }
                    value1 = Util.ObjectToString(getFieldValue(objItem, field));
                }
                if (!string.IsNullOrEmpty(ft.Value2) && Regs.FieldCode.IsMatch(ft.Value2))
                {
                    field = Fields.getField(tid, ft.Value2.Trim("[]".ToCharArray()));
                    if (field == null)
                    {
                        // 此条件认为是无效的，忽略条件值长度
                        return false;
                    }
                    value2 = Util.ObjectToString(getFieldValue(objItem, field));
                }
                // Null and DBNull are handled apart from the rest. For a missing value "等于" holds
                // only for an empty condition value, "不等于" only for a non-empty one, and "包含"
                // always holds. Boolean fields count a missing value as unequal to anything.
                if (Util.IsDbNullOrNull(objValue))
                {
                    // 考虑到对象的字段值有可能为空
                    switch (ft.Operator)
                    {
                        case CondOperator.等于:
                            if (f.DataType == DataType.YesNo)
                            {
                                compRs = false;
                            }
                            else
                            {
                                compRs = string.IsNullOrEmpty(value1);
                            }
                            break;
                        case CondOperator.不等于:
                            if (f.DataType == DataType.YesNo)
                            {
                                compRs = true;
                            }
                            else
                            {
                                compRs = !string.IsNullOrEmpty(value1);
                            }
                            break;
                        case CondOperator.包含:
                            compRs = true;
                            break;
                        default:
                            compRs = false;
                            break;
                    }
                }
                else
                {
                    string fieldStr = Util.ObjectToString(objValue);
                    switch (ft.Operator)
                    {
                        case CondOperator.包含:
                            compRs = fieldStr.IndexOf(value1) > -1;
                            break;
                        case CondOperator.不包含:
                            compRs = fieldStr.IndexOf(value1) == -1;
                            break;
                        case CondOperator.始于:
                            // Select field values are stored with "|" around each option, so a
                            // leading "|" keeps a partial option from matching. For dates and
                            // numbers 左包含 means "at least" and 右包含 means "at most".
                            if (isSelectedField)
                            {
                                compRs = fieldStr.StartsWith("|" + value1);
                            }
                            else
                            {
                                if (dt == DbType.DateTime)
                                {
                                    DateTime t;
                                    // Both the condition text and the stored value must be dates;
                                    // otherwise the condition is false.
                                    if (DateTime.TryParse(value1, out t) && objValue is DateTime)
                                    {
                                        compRs = (DateTime)objValue >= t;
                                    }
                                    else
                                    {
                                        compRs = false;
                                    }
                                }
                                else if (dt is DbType.Double or DbType.Decimal)
                                {
                                    try
                                    {
                                        compRs = Convert.ToDouble(objValue) >= double.Parse(value1);
                                    }
                                    catch
                                    {
                                        compRs = false;
                                    }
                                }
                                else
                                {
                                    compRs = fieldStr.StartsWith(value1);
                                }
                            }
                            break;
                        case CondOperator.止于:
                            if (isSelectedField)
                            {
                                compRs = fieldStr.EndsWith(value1 + "|");
                            }
                            else
                            {
                                if (dt == DbType.DateTime)
                                {
                                    DateTime t;
                                    if (DateTime.TryParse(value1, out t) && objValue is DateTime)
                                    {
                                        compRs = (DateTime)objValue <= t;
                                    }
                                    else
                                    {
                                        compRs = false;
                                    }
                                }
                                else if (dt is DbType.Double or DbType.Decimal)
                                {
                                    try
                                    {
                                        compRs = Convert.ToDouble(objValue) <= double.Parse(value1);
                                    }
                                    catch
                                    {
                                        compRs = false;
                                    }
                                }
                                else
                                {
                                    compRs = fieldStr.EndsWith(value1);
                                }
                            }
                            break;
                        case CondOperator.等于:
                        case CondOperator.不等于:
                            switch (dt)
                            {
                                case DbType.Double: case DbType.Decimal:
                                    if (string.IsNullOrEmpty(value1))
                                    {
                                        compRs = false;
                                    }
                                    else
                                    {
                                        try
                                        {
                                            compRs = Convert.ToDouble(objValue) == double.Parse(value1);
                                        }
                                        catch
                                        {
                                            compRs = false;
                                        }
                                    }
                                    break;
                                case DbType.DateTime:
                                    if (string.IsNullOrEmpty(value1))
                                    {
                                        compRs = false;
                                    }
                                    else
                                    {
                                        compRs = DateTime.Parse(value1) == (DateTime)objValue;
                                    }
                                    break;
                                case DbType.Boolean:
                                    if (objValue is bool)
                                    {
                                        compRs = (bool)objValue;
                                    }
                                    else if (!Util.TryParseBool(objValue.ToString(), out compRs))
                                    {
                                        compRs = false;
                                    }
                                    // The stored flag is compared with the condition's BoolValue,
                                    // not with value1. Unparsable text counts as false.
                                    compRs = ft.BoolValue == compRs;
                                    break;
                                default:
                                    if (f != null && f.DataType == DataType.MultipleList)
                                    {
                                        // A select field equals only a single selected option, for
                                        // example "|A|" for value1 "A".
                                        compRs = (string)objValue == "|" + value1 + "|";
                                    }
                                    else
                                    {
                                        compRs = (string)objValue == value1;
                                    }
                                    break;
                            }

                            // 不等于 is worked out as the negation of 等于, so every case above decides
                            // equality only.
                            if (ft.Operator == CondOperator.不等于)
                            {
                                compRs = !compRs;
                            }
                            break;
                        case CondOperator.介于:
                            switch (dt)
                            {
                                case DbType.Boolean:
                                    // continue skips the logic step for this condition, so result
                                    // keeps its earlier value. On the first condition it stays
                                    // false.
                                    continue;
                                case DbType.Double: case DbType.Decimal:
                                    {
                                        double min, max;
                                        try
                                        {
                                            // Empty bounds are open. Reversed bounds are swapped,
                                            // so 10..5 is treated as 5..10, both ends included.
                                            if (string.IsNullOrEmpty(value1))
                                            {
                                                min = double.MinValue;
                                            }
                                            else
                                            {
                                                min = double.Parse(value1);
                                            }
                                            if (string.IsNullOrEmpty(value2))
                                            {
                                                max = double.MaxValue;
                                            }
                                            else
                                            {
                                                max = double.Parse(value2);
                                            }

                                            if (min > max)
                                            {
                                                double temp = max;
                                                max = min;
                                                min = temp;
                                            }
                                            compRs = Convert.ToDouble(objValue) >= min && Convert.ToDouble(objValue) <= max;
                                        }
                                        catch
                                        {
                                            compRs = false;
                                        }
                                        break;
                                    }
                                case DbType.DateTime:
                                    {
                                        DateTime min, max;
                                        if (!string.IsNullOrEmpty(value1))
                                        {
                                            // A value starting with "{" holds a relative day span
                                            // in JSON, and getDatePoints turns it into two dates.
                                            // value2 is not used in that case.
                                            if (value1.StartsWith("{"))// 相对天数，tomin和tomax
                                            {
                                                DateSpan ds = (DateSpan)Util.JsonDeserialize(value1);
                                                var times = getDatePoints(ds);
                                                min = times.Key;
                                                max = times.Value;
                                            }
                                            else
                                            {
                                                // 仅仅是一个时间点，没有原说时间上下限，需要动太加上去
                                                min = DateTime.Parse(value1);
                                                if (string.IsNullOrEmpty(value2))
                                                {
                                                    max = DateTime.MaxValue;
                                                }
                                                else
                                                {
                                                    max = DateTime.Parse(value2);
                                                }
                                            }
                                        }
                                        else
                                        {
                                            // With no lower bound the range starts at
                                            // Time.MinTime. An unparsable or empty upper bound
                                            // makes the condition false.
                                            min = Time.MinTime;
                                            if (!DateTime.TryParse(value2, out max))
                                            {
                                                compRs = false;
                                                break;
                                            }
                                        }
                                        if (min > max)
                                        {
                                            DateTime temp = min;
                                            min = max;
                                            max = temp;
                                        }
                                        compRs = (DateTime)objValue >= min && (DateTime)objValue <= max;
                                        break;
                                    }
                                default:
                                    {
                                        string min1 = value1;
                                        string max1 = value2;
                                        // Text ranges compare with the culture-aware
                                        // string.Compare. Bounds are swapped when reversed and
                                        // both ends are included.
                                        if (string.Compare(min1, max1) > 0)
                                        {
                                            string temp = min1;
                                            min1 = max1;
                                            max1 = temp;
                                        }
                                        compRs = string.Compare((string)objValue, min1) >= 0 && !(string.Compare((string)objValue, max1) > 0);
                                        break;
                                    }
                            }
                            break;
                        case CondOperator.大于:
                            switch (dt)
                            {
                                case DbType.Boolean:
                                    continue;
                                case DbType.Double: case DbType.Decimal:
                                    try
                                    {
                                        compRs = Convert.ToDouble(objValue) > double.Parse(value1);
                                    }
                                    catch
                                    {
                                        compRs = false;
                                    }
                                    break;
                                case DbType.DateTime:
                                    compRs = (DateTime)objValue > DateTime.Parse(value1);
                                    break;
                                default:
                                    compRs = string.Compare((string)objValue, value1) > 0;
                                    break;
                            }
                            break;
                        case CondOperator.小于:
                            switch (dt)
                            {
                                case DbType.Boolean:
                                    continue;
                                case DbType.Double: case DbType.Decimal:
                                    try
                                    {
                                        compRs = Convert.ToDouble(objValue) < double.Parse(value1);
                                    }
                                    catch
                                    {
                                        compRs = false;
                                    }
                                    break;
                                case DbType.DateTime:
                                    compRs = (DateTime)objValue < DateTime.Parse(value1);
                                    break;
                                default:
                                    compRs = string.Compare((string)objValue, value1) < 0;
                                    break;
                            }
                            break;
                        case CondOperator.大于等于:
                            switch (dt)
                            {
                                case DbType.Boolean:
                                    continue;
                                case DbType.Double: case DbType.Decimal:
                                    try
                                    {
                                        compRs = Convert.ToDouble(objValue) >= double.Parse(value1);
                                    }
                                    catch
                                    {
                                        compRs = false;
                                    }
                                    break;
                                case DbType.DateTime:
                                    compRs = (DateTime)objValue >= DateTime.Parse(value1);
                                    break;
                                default:
                                    compRs = string.Compare((string)objValue, value1) >= 0;
                                    break;
                            }
                            break;
                        case CondOperator.小于等于:
                            switch (dt)
                            {
                                case DbType.Boolean:
                                    continue;
                                case DbType.Double: case DbType.Decimal:
                                    try
                                    {
                                        compRs = Convert.ToDouble(objValue) <= double.Parse(value1);
                                    }
                                    catch
                                    {
                                        compRs = false;
                                    }
                                    break;
                                case DbType.DateTime:
                                    compRs = (DateTime)objValue <= DateTime.Parse(value1);
                                    break;
                                default:
                                    compRs = string.Compare((string)objValue, value1) <= 0;
                                    break;
                            }
                            break;
                        case CondOperator.最大的:
                        case CondOperator.最小的:
                            // 前 and 后 cannot be worked out from one record, so the matching IDs
                            // are fetched by query and cached in the session.
                            compRs = getTopIds(tid, ft).Contains(objItem.ID);// 使用sql
                            break;
                        default:
                            throw new Exception("意外的CondOperator枚举值！");
                    }
                }

                // 计算该条件与上一个条件的逻辑运算之后的结果
                if (i == 0)
                {
                    result = compRs;
                }
                else if (filter.LogicOperators[i - 1] == LogicOperator.And)
                {
                    result = result & compRs;
                }
                else
                {
                    result = result | compRs;
                }
            }

            return result;
        }
        #endregion

        /// <summary>
        /// 按模板以及条件得到对象id列表，结果缓存在Session中
        /// </summary>
        private static List<int> getTopIds(int tid, FilterCondition cond)
        {
            // The key holds the template and the condition's hash code, so equal conditions share
            // one entry only if FilterCondition's hash treats them as equal.
            string key = "Rids_" + tid + "_" + cond.GetHashCode();
            List<int> rids = (List<int>)HttpContext.Current.Session[key];
            if (rids == null)
            {
                Filter filter = new Filter();
                filter.TempletID = tid;
                filter.Filters.Add(cond);
                getData_setting setting = new getData_setting(GettingDataWay.Filter, filter);
                try
                {
                    // GetObjIndexes is called with false as its second argument.
                    var data = GetObjIndexes(setting, false);
                    rids = data.ConvertAll<int>(idx => idx.RecordID);
                    HttpContext.Current.Session[key] = rids;
                }
                catch
                {
                    // A failed query gives an empty list for this call only; it is not cached, so
                    // the next call queries again.
                    rids = new List<int>();
                }
            }

            return rids;
        }
        #endregion
    }
}
