/*
 * Partial code-behind for the templets page. It resets and opens a dialog for building filter
 * conditions, and holds static predicates and comparers that sort template fields into groups. It
 * renders a read-only table of each role's rights on one template and opens it in a dialog. It
 * also has small holder classes: their fields are set first, then one method is handed over as a
 * delegate for list searches or deletes. FilterBuilder adds filter rows to the page's ulFilter,
 * and FieldImporter with FieldImportContext merges imported fields into a template by FieldName.
 * Session is shared state: "OprCond" is cleared on reset, and ListPower stores each condition
 * under a new random "C_" key.
 */
using System;
using System.Text;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Linq;
using System.Collections.Generic;
using velleno.Model;
using velleno.Utility;
using velleno.BLL;
using velleno.BLL.util;
using velleno.BLL.bll;
using docHelper;
using velleno.BLL.component;
using velleno.BLL.control;

namespace velleno.web
{
    public partial class templets : velleno.BLL.MyPage
    {
        #region 创建筛选项

        protected void ShowOpr(object sender, EventArgs e)
        {
            // Clears the stored dialog name, then resets the controls and queues the client-side
            // InitOpr() script, all before Show, so the dialog opens blank on both server and
            // client.
            ViewState["OprName"] = null;
            this.InitOpr();
            opr.RegisterScript("InitOpr();");
            opr.Show();
        }

        /// <summary>
        /// Resets the five condition rows: every selector goes back to its first item and every
        /// value box is emptied. Rows 2–5 are hidden, the add control is made visible by clearing
        /// its class, and the role text and only-flag are cleared.
        /// </summary>
        private void InitOpr()
        {
            tbOprName.Text = "";
            foreach (DropDownList ddl in new DropDownList[] { fs1, fs2, fs3, fs4, fs5 })
            {
                ddl.SelectedIndex = 0;
            }
            foreach (TextBox tb in new TextBox[] { tbValue1, tbValue2, tbValue3, tbValue4, tbValue5 })
            {
                tb.Text = "";
            }
            // The first row has no entry in this list, so after a reset it is the only condition
            // row left visible.
            foreach (HtmlGenericControl li in new HtmlGenericControl[] { li2, li3, li4, li5 })
            {
                li.Attributes["class"] = "hide";
            }
            addopr.Attributes["class"] = "";
            oprRoles.Text = "";
            cbOprOnly.Checked = false;
            // Session outlives the request, so clearing this keeps a condition from an earlier
            // dialog from carrying into the new one.
            Session["OprCond"] = null;
        }
        #endregion

        #region 数据源分类处理

        //主表字段过滤器
        private static bool valField(Field f)
        {
            // True for dynamic-type, KeyTable and 子表格 fields; any other type gives false.
            return f.IsDynamicType || f.DataType == DataType.KeyTable || f.DataType == DataType.子表格;
        }
        //主表可显示字段过滤器
        private static bool valField_main(Field f)
        {
            return Fields.MayGeneratorTo(f);
        }
        //明细表可显示字段过滤器
        private static bool valField_item(Field f)
        {
            // A field passes only if it is repeatable, not dynamic, not a file or photo, and
            // neither KeyTable nor 子表格. For example, a repeatable Numeric field passes, while a
            // repeatable KeyTable field fails.
            return f.AllowRepeat && !f.IsDynamicType && !f.IsFilePhoto
                && f.DataType != DataType.KeyTable && f.DataType != DataType.子表格;
        }
        //可作主键字段
        private static bool valField_mainkey(Field f)
        {
            return Fields.MayasKey(f);
        }
        //路由条件字段过滤器
        private static bool valField_routeKey(Field f)
        {
            // Because && binds tighter than ||, this reads EnEditor || (Oracle && length out of
            // range). So on Oracle a MultipleList with ContentLen 5000 is rejected, while on
            // another database the same field passes unless EnEditor is set.
            if (f.DataType == DataType.MultipleList)
            {
                return !(f.EnEditor || Sys.DatabaseType == DatabaseType.Oracle && (f.ContentLen < 1 || f.ContentLen > 4000));
            }
            // These four types are always rejected; every type not named in this method is
            // accepted.
            if (f.DataType == DataType.下拉选择 || f.DataType == DataType.记录标识
                || f.DataType == DataType.DateTime || f.DataType == DataType.Numeric)
            {
                return false;
            }
            return true;
        }
        //可筛选字段过滤器
        private static bool valField_filter(Field f)
        {
            // Inverted test: true means the field is not Visible.
            return !f.Visible;
        }
        //可数字比较字段
        private static bool valField_numeric(Field f)
        {
            // getDbtype may throw for some fields; any exception here is read as "not numeric"
            // rather than passed on.
            try
            {
                return Fields.getDbtype(f) == System.Data.DbType.Double;
            }
            catch
            {
                return false;
            }
        }
        //外键字段过滤器
        private static bool valField_foreignKey(Field f)
        {
            // Inverted: true when Fields.MayasForeignKey rejects the field.
            return !Fields.MayasForeignKey(f);
        }
        //时间范畴字段
        private static bool valField_DateRange(Field f)
        {
            // Tests the type resolved by Fields.getDataType, not the field's own DataType
            // property.
            DataType dt = Fields.getDataType(f);
            return dt == DataType.DateTime || dt == DataType.DateTime;
        }
        private static int sortField_Foreign(Field x, Field y)
        {
            // Sorts ascending by the underlying order of the DataType enum.
            int nCompare = x.DataType.CompareTo(y.DataType);
            return nCompare;
        }
        //可选做工作标题字段
        private static bool valField_workTitle(Field f)
        {
            // For 子表格 fields, Argument is cast to VarSetting, so it must hold one. A null Argument
            // would throw on reading VariableType. Attachment variables are rejected and all
            // others accepted.
            if (f.DataType == DataType.子表格)
            {
                VarSetting vs = (VarSetting)f.Argument;
                return vs.VariableType != Variable.Attachment;
            }
            return f.DataType == DataType.MultipleList || f.DataType == DataType.StaticFlow || f.DataType == DataType.KeyTable || f.DataType == DataType.记录标识;
        }
        // 对字段进行比较
        private static int sortField_idkt(Field x, Field y)
        {
            // MultipleList fields sort first, and among them EnEditor false comes before true. A
            // field that is not MultipleList sorts after a KeyTable or MultipleList y, returning
            // 1; every other pair compares equal. For example, x Numeric and y KeyTable gives 1.
            const int yPrior = 1;
            if (x.DataType == DataType.MultipleList)
            {
                if (y.DataType != DataType.MultipleList)
                {
                    return -1;
                }
                else
                {
                    return x.EnEditor.CompareTo(y.EnEditor);
                }
            }
            if (y.DataType == DataType.KeyTable)
            {
                return yPrior;
            }
            if (y.DataType == DataType.MultipleList)
            {
                return yPrior;
            }
            return 0;
        }
        #endregion

        /// <summary>
        /// Converter that takes the Templet held by a backup entry.
        /// </summary>
        private static Templet CreateBack(velleno.Model.DataBackup bak)
        {
            return bak.Templet;
        }

        private static bool isHiddenTemplet(Templet t)
        {
            // A template counts as hidden when the current template power for its ID is not
            // Visible.
            return !Power.getTempletPower(t.ID).Visible;
        }
        private bool notInFolder(Templet t)
        {
            // Compares against the page's folderid field, so it has to be set before this is used
            // as a predicate.
            return t.FolderID != folderid;
        }

        /// <summary>
        /// Builds a table of rights for template curtid with one row per role: name, read, edit,
        /// comment and hidden columns. It adds the table to phPowers, sets the rps title and shows
        /// rps. It throws if the template no longer exists.
        /// </summary>
        protected void ListPower(int curtid)
        {
            Templet t = Templets.getTempletById(curtid);
            if (t == null)
            {
                throw new Exception("该模板已不存在！");
            }
            rps.Title = t.Name;

            HtmlTable ht = new HtmlTable();
            ht.CellSpacing = 1;
            ht.Attributes["class"] = "normal";
            // The table is added to the placeholder before it has rows; rows added later still
            // render because the placeholder keeps the same object.
            phPowers.Controls.Add(ht);

            HtmlTableRow tr = new HtmlTableRow();
            ht.Rows.Add(tr);
            HtmlTableCell cell = new HtmlTableCell("th");
            cell.InnerText = "角 色";
            tr.Cells.Add(cell);

            cell = new HtmlTableCell("th");
            cell.Width = "70px";
            cell.InnerText = "浏览权限";
            tr.Cells.Add(cell);

            cell = new HtmlTableCell("th");
            cell.Width = "72px";
            cell.InnerText = "编辑权限";
            tr.Cells.Add(cell);

            cell = new HtmlTableCell("th");
            cell.Width = "66px";
            cell.InnerText = "评论权限";
            tr.Cells.Add(cell);

            cell = new HtmlTableCell("th");
            cell.InnerText = "隐藏";
            cell.Width = "28px";
            tr.Cells.Add(cell);

            Dictionary<string, TempletPower> ps = Power.getTempletPowers(curtid);
            // Roles come from the ASP.NET role provider, and ps maps role name to that role's
            // power on this template.
            string[] roles = Roles.GetAllRoles();
            TempletPower max = Power.getMaxTempletPower();
            SecOptions tso = t.SecOptions;
            foreach (string role in roles)
            {
                RolePower rpRole = Power.getRolePower(role);
                TempletPower tp;
                // SysAdmin roles always get the maximum power, stored or not. Other roles with no
                // entry in ps get no row at all.
                if (rpRole.SysAdmin)
                {
                    tp = max;
                }
                else if (!ps.TryGetValue(role, out tp))
                {
                    continue;
                }
                tr = new HtmlTableRow();
                ht.Rows.Add(tr);
                cell = new HtmlTableCell();
                cell.InnerText = role;
                tr.Cells.Add(cell);

                if (tp.MainPower == OperatePower.All)
                {
                    // The bold style goes on the role-name cell before the cell variable is reused
                    // for the icon columns.
                    cell.Attributes["class"] = "colorText bold";
                    cell.Attributes["title"] = "完全控制权限";
                    //powerRead
                    cell = new HtmlTableCell();
                    cell.InnerHtml = "<img src=\"images/sec_max.gif\" title=\"最大浏览权限\" />";
                    tr.Cells.Add(cell);
                    //powerModify
                    cell = new HtmlTableCell();
                    cell.InnerHtml = "<img src=\"images/data_add.gif\" title=\"添加记录\" />"
                                   + "<img src=\"images/edit_wf.gif\" title=\"编辑\" />";
                    tr.Cells.Add(cell);
                    //powerComment
                    cell = new HtmlTableCell();
                    // Comment icons appear only when commenting is enabled on the template, even
                    // for full control.
                    if (t.CommentSetting.Enabled)
                    {
                        cell.InnerHtml = "<img src=\"images/eye.png\" title=\"查看评论\" />"
                                       + "<img src=\"images/ment_add.png\" title=\"发表评论\" />"
                                       + "<img src=\"images/ment_del.png\" title=\"管理评论\" />";
                    }
                    else
                    {
                        cell.InnerHtml = "&nbsp;";
                    }
                    tr.Cells.Add(cell);
                }
                else
                {
                    cell = new HtmlTableCell();
                    cell.Attributes["class"] = "middle";
                    //==============read
                    string readPower;
                    // Read level tiers: a negative value gives a blank cell, 0–10 picks a numbered
                    // image (level 3 gives sec3.gif), and anything above 10 shows the maximum
                    // image.
                    if (tp.ReadPower < 0)
                    {
                        readPower = "&nbsp;";
                    }
                    else if (tp.ReadPower <= 10)
                    {
                        readPower = "<img src=\"images/sec" + tp.ReadPower.ToString() + ".gif\" title=\"" + tp.ReadPower.ToString() + "级浏览权限\" />";
                    }
                    else
                    {
                        readPower = "<img src=\"images/sec_max.gif\" title=\"最大浏览权限\" />";
                    }
                    string s;
                    // Only the first read condition is stored. It goes into Session under "C_"
                    // plus a 5-character random code, and the link passes the template ID and that
                    // key to the client viewFilter. Each render adds new Session entries.
                    if (tp.ReadPower >= 0 && tp.ReadConditions != null && tp.ReadConditions.Count > 0)
                    {
                        s = "C_" + Util.RanCode(5);
                        Session[s] = tp.ReadConditions[0];
                        readPower = readPower + "<a onclick=\"return viewFilter(" + curtid.ToString() + ",'" + s + "');\" href=\"#\" class=\"u\">条件</a>";
                    }
                    cell.InnerHtml = readPower;
                    tr.Cells.Add(cell);
                    //===========modify & addnew
                    cell = new HtmlTableCell();
                    cell.Attributes["class"] = "middle";
                    string modifyPower = "";
                    // Edit icons depend on MainPower ranking above LoginRead in enum order. The
                    // add icon needs AllowAdd, and the edit icon is grey unless AdminMadeByOther
                    // is set.
                    if (tp.MainPower > OperatePower.LoginRead)
                    {
                        if (tp.AllowAdd)
                        {
                            modifyPower += "<img src=\"images/data_add.gif\" title=\"添加记录\" />";
                        }
                        if (tp.AdminMadeByOther)
                        {
                            modifyPower += "<img src=\"images/edit_wf.gif\" title=\"编辑\" />";
                        }
                        else
                        {
                            modifyPower += "<img src=\"images/edit_gray.gif\" title=\"禁止编辑他人添加的记录\" />";
                        }
                        if (tp.EditConditions != null && tp.EditConditions.Count > 0)
                        {
                            s = "C_" + Util.RanCode(5);
                            // As with read conditions, only the first edit condition is kept,
                            // under its own new random key.
                            Session[s] = tp.EditConditions[0];
                            modifyPower += "<a onclick=\"return viewFilter(" + curtid.ToString() + ",'" + s + "');\" href=\"#\" class=\"u\">条件</a>";
                        }
                    }
                    // An empty cell becomes a non-breaking space so the table cell still renders.
                    if (modifyPower == "")
                    {
                        modifyPower = "&nbsp;";
                    }
                    cell.InnerHtml = modifyPower;
                    tr.Cells.Add(cell);
                    //=============comment
                    cell = new HtmlTableCell();
                    string cPower = "";
                    if (t.CommentSetting.Enabled)
                    {
                        if (tp.Comment.Read)
                        {
                            cPower += "<img src=\"images/eye.png\" title=\"查看评论\" />";
                        }
                        if (tp.Comment.Write)
                        {
                            cPower += "<img src=\"images/ment_add.png\" title=\"发表评论\" />";
                        }
                        if (tp.Comment.Admin)
                        {
                            cPower += "<img src=\"images/ment_del.png\" title=\"管理评论\" />";
                        }
                    }
                    if (cPower == "")
                    {
                        cPower = "&nbsp;";
                    }
                    cell.InnerHtml = cPower;
                    tr.Cells.Add(cell);
                }
                //===============
                cell = new HtmlTableCell();
                cell.Attributes["class"] = "center";
                // The hidden column shows a tick image when the role's power is not Visible, and
                // stays blank otherwise.
                cell.InnerHtml = tp.Visible ? "&nbsp;" : "<img src=\"images/true.gif\" />";
                tr.Cells.Add(cell);
            }
            // Shown only after every row is built, since the table is already attached to
            // phPowers.
            rps.Show();
        }

        /// <summary>
        /// Predicate holder: set tid, then pass Match as a delegate to a WorkFlow list search.
        /// </summary>
        private sealed class TempletFlowFilter
        {
            public int tid;
            public bool Match(WorkFlow item)
            {
                return item.TempletID == tid;
            }
        }

        private sealed class ReadonlyFieldFilter
        {
            public int tid;
            public bool IsReadonly(Field f)
            {
                bool locked;
                // Non-repeatable, KeyTable and dynamic-type fields are always locked. Repeatable
                // 子表格 fields are locked unless ui.UserContext.RolePower reports SysAdmin.
                if (f.AllowRepeat && f.DataType != DataType.KeyTable && !f.IsDynamicType)
                {
                    locked = f.DataType == DataType.子表格 && !ui.UserContext.RolePower.SysAdmin;
                }
                else
                {
                    locked = true;
                }
                // Fields that auto-fill but are not editable are also read-only. Otherwise the
                // template power for tid decides through WritableField.
                if (locked || f.AutoComplete.HasValue && f.AutoComplete.Value.AutoFill && !f.AutoComplete.Value.Editable)
                {
                    return true;
                }
                TempletPower tp = Power.getTempletPower(tid);
                return !tp.WritableField(f.ID);
            }
        }

        private sealed class PowerAsTempletFilter
        {
            public int tid;
            public bool Exclude(Templet item)
            {
                // Excludes the template itself and any template whose PowerAs has a value.
                return item.ID == tid || item.PowerAs.HasValue;
            }
        }

        private sealed class AdminTempletFilter
        {
            public int tid;
            public StringBuilder sbFields;
            public bool Exclude(Templet templet)
            {
                // Excludes the template itself and any template on which Power.EnDataAdmin is
                // false.
                return templet.ID == tid || !Power.EnDataAdmin(templet.ID);
            }
        }

        private sealed class SameRelationFilter
        {
            public Relation r;
            public bool Match(Relation item)
            {
                return item.TempletTable == r.TempletTable;
            }
        }

        private sealed class RelationDeleteFilter
        {
            public List<string> toDel;
            public bool ToDelete(Relation item)
            {
                // toDel must be set before use; each call is a linear search of the list.
                return toDel.Contains(item.TempletTable);
            }
        }

        private sealed class RelationTableFilter
        {
            public string rel;
            public bool Match(Relation r)
            {
                return r.TempletTable == rel;
            }
        }

        private sealed class GeneratorSourceFilter
        {
            public Templet tSource;
            public string toEditing;
            public bool FromSource(Generator item)
            {
                return item.SourceTemplet == tSource.TableName;
            }
            public bool FromEditing(Generator item)
            {
                return item.SourceTemplet == toEditing;
            }
            public bool FromSourceSecond(Generator item)
            {
                return item.SourceTemplet == tSource.TableName;
            }
            public bool FromSourceThird(Generator item)
            {
                return item.SourceTemplet == tSource.TableName;
            }
        }

        private sealed class GeneratorSrcFilter
        {
            public string src;
            public bool FromSrc(Generator item)
            {
                return item.SourceTemplet == src;
            }
            public bool FromSrcSecond(Generator item)
            {
                return item.SourceTemplet == src;
            }
        }

        private sealed class GeneratorDeleteFilter
        {
            public List<string> toDel;
            public bool ToDelete(Generator item)
            {
                return toDel.Contains(item.SourceTemplet);
            }
        }

        private sealed class RelationNameFilter
        {
            public string rel;
            public bool Match(Relation r)
            {
                return r.TempletTable == rel;
            }
        }

        /// <summary>
        /// Each Add method builds one li with a checkbox "cb_"+field ID, type-specific inputs and
        /// an exec button from page.addExecButton. It appends the li to page.ulFilter and
        /// increments count. page must be set first, and control IDs come from f.ID, so adding the
        /// same field twice would give duplicate IDs. li, cb, ddl, tb, rb, rbl and span keep only
        /// the last control each method created.
        /// </summary>
        private sealed class FilterBuilder
        {
            public HtmlGenericControl li;
            public HtmlGenericControl span;
            public CheckBox cb;
            public DropDownList ddl;
            public TextBox tb;
            public RadioButton rb;
            public RadioButtonList rbl;
            public int count;
            public templets page;

            public void AddOptionFilter(Field f)
            {
                li = new HtmlGenericControl("li");
                cb = new CheckBox();
                cb.ID = "cb_" + f.ID;
                cb.Text = Util.TrimStr(f.Name, 20) + "：";
                li.Controls.Add(cb);
                ddl = new DropDownList();
                ddl.ID = "ddl_" + f.ID;
                // Query fields take their options from the source field found through
                // f.Query.Value, so Query must have a value. Other fields use their own Options.
                if (f.DataType == DataType.Query)
                {
                    ddl.DataSource = Fields.getQuerySrcField(f.Query.Value).Options;
                }
                else
                {
                    ddl.DataSource = f.Options;
                }
                ddl.DataBind();
                Util.LimitDdlWidth(ddl, 240);
                // The empty item is added after DataBind, so it sits at the end of the list.
                ddl.Items.Add(new ListItem("", ""));
                li.Controls.Add(ddl);
                page.addExecButton(li, "btn_" + f.ID);
                page.ulFilter.Controls.Add(li);
                count++;
            }

            public void AddDateFilter(Field f)
            {
                // Fields whose database type is not DateTime are skipped and not counted.
                if (Fields.getDbtype(f) != System.Data.DbType.DateTime)
                {
                    return;
                }
                li = new HtmlGenericControl("li");
                cb = new CheckBox();
                cb.ID = "cb_" + f.ID;
                cb.Text = Util.TrimStr(f.Name, 8) + "：";
                li.Controls.Add(cb);

                // The three radios share group "rb_"+ID, so only one range mode is active. Mode 1
                // is an explicit tb1–tb2 range, mode 2 is a relative period (ddl1 with ddl2), and
                // mode 3 is last/next N units (ddl3, tb3, ddl4).
                rb = new RadioButton();
                rb.ID = "rb1_" + f.ID;
                rb.GroupName = "rb_" + f.ID;
                span = new HtmlGenericControl("span");
                span.Controls.Add(rb);
                tb = new TextBox();
                tb.ID = "tb1_" + f.ID;
                tb.Width = new Unit(114);
                tb.Attributes["onfocus"] = "WdatePicker({dateFmt:'" + Time.getFormat(f.DateTimeType, false) + "'})";
                span.Controls.Add(tb);
                span.Controls.Add(new LiteralControl("～"));
                tb = new TextBox();
                tb.ID = "tb2_" + f.ID;
                tb.Width = new Unit(114);
                tb.Attributes["onfocus"] = "WdatePicker({dateFmt:'" + Time.getFormat(f.DateTimeType, false) + "'})";
                span.Controls.Add(tb);
                li.Controls.Add(span);
                li.Controls.Add(new LiteralControl("<br /><span class='hidden'><input type='checkbox' />" + f.Name + "：</span>"));

                rb = new RadioButton();
                rb.ID = "rb2_" + f.ID;
                rb.GroupName = "rb_" + f.ID;
                span = new HtmlGenericControl("span");
                span.Controls.Add(rb);
                ddl = new DropDownList();
                ddl.ID = "ddl1_" + f.ID;
                ddl.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Current), DatePart.Current.ToString()));
                ddl.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Last), DatePart.Last.ToString()));
                ddl.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Next), DatePart.Next.ToString()));
                span.Controls.Add(ddl);
                ddl = new DropDownList();
                ui.GenerateDateSectionList(ddl);
                ddl.ID = "ddl2_" + f.ID;
                span.Controls.Add(ddl);
                li.Controls.Add(span);

                rb = new RadioButton();
                rb.ID = "rb3_" + f.ID;
                rb.GroupName = "rb_" + f.ID;
                // The third mode is checked by default, and tb3 starts at "1", so an untouched row
                // reads as last-or-next 1 unit.
                rb.Checked = true;
                span = new HtmlGenericControl("span");
                span.Attributes["style"] = "margin-left:33px";
                span.Controls.Add(rb);
                ddl = new DropDownList();
                ddl.ID = "ddl3_" + f.ID;
                ddl.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.LastN), DatePart.LastN.ToString()));
                ddl.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.NextN), DatePart.NextN.ToString()));
                span.Controls.Add(ddl);
                tb = new TextBox();
                tb.ID = "tb3_" + f.ID;
                tb.Text = "1";
                // Up to three characters with a numeric input filter, so typed values range from 0
                // to 999.
                tb.MaxLength = 3;
                tb.Attributes["style"] = "width:24px;margin-right:1px";
                tb.Attributes["enchars"] = "numeric()";
                span.Controls.Add(tb);
                ddl = new DropDownList();
                ui.GenerateDateSectionList(ddl);
                ddl.ID = "ddl4_" + f.ID;
                span.Controls.Add(ddl);
                // Here the exec button goes into the third mode's span rather than directly into
                // the li.
                page.addExecButton(span, "btn_" + f.ID);
                li.Controls.Add(span);
                page.ulFilter.Controls.Add(li);
                count++;
            }

            public void AddNumberFilter(Field f)
            {
                // Only fields with DbType Double get a number range row.
                if (Fields.getDbtype(f) != System.Data.DbType.Double)
                {
                    return;
                }
                li = new HtmlGenericControl("li");
                cb = new CheckBox();
                cb.ID = "cb_" + f.ID;
                cb.Text = Util.TrimStr(f.Name, 8) + "：";
                li.Controls.Add(cb);
                tb = new TextBox();
                tb.ID = "tb1_" + f.ID;
                // The acfid attribute carries "templetId|fieldId"; template 12, field 7 gives
                // "12|7".
                tb.Attributes["acfid"] = f.TempletId.ToString() + "|" + f.ID.ToString();
                tb.Attributes["enchars"] = "numeric({allow:'+-.'})";
                li.Controls.Add(tb);
                li.Controls.Add(new LiteralControl("～"));
                tb = new TextBox();
                tb.ID = "tb2_" + f.ID;
                tb.Attributes["acfid"] = f.TempletId.ToString() + "|" + f.ID.ToString();
                tb.Attributes["enchars"] = "numeric({allow:'+-.'})";
                li.Controls.Add(tb);
                // This builder uses the "btn2_" prefix, while the other builders use "btn_".
                page.addExecButton(li, "btn2_" + f.ID);
                page.ulFilter.Controls.Add(li);
                count++;
            }

            public void AddBoolFilter(Field f)
            {
                if (Fields.getDbtype(f) != System.Data.DbType.Boolean)
                {
                    return;
                }
                li = new HtmlGenericControl("li");
                cb = new CheckBox();
                cb.ID = "cb_" + f.ID;
                cb.Text = f.Name + "：";
                li.Controls.Add(cb);
                rbl = new RadioButtonList();
                rbl.RepeatLayout = RepeatLayout.Flow;
                rbl.RepeatDirection = RepeatDirection.Horizontal;
                rbl.ID = "rbl_" + f.ID;
                rbl.Items.Add(new ListItem("是", "true"));
                rbl.Items.Add(new ListItem("否", "false"));
                // The first item, "true", is selected by default.
                rbl.SelectedIndex = 0;
                li.Controls.Add(rbl);
                page.addExecButton(li, "btn_" + f.ID);
                page.ulFilter.Controls.Add(li);
                count++;
            }
        }

        private sealed class TempletFlowFinder
        {
            public int tid;
            public bool Match(WorkFlow item)
            {
                return item.TempletID == tid;
            }
        }

        private sealed class FolderCleaner
        {
            public string unzipPath;
            public void Clean()
            {
                // Waits 500 ms, then deletes the folder at unzipPath, passing false to
                // Util.DeleteFolder.
                System.Threading.Thread.Sleep(500);
                Util.DeleteFolder(unzipPath, false);
            }
        }

        private sealed class FieldImportContext
        {
            public FolderCleaner folderScope;
            public Templet curTemplet;
            public List<Field> bakFields;
            public List<Field> curFields;
            public void SetTemplet(Field f)
            {
                // Reassigns the field to the current template's ID.
                f.TempletId = curTemplet.ID;
            }
            public void RemoveIfNotInBackup(Field f)
            {
                // Matches by FieldName only. A current field with no same-named field in bakFields
                // is deleted by its ID.
                if (bakFields.Find(delegate (Field field) { return field.FieldName == f.FieldName; }) == null)
                {
                    Fields.delField(f.ID);
                }
            }
        }

        private sealed class FieldImporter
        {
            public FieldImportContext context;
            public FolderCleaner folderScope;
            public Field curField;
            public void Import(Field f)
            {
                // Matches an imported field to a current one by FieldName. On a match the import
                // takes the current ID and is updated in place; otherwise it is added under
                // curTemplet.ID. For example, an imported "price" field with a current "price" of
                // ID 40 is saved as ID 40.
                curField = context.curFields.Find(delegate (Field field) { return field.FieldName == f.FieldName; });
                if (curField != null)
                {
                    f.ID = curField.ID;
                    Fields.Update(f);
                }
                else
                {
                    Fields.addField(f, context.curTemplet.ID, true);
                }
            }
        }

        private sealed partial class FolderTempletContext
        {
            /// <summary>
            /// Holds a folder ID together with a ProfileCommon for work done per folder.
            /// </summary>
            public int templetFolderId;
            public ProfileCommon pc;
        }
    }
}
