/*
 * Handles the relation, settings and quick-filter dialogs of the templet management page.
 * RelationOpera and ExeOpera read a posted event argument, split it into an operation name and a
 * value, and dispatch on the name; relation changes are saved with Templets.Update and the list is
 * then rebound. saveAttributes copies the dialog controls onto a Templet, moves its data when the
 * default directory is switched on or off, and saves it. The quick-filter path starts at
 * ShowFastFilter, which stores the templet id in curFilterTid and builds one li per filterable
 * field; doFilter, btnExec_Click and the SaveSc shortcut read those li elements back through
 * BuildFilter or getFilterCondition. Those readers rely on each li's first child being a "cb_"
 * checkbox and on the update-time li being the last one, and the Session keys LockCond, TempFilter
 * and Validator carry conditions between dialogs.
 */
using System;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Collections.Generic;
using System.Collections.Specialized;
using velleno.Model;
using System.Web.UI.HtmlControls;

namespace velleno
{
    public partial class templets : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        #region 事件响应
        /// <summary>
        /// Dispatches a relation or union-query operation posted as "Operation|argument", where the
        /// argument is a relation ID or, for the two sort operations, a comma-separated ID list.
        /// Every branch that finishes ends in BindRelationsAndUnions, so the list on the page
        /// reflects any change just made.
        /// </summary>
        protected void RelationOpera(object sender, EventArgs e)
        {
            int curTempletId = System.Convert.ToInt32(this.curTempletId.Value);
            Templet t = Templets.getTempletById(curTempletId);
            string operaParam = Request.Form[postEventArgumentID];
            // The split must give exactly two parts, so an argument that itself contains '|' is
            // rejected as a parameter error.
            string[] operaArray = operaParam.Split('|');
            if (operaArray.Length != 2) throw new Exception("操作失败：参数错误！");
            string arg = operaArray[1];

            switch (operaArray[0])
            {
                case "Show":
                    // The ID is kept in ViewState so a later postback from the relation dialog
                    // knows which relation is being edited.
                    ViewState["RelEditing"] = arg;
                    if (t.Relations != null)
                    {
                        int i = t.Relations.FindIndex(delegate(Relation r) { return r.ID == arg; });
                        if (i > -1)
                        {
                            Relation rel = t.Relations[i];
                            Templet subt = Templets.getTemplet(rel.TempletTable);
                            if (subt == null) throw new Exception("该子模板已不存在！");
                            // The child templet has to be selected and its fields loaded by
                            // FillRelatedFields before the foreign-key field can be selected,
                            // because ddlSubFields is only filled by that call.
                            Util.TrySetListValue(ddlChildren, subt.ID.ToString());
                            FillRelatedFields(ddlChildren, null);
                            Util.TrySetListValue(ddlSubFields, rel.ForeignKeyField);
                            Util.TrySetListValue(ddlCurFields, rel.KeyField);
                            cbUpdate.Checked = rel.SynUpdate;
                            cbDel.Checked = rel.SynDelete;
                            cbAdd.Checked = rel.SynAdd;
                            cbRequired.Checked = rel.Required;
                            // FillRelatedFields unchecks cbProtect and removes
                            // Session["LockCond"], so the protect state is restored only after
                            // that call; otherwise the relation's protect condition would be lost.
                            cbProtect.Checked = rel.ProtectCondition != null;
                            Session["LockCond"] = rel.ProtectCondition;
                            sub.Show();
                        }
                        else throw new Exception("操作失败：该关系已不存在！");
                    }
                    else throw new Exception("操作失败：该关系已不存在！");
                    break;
                case "Del":
                    if (t.Relations != null)
                    {
                        // Removes every relation with this ID and saves; an ID that is no longer
                        // present leaves the list unchanged and raises no error.
                        t.Relations.RemoveAll(delegate(Relation r) { return r.ID == arg; });
                        Templets.Update(t);
                    }
                    break;
                case "Sync":
                    if (t.Relations != null)
                    {
                        int i = t.Relations.FindIndex(delegate(Relation r) { return r.ID == arg; });
                        if (i > -1)
                        {
                            Relation rel = t.Relations[i];
                            string log;
                            // Synchronises data between the templet and the related child templet
                            // using the relation's own delete and add flags; the result text is
                            // returned through log.
                            Data.SyncData(t, rel, rel.SynDelete, rel.SynAdd, out log);
                            // A database message about truncated string or binary data is replaced
                            // with a hint that the child key field must be at least as long as the
                            // actual values of the parent key field.
                            if (log.Contains("将截断字符串或二进制数据"))
                                log = "操作失败：请检查该子模板关联字段长度，应不低于主模板关联字段实际长度。";

                            // The log is run through ReplaceLineChars("") before being placed
                            // inside the quoted argument of ShowMsgPop, since the text ends up in
                            // a JavaScript string literal.
                            ScriptManager.RegisterStartupScript(this.relation, this.GetType(), "syncPrompt", "ShowMsgPop(\"" + log.ReplaceLineChars("") + "\");", true);
                        }
                        else throw new Exception("操作失败：该关系已不存在！");
                    }
                    else throw new Exception("操作失败：该关系已不存在！");
                    break;
                case "RelSort":
                    if (t.Relations != null)
                    {
                        // Wrapping the list in commas lets each ID be found as ",ID," so one ID
                        // cannot match inside a longer one. Example: for arg "a,b" the string
                        // becomes ",a,b," and relation b is found at 2, after a at 0.
                        arg = "," + arg + ",";
                        // The comparer returns -1 when r1 appears earlier in the posted list and 1
                        // otherwise; a relation whose ID is missing from the list gets IndexOf -1
                        // and therefore sorts ahead of the listed ones.
                        t.Relations.Sort(delegate(Relation r1, Relation r2) { return arg.IndexOf("," + r1.ID + ",") < arg.IndexOf("," + r2.ID + ",") ? -1 : 1; });
                        Templets.Update(t);
                    }
                    break;
                case "UqSort":
                    // Same ordering scheme as RelSort, applied to the union queries of the view
                    // settings.
                    if (t.ViewSetting.UnionQueries != null)
                    {
                        arg = "," + arg + ",";
                        t.ViewSetting.UnionQueries.Sort(delegate(UnionQuery r1, UnionQuery r2) { return arg.IndexOf("," + r1.ID + ",") < arg.IndexOf("," + r2.ID + ",") ? -1 : 1; });
                        Templets.Update(t);
                    }
                    break;
                default:
                    break;
            }

            BindRelationsAndUnions(t);
        }
        /// <summary>
        /// Fills the foreign-key field list for the child templet selected in ddlChildren. Only
        /// fields accepted by Fields.MayasForeignKey are kept; when none remain, the field
        /// selectors are hidden and a message explains that the templet cannot be a child. It is
        /// also called directly from the Show branch of RelationOpera with a null event argument.
        /// </summary>
        protected void FillRelatedFields(object sender, EventArgs e)
        {
            string tid = ddlChildren.SelectedValue;
            // int.Parse throws if no child templet is selected and the value is empty.
            int tableId = int.Parse(tid);
            List<Field> fs = Fields.getFields(tableId, false, false);
            fs.RemoveAll(delegate(Field f)
            {
                return !Fields.MayasForeignKey(f);
            });
            bool visible = fs.Count > 0;
            if (visible)
            {
                ddlSubFields.DataSource = fs;
                ddlSubFields.DataTextField = "Name";
                ddlSubFields.DataValueField = "FieldName";
                ddlSubFields.DataBind();
                // Limits the drop-down to 150 wide so long field names do not stretch the dialog.
                Util.LimitDdlWidth(ddlSubFields, 150);
            }
            else
                unionMsg.InnerText = "该模板没有可用于关联的字段（要求：必填字段、长度不超过255、不使用编辑器），无法作为子模板。";
            union.Visible = visible;
            unionMsg.Visible = !visible;
            // A protect condition belongs to one child templet, so changing the child clears both
            // the checkbox and the stored condition.
            cbProtect.Checked = false;
            Session.Remove("LockCond");
        }
        #endregion

        #region 界面
        /// <summary>
        /// Selects the item with the given value, treating null as the empty string. When no item
        /// has that value, a "-未设置-" item with an empty value is inserted at the top and selected
        /// instead.
        /// </summary>
        private void setSelectedItem(DropDownList ddl, string value)
        {
            if (value == null)
                value = "";
            ListItem li = ddl.Items.FindByValue(value);
            if (li != null)
            {
                ddl.SelectedIndex = ddl.Items.IndexOf(li);
            }
            else
            {
                li = new ListItem("-未设置-", "");
                ddl.Items.Insert(0, li);
                ddl.SelectedValue = "";
            }
        }
        #endregion

        #region 页面动作

        /// <summary>
        /// Saves the settings dialog for the templet in curTempletId. Validation errors throw
        /// before anything is stored; the data move between directories runs before
        /// Templets.Update, and the optimise plan is queued only when a change that affects the
        /// listing's ordering or storage was made.
        /// </summary>
        protected void saveAttributes(object sender, EventArgs e)
        {
            int tid = System.Convert.ToInt32(this.curTempletId.Value);
            Templet t = Templets.getTempletById(tid);
            // -1 means no default directory; it stays -1 unless rbDir is checked, in which case
            // the id comes from the dirid attribute of aDefaultDir.
            int newUDir = -1;
            int oldUDir = t.DefaultDir;
            if (rbDir.Checked)
                newUDir = int.Parse(aDefaultDir.Attributes["dirid"]);
            // A workflow that does not have the Readonly data operation forbids data operations
            // outside the flow, so the default directory cannot be changed for such a templet.
            if (newUDir != oldUDir && t.WorkFlow != null && t.WorkFlow.DataOpera != DataOpera.Readonly) throw new Exception("不允许流程外操作数据，因此不能修改默认保存目录！");
            t.DefaultDir = newUDir;

            SortSetting ss = t.ViewSetting.DefaultSort;
            string sortExp = ddlSort.SelectedValue;
            // al is true when the default directory is switched between none and some, the sort
            // expression changes, or the first identification field changes. Example: moving from
            // directory 5 to directory 8 leaves both sides of the first test true, so that test
            // alone does not set al.
            bool al = ((t.DefaultDir != -1) != (oldUDir != -1)) ||
                sortExp != ss.SortExpression ||
                t.FirstIdenField != fieldList_m.SelectedValue;
            // These three names are values of SortAccording and are parsed directly; any other
            // non-empty value is treated as a field name, and an empty selection throws.
            if (sortExp == "LastModified" || sortExp == "MainIdentification" || sortExp == "SecLevel")
            {
                ss.According = (SortAccording)System.Enum.Parse(typeof(SortAccording), sortExp);
                ss.SortExpression = sortExp;
            }
            else if (sortExp != "")
            {
                ss.According = SortAccording.Field;
                ss.SortExpression = sortExp;
            }
            else
                throw new Exception("无效的默认排序设置！");

            ss.SortDirection = (ddlfx.SelectedValue == "ASC" ? System.Web.UI.WebControls.SortDirection.Ascending : System.Web.UI.WebControls.SortDirection.Descending);
            // The sort setting is assigned back so the change is kept whether DefaultSort returns
            // a copy or the stored object.
            t.ViewSetting.DefaultSort = ss;
            t.ViewSetting.DefaultView = (DataViews)System.Enum.Parse(typeof(DataViews), ddlViews.SelectedValue);
            // An empty mobile view selection clears the mobile default view instead of parsing an
            // empty enum name.
            if (string.IsNullOrEmpty(mViews.SelectedValue))
                t.ViewSetting.MobileDefView = null;
            else t.ViewSetting.MobileDefView = (DataViews)System.Enum.Parse(typeof(DataViews), mViews.SelectedValue);
            // A default filter is stored only when the templet has at least one filter.
            t.ViewSetting.DefaultFilter = (t.Filters != null && t.Filters.Count > 0) ? ddlFilter.SelectedValue : null;
            t.FirstIdenField = fieldList_m.SelectedValue;

            // The e-shop options are read only when the feature is enabled site-wide; enabling it
            // for the templet requires a non-empty price field.
            if (Sys.EnableEShop)
            {
                t.EShop = cbEShop.Checked;
                if (t.EShop)
                {
                    t.PriceField = ddlPrice.SelectedValue;
                    if (string.IsNullOrEmpty(t.PriceField))
                        throw new Exception("没有有效的价格字段，无法启用电子商务功能！");
                }
            }

            t.SecOptions.DisRead = cbDisRead.Checked;
            t.SecOptions.DisEdit = cbDisEdit.Checked;
            t.SecOptions.DisDel = cbDisDel.Checked;
            t.SecOptions.DisAdd = cbDisAdd.Checked;
            t.SecOptions.DisExport = cbDisExport.Checked;
            t.SecOptions.DisPrint = cbDisPrint.Checked;

            if (cbRange.Checked)
            {
                // The range condition is built in another dialog and left in
                // Session["TempFilter"]; it is accepted only if it exists and its TempletID
                // matches this templet, which also catches a session that expired or was left from
                // another templet.
                Filter f = Session["TempFilter"] as Filter;
                if (f == null || f.TempletID.ToString() != curTempletId.Value)
                    throw new Exception("未设置条件，或操作超时，请重新设置！");
                else t.SecOptions.Condition = f;
            }
            else
                t.SecOptions.Condition = null;

            // The exception roles are rebuilt from scratch so roles unchecked in the dialog are
            // removed.
            t.SecOptions.ExceptiveRoles = new StringCollection();
            foreach (ListItem li in cblRoles.Items)
                if (li.Selected)
                    t.SecOptions.ExceptiveRoles.Add(li.Value);

            t.ViewSetting.ThumbSetting.ThumbFieldName = ddlThumb.SelectedValue;
            StringCollection sc = new StringCollection();
            // When cblViews is hidden, an empty collection is stored, which clears any hover views
            // saved earlier.
            if (cblViews.Visible)
            {
                foreach (ListItem li in cblViews.Items)
                    if (li.Selected)
                        sc.Add(li.Value);
            }
            t.ViewSetting.ThumbSetting.HoverShowing = sc;

            StringCollection uks = new StringCollection();
            foreach (ListItem li in uKeys.Items)
                if (li.Selected)
                    uks.Add(li.Value);
            // The combined unique key is either unused or has between two and six fields. Example:
            // selecting one field or seven fields throws, selecting none clears the setting.
            if (uks.Count > 0 && (uks.Count < 2 || uks.Count > 6))
                throw new Exception("组合唯一字段，至少要选择两个，且不超过六个！");
            t.UnionKeys = uks;

            if (cbValidator.Checked)
            {
                // The validation condition is prepared in another dialog and read from
                // Session["Validator"].
                Filter f = Session["Validator"] as Filter;
                if (f == null)
                    throw new Exception("请设置数据有效性验证条件！");
                t.Validator = f;
            }
            else t.Validator = null;
            t.ValidatorMsg = tbErr.Text.Trim();

            // A new CommentSetting is built each time, so only the three values set here are kept.
            CommentSetting cs = new CommentSetting();
            cs.Enabled = cbComment.Checked;
            cs.AllowSelfAdmin = cbAdminBySelf.Checked;
            cs.AllowAuthorAdmin = cbAdminOwn.Checked;

            t.CommentSetting = cs;

            try
            {
                // Data is moved only when the default directory is switched on or off: from a
                // directory to none moves it to -1, from none to a directory moves it there. A
                // change between two directories moves nothing here.
                if (oldUDir >= 0 && t.DefaultDir < 0)
                    Data.MoveToDir(t.ID, -1);
                else if ((oldUDir < 0 && t.DefaultDir >= 0))
                    Data.MoveToDir(t.ID, t.DefaultDir);
            }
            catch
            {
                // On failure the templet is evicted from the cache before rethrowing;
                // Templets.Update is never reached, so the changes made to t above are not saved.
                Templets.RemoveFromCache(tid);
                throw;
            }
            Templets.Update(t);
            if (al)
                DbHelper.AddOptimizePlan();
            Users.OperaLog("修改《" + t.Name + "》的设置");
            attr.Hide();
        }
        /// <summary>
        /// Deletes the records of the current templet and reports the count; the templet list is
        /// refreshed only when at least one record was removed.
        /// </summary>
        protected void ClearAll(object sender, EventArgs e)
        {
            int c = Data.ClearObjItem(int.Parse(curTempletId.Value));
            dm.Hide();
            if (c > 0)
                dm.RegisterScript("refreshTemplets();ShowMsgPop('操作已成功完成，删除了" + c + "条记录。');");
            else
                dm.RegisterScript("ShowMsgPop('操作已完成，未删除任何记录。');");
        }
        protected void ShowData(object sender, EventArgs e)
        {
            // Opens the data view for the current templet.
            Response.Redirect("view.aspx?tid=" + curTempletId.Value);
        }

        #endregion

        #region 快速筛选

        /// <summary>
        /// Opens the quick-filter dialog for the current templet. The id is copied into
        /// curFilterTid so that later postbacks from the dialog (doFilter, btnExec_Click, SaveSc)
        /// build their filter against this templet.
        /// </summary>
        protected void ShowFastFilter(object sender, EventArgs e)
        {
            curFilterTid.Value = curTempletId.Value;
            Templet t = Templets.getTempletById(int.Parse(curFilterTid.Value));

            // The filter rows are rebuilt each time the dialog is opened.
            BuildFilterUI(t);

            ff.Title = t.Name + " > 筛选";
            ff.Show();
        }
        /// <summary>
        /// Builds one li per filterable field inside ulFilter, in groups: list fields ordered by
        /// DataType, date-time ranges, decimal ranges, yes/no choices, text-searchable fields, and
        /// last a fixed update-time row. Each li starts with a CheckBox whose ID is "cb_" plus the
        /// field ID, followed by inputs whose IDs carry the same field ID; getFilterCondition
        /// depends on this layout to read the values back, and BuildFilter depends on the
        /// update-time row staying last.
        /// </summary>
        private void BuildFilterUI(Templet t)
        {
            ulFilter.Controls.Clear();
            List<Field> fs = Fields.getFields(t.ID, true, true);

            HtmlGenericControl li;
            CheckBox cb;
            TextBox tb;
            DropDownList ddl;
            // count is the number of rows added so far; it is used below to drop editor text and
            // attribute fields once the dialog already has eleven rows.
            int count = 0;

            // The li, cb, tb and ddl variables are shared by the anonymous delegates, each of
            // which replaces them with new controls for its row.
            List<Field> fb = fs.FindAll(delegate(Field f)//第一批字段
                {
                    DataType dt = Fields.getDataType(f);
                    return dt == DataType.SingleList || dt == DataType.MultipleList;
                });
            fb.Sort(delegate(Field x, Field y)
                {
                    return x.DataType.CompareTo(y.DataType);
                });
            fb.ForEach(delegate(Field f)
                {
                    li = new HtmlGenericControl("li");

                    cb = new CheckBox();
                    cb.ID = "cb_" + f.ID;
                    cb.Text = f.Name.TrimStr(20) + "：";
                    li.Controls.Add(cb);

                    ddl = new DropDownList();
                    ddl.ID = "ddl_" + f.ID;
                    // Options come from the field returned by Fields.getRealField, so the
                    // drop-down lists the values of that field.
                    ui.InitDdlViaOptions(ddl, Fields.getRealField(f).Options, null, true);
                    li.Controls.Add(ddl);

                    ulFilter.Controls.Add(li);
                    count++;
                });
            fs.ForEach(delegate(Field f)//第二批字段
                {
                    DataType dt = Fields.getDataType(f);
                    if (dt == DataType.DateTime)
                    {
                        li = new HtmlGenericControl("li");

                        cb = new CheckBox();
                        cb.ID = "cb_" + f.ID;
                        cb.Text = f.Name.TrimStr(20) + "：";
                        li.Controls.Add(cb);

                        tb = new TextBox();
                        tb.ID = "tb1_" + f.ID;
                        // Date-time rows get two text boxes named tb1_ and tb2_ for the start and
                        // end of the range.
                        tb.Attributes["style"] = "width:140px";
                        li.Controls.Add(tb);

                        Label lb = new Label();
                        lb.Text = "至";
                        li.Controls.Add(lb);

                        tb = new TextBox();
                        tb.ID = "tb2_" + f.ID;
                        tb.Attributes["style"] = "width:140px";
                        li.Controls.Add(tb);

                        ulFilter.Controls.Add(li);
                        count++;
                    }
                });
            fs.ForEach(delegate(Field f)
                {
                    // Decimal rows are chosen by database type rather than by DataType, and also
                    // use a tb1_/tb2_ pair for the range.
                    if (Fields.getDbtype(f) == DbType.Decimal)
                    {
                        li = new HtmlGenericControl("li");

                        cb = new CheckBox();
                        cb.ID = "cb_" + f.ID;
                        cb.Text = f.Name.TrimStr(20) + "：";
                        li.Controls.Add(cb);

                        tb = new TextBox();
                        tb.ID = "tb1_" + f.ID;
                        tb.Attributes["style"] = "width:60px;margin-right:6px";
                        li.Controls.Add(tb);

                        Label lb = new Label();
                        lb.Text = "至";
                        li.Controls.Add(lb);

                        tb = new TextBox();
                        tb.ID = "tb2_" + f.ID; tb.Attributes["style"] = "width:60px;margin-left:6px";
                        li.Controls.Add(tb);

                        ulFilter.Controls.Add(li);
                        count++;
                    }
                });
            fs.ForEach(delegate(Field f)
                {
                    DataType dt = Fields.getDataType(f);
                    if (dt == DataType.YesNo)
                    {
                        li = new HtmlGenericControl("li");

                        cb = new CheckBox();
                        cb.ID = "cb_" + f.ID;
                        cb.Text = f.Name.TrimStr(20) + "：";
                        li.Controls.Add(cb);

                        RadioButtonList rbl = new RadioButtonList();
                        rbl.ID = "rbl_" + f.ID;

                        // "True" is selected by default, so the radio list always has a value that
                        // bool.Parse in getFilterCondition can read.
                        ListItem lItem = new ListItem("真", "True");
                        lItem.Selected = true;
                        rbl.Items.Add(lItem);
                        rbl.Items.Add(new ListItem("假", "False"));
                        rbl.RepeatDirection = RepeatDirection.Horizontal;
                        li.Controls.Add(rbl);

                        ulFilter.Controls.Add(li);
                        count++;
                    }
                });

            //附加可搜索字段
            fb = fs.FindAll(IsTextSearchField);
            // Plain text fields come first, with non-editor text ahead of editor text (false sorts
            // before true); the remaining searchable fields follow.
            fb.Sort(delegate(Field x, Field y)
            {
                if (x.DataType == DataType.Text)
                {
                    if (y.DataType != DataType.Text)
                        return -1;
                    else
                        return x.EnEditor.CompareTo(y.EnEditor);
                }
                else if (y.DataType == DataType.Query) return 1;
                else if (y.DataType == DataType.Text) return 1;
                else return 0;
            });
            foreach (Field f in fb)
            {
                // Once eleven rows exist, text fields that use an editor and attribute fields are
                // left out of the dialog.
                if (count >= 11 && ((f.DataType == DataType.Text && f.EnEditor) || f.DataType == DataType.Attribute))
                    continue;

                li = new HtmlGenericControl("li");

                cb = new CheckBox();
                cb.ID = "cb_" + f.ID;
                cb.Text = f.Name.TrimStr(20) + "：";
                li.Controls.Add(cb);

                tb = new TextBox();
                tb.ID = "tb_" + f.ID;
                li.Controls.Add(tb);

                ulFilter.Controls.Add(li);
                if (f.DataType == DataType.SpecialText)
                    ui.SetAutoCompleteNames(tb, (SpecialTexts)f.Argument, f.ID);
                // If no autocomplete field id was set above, it is set to "templetId|fieldId".
                // Example: field 12 of templet 3 gets "3|12".
                if (string.IsNullOrEmpty(tb.Attributes["acfid"]))
                    tb.Attributes["acfid"] = f.TempletId.ToString() + "|" + f.ID.ToString();
                count++;
            }

            //更新时间的输入控件
            string m = "m";
            li = new HtmlGenericControl("li");

            cb = new CheckBox();
            cb.ID = "cb_" + m;
            cb.Text = "更新时间：";
            li.Controls.Add(cb);
            ddl = new DropDownList();
            ddl.ID = "ddl3_" + m;
            // The date part is fixed to Current with one disabled option, so only the number and
            // the date section can be chosen.
            ddl.Items.Add(new ListItem(Data.getDatePartText(DatePart.Current, DateSection.Day), DatePart.Current.ToString()));
            ddl.SelectedIndex = 0;
            ddl.Enabled = false;
            li.Controls.Add(ddl);
            tb = new TextBox();
            tb.ID = "tb3_" + m;
            tb.Text = "1";
            // The count accepts up to three digits and defaults to 1; a value below 1 is rejected
            // when the filter is built.
            tb.MaxLength = 3;
            tb.Attributes["style"] = "width:24px;margin-left:2px;margin-right:2px";
            tb.Attributes["enchars"] = "numeric()";
            li.Controls.Add(tb);
            ddl = new DropDownList();
            ui.GenerateDateSectionList(ddl);
            ddl.ID = "ddl4_" + m;
            li.Controls.Add(ddl);

            ulFilter.Controls.Add(li);
        }
        /// <summary>
        /// Runs a filter on a single row, the one holding the clicked LinkButton. The button's
        /// parent is walked up at most twice to reach the li; the resulting filter has one
        /// condition with CondIndex 1 and no logic operators.
        /// </summary>
        protected void btnExec_Click(object sender, EventArgs e)
        {
            Control li = ((LinkButton)sender).Parent;
            if (((HtmlGenericControl)li).TagName.ToLower() != "li")
                li = li.Parent;
            if (((HtmlGenericControl)li).TagName.ToLower() != "li")
                li = li.Parent;
            Filter filter = new Filter();
            filter.TempletID = int.Parse(curFilterTid.Value);
            // The update-time row is recognised by its checkbox ID cb_m and builds a LastModified
            // condition with CondOperator.介于 from the date span; every other row goes through
            // getFilterCondition.
            if (li.Controls[0].ID == "cb_m")
            {
                TextBox tb = (TextBox)li.FindControl("tb3_m");
                DropDownList ddl2 = (DropDownList)li.FindControl("ddl4_m");
                DateSpan ds = new DateSpan();
                ds.DatePart = DatePart.Current;
                ds.DateSection = (DateSection)System.Enum.Parse(typeof(DateSection), ddl2.SelectedValue);
                ds.SectionNum = int.Parse(tb.Text.Trim());
                // A span count below 1, such as 0, is rejected; int.Parse throws for non-numeric
                // input before this check.
                if (ds.SectionNum < 1) throw new Exception("“更新时间”条件设置不合逻辑！");

                FilterCondition filterC = new FilterCondition();
                filterC.FieldName = BaseAttribute.LastModified.ToString();
                filterC.DataType = DataType.DateTime;
                filterC.Operator = CondOperator.介于;
                filterC.Value1 = ds.ToJson();
                filterC.CondIndex = 1;
                filter.Filters.Add(filterC);
            }
            else
            {
                FilterCondition filterC = getFilterCondition(li);
                filterC.CondIndex = 1;
                filter.Filters.Add(filterC);
            }

            ExecFilter(filter);
        }
        #endregion

        #region 捷径控制

        /// <summary>
        /// Handles shortcut operations posted as "Operation_value". The split uses '_', so a value
        /// containing an underscore gives more than two parts and is rejected. Example:
        /// "SaveSc_my_query" splits into three parts and throws.
        /// </summary>
        protected void ExeOpera(object sender, EventArgs e)
        {
            string operaParam = Request.Form[postEventArgumentID];
            string[] operaArray = operaParam.Split('_');
            if (operaArray.Length != 2) throw new Exception("参数错误！");
            string opera = operaArray[0];
            string value = operaArray[1];

            switch (opera)
            {
                case "ListPower":
                    int tid;
                    if (!int.TryParse(value, out tid))
                        throw new Exception("参数错误！");
                    ListPower(tid);
                    break;
                case "SaveSc"://保存捷径
                    Filter filter = BuildFilter();
                    string cutName = value;
                    // Comment markers and '<' are turned into blanks; a name that ends up empty is
                    // rejected.
                    cutName = Util.SpecificCharsProcess(cutName, Util.SpecificChars.Comment | Util.SpecificChars.LT, Util.SpecificCharsProcessMode.ToBlank);
                    if (string.IsNullOrEmpty(cutName))
                        throw new Exception("请输入有效的捷径名称！");
                    filter.Name = cutName;
                    // The shortcut stores the same filter with the templet's default sort.
                    getData_setting gs = new getData_setting(GettingDataWay.Filter, filter);
                    gs.SortSetting = Templets.getDefaultSort(filter.TempletID);
                    gs.Description = "《" + Templets.getAttribute(filter.TempletID, "Name") + "》- " + cutName;

                    try
                    {
                        // The query is run once only to check that the filter is valid; its result
                        // is discarded, and any error is rethrown with a prefix saying the filter
                        // conditions are wrong.
                        Data.GetObjIndexes(gs, false, false);
                    }
                    catch (Exception ex)
                    {
                        throw new Exception("筛选条件设置错误：" + ex.Message);
                    }

                    Shortcut sc = new Shortcut(cutName, gs);
                    ui.AddShortcut(sc);
                    break;
            }
        }
        #endregion

        #region 筛选
        /// <summary>
        /// Builds the filter from all checked rows and runs it.
        /// </summary>
        protected void doFilter(object sender, EventArgs e)
        {
            Filter filter = BuildFilter();
            ExecFilter(filter);
        }

        /// <summary>
        /// Turns every checked row of ulFilter into a condition, numbering them from 1 in row
        /// order, then adds the update-time row if checked. All conditions are joined with And.
        /// </summary>
        private Filter BuildFilter()
        {
            Filter filter = new Filter();
            filter.TempletID = int.Parse(curFilterTid.Value);
            byte condIndex = 1;

            // The loop stops before the last control because the last li is always the update-time
            // row, handled separately below.
            for (int i = 0; i < ulFilter.Controls.Count - 1; i++)
            {
                Control li = ulFilter.Controls[i];
                // Only li elements whose first child is a checked CheckBox are used; unchecked
                // rows add nothing.
                if (li is HtmlGenericControl && li.Controls[0] is CheckBox && ((CheckBox)li.Controls[0]).Checked)
                {
                    FilterCondition filterC = getFilterCondition(li);
                    filterC.CondIndex = condIndex;
                    filter.Filters.Add(filterC);
                    condIndex++;
                }
            }
            //最后修改时间
            HtmlGenericControl li2 = (HtmlGenericControl)ulFilter.Controls[ulFilter.Controls.Count - 1];
            CheckBox cb2 = (CheckBox)li2.Controls[0];
            if (cb2.Checked)
            {
                TextBox tb2 = (TextBox)li2.FindControl("tb3_m");
                DropDownList ddl3 = (DropDownList)li2.FindControl("ddl4_m");
                DateSpan ds = new DateSpan();
                ds.DatePart = DatePart.Current;
                ds.DateSection = (DateSection)System.Enum.Parse(typeof(DateSection), ddl3.SelectedValue);
                ds.SectionNum = int.Parse(tb2.Text.Trim());

                if (ds.SectionNum < 1) throw new Exception("“更新时间”条件设置不合逻辑！");

                FilterCondition filterC = new FilterCondition();
                filterC.FieldName = BaseAttribute.LastModified.ToString();
                filterC.DataType = DataType.DateTime;
                filterC.Operator = CondOperator.介于;
                filterC.Value1 = ds.ToJson();
                filterC.CondIndex = condIndex;
                filter.Filters.Add(filterC);
                condIndex++;
            }
            // condIndex ends one above the number of conditions, so this adds one And fewer than
            // there are conditions. Example: three conditions leave condIndex at 4, giving two
            // Ands; with none checked, condIndex is 1 and nothing is added.
            for (byte j = 0; j < condIndex - 2; j++)
                filter.LogicOperators.Add(LogicOperator.And);

            return filter;
        }
        /// <summary>
        /// Runs the filter with the templet's default sort. With no matches it shows a message and
        /// stays on the page; otherwise it caches the result indexes and opens the view page for
        /// the templet.
        /// </summary>
        private void ExecFilter(Filter filter)
        {
            getData_setting gs = new getData_setting(GettingDataWay.Filter, filter);
            gs.SortSetting = Templets.getDefaultSort(filter.TempletID);
            Templet curTemplet = Templets.getTempletById(filter.TempletID);
            gs.Description = "《" + curTemplet.Name + "》- " + "筛选结果";
            List<ObjIndex> ios;

            try
            {
                // Errors from the query are rethrown with a prefix so the user sees the message as
                // a problem with the filter conditions.
                ios = Data.GetObjIndexes(gs, false, false);
            }
            catch (Exception ex)
            {
                throw new Exception("筛选条件设置错误：" + ex.Message);
            }

            if (ios.Count == 0)
            {
                ToShowMsg("没有匹配的结果！", PromptType.Info);
                return;
            }

            Data.CacheObjIndexes(ios, gs);
            ui.ToViewPage(curTemplet);
        }
        /// <summary>
        /// Reads one filter row back into a condition. The field ID is taken from the first
        /// control's ID after the three-character "cb_" prefix (for example "cb_42" gives 42), and
        /// the inputs are looked up by the same ID with the prefixes used by BuildFilterUI.
        /// </summary>
        private FilterCondition getFilterCondition(Control li)
        {
            int id = int.Parse(li.Controls[0].ID.Substring(3));
            Field f = Fields.getFieldById(id);
            FilterCondition filterC = new FilterCondition();
            filterC.FieldName = f.FieldName;
            filterC.DataType = Fields.getDataType(f);

            // The branch is chosen first by database type, then for the remaining types by
            // DataType.
            switch (Fields.getDbtype(f))
            {
                case DbType.DateTime:
                    // Date-like types read the raw text of the tb1_ and tb2_ boxes as the range,
                    // without parsing them.
                    if (Util.Is<DateTimeType>(Fields.getDateTimeType(f), DateTimeType.Date, DateTimeType.MD, DateTimeType.Date, DateTimeType.MDAndHMS))
                    {
                        TextBox tb11 = (TextBox)li.FindControl("tb1_" + id);
                        TextBox tb22 = (TextBox)li.FindControl("tb2_" + id);
                        filterC.Operator = CondOperator.介于;
                        filterC.Value1 = tb11.Text.Trim();
                        filterC.Value2 = tb22.Text.Trim();
                    }
                    else
                    {
                        filterC.Operator = CondOperator.介于;
                        RadioButton rb1 = (RadioButton)li.FindControl("rb1_" + id);
                        RadioButton rb2 = (RadioButton)li.FindControl("rb2_" + id);
                        if (rb1.Checked)
                        {
                            TextBox tb1 = (TextBox)li.FindControl("tb1_" + id);
                            TextBox tb2 = (TextBox)li.FindControl("tb2_" + id);
                            string v1 = tb1.Text.Trim();
                            string v2 = tb2.Text.Trim();
                            // Both boxes empty is stored as an equality test on an empty value;
                            // otherwise each non-empty bound must parse as a date-time, and an
                            // empty bound is left unset.
                            if (v1 == "" && v2 == "")
                            { filterC.Value1 = ""; filterC.Operator = CondOperator.等于; }
                            else
                            {
                                DateTime dt;
                                if (v1 != "")
                                    if (DateTime.TryParse(v1, out dt))
                                        filterC.Value1 = v1;
                                    else
                                        throw new Exception("字段“" + f.Name + "”中条件设置有误：输入的起始时间不是有效的日期时间值！");
                                if (v2 != "")
                                    if (DateTime.TryParse(v2, out dt))
                                        filterC.Value2 = v2;
                                    else
                                        throw new Exception("字段“" + f.Name + "”中条件设置有误：输入的截止时间不是有效的日期时间值！");
                            }
                        }
                        else if (rb2.Checked)
                        {
                            DropDownList ddl1 = (DropDownList)li.FindControl("ddl1_" + id);
                            DropDownList ddl2 = (DropDownList)li.FindControl("ddl2_" + id);
                            // A relative period is stored as a DateSpan serialised to JSON in
                            // Value1.
                            filterC.Value1 = (new DateSpan { DatePart = (DatePart)System.Enum.Parse(typeof(DatePart), ddl1.SelectedValue), DateSection = (DateSection)System.Enum.Parse(typeof(DateSection), ddl2.SelectedValue) }).ToJson();
                        }
                        else
                        {
                            DropDownList ddl1 = (DropDownList)li.FindControl("ddl3_" + id);
                            DropDownList ddl2 = (DropDownList)li.FindControl("ddl4_" + id);
                            TextBox tb = (TextBox)li.FindControl("tb3_" + id);
                            DateSpan ds = new DateSpan();
                            ds.DatePart = (DatePart)System.Enum.Parse(typeof(DatePart), ddl1.SelectedValue);
                            ds.DateSection = (DateSection)System.Enum.Parse(typeof(DateSection), ddl2.SelectedValue);
                            ds.SectionNum = int.Parse(tb.Text.Trim());
                            // A count below 1 is rejected, as for the update-time row.
                            if (ds.SectionNum < 1) throw new Exception("字段“" + f.Name + "”条件设置不合逻辑！");
                            filterC.Value1 = ds.ToJson();
                        }
                    }
                    break;
                case DbType.Decimal:
                    {
                        TextBox tb1 = (TextBox)li.FindControl("tb1_" + id);
                        TextBox tb2 = (TextBox)li.FindControl("tb2_" + id);
                        filterC.Value1 = tb1.Text.Trim();
                        filterC.Value2 = tb2.Text.Trim();
                        // Both bounds empty becomes CondOperator.等于 with empty values; any
                        // non-empty bound gives CondOperator.介于, where the other bound may still
                        // be empty.
                        if (filterC.Value1 == "" && filterC.Value2 == "")
                            filterC.Operator = CondOperator.等于;
                        else
                            filterC.Operator = CondOperator.介于;
                    }
                    break;
                case DbType.Boolean:
                    filterC.Operator = CondOperator.等于;
                    RadioButtonList rbl = (RadioButtonList)li.FindControl("rbl_" + id);
                    // The radio list always has a selection because "True" is preselected when the
                    // row is built.
                    filterC.BoolValue = bool.Parse(rbl.SelectedValue);
                    break;
                default:
                    switch (Fields.getDataType(f))
                    {
                        case DataType.SingleList:
                            filterC.Operator = CondOperator.等于;
                            DropDownList ddl = (DropDownList)li.FindControl("ddl_" + id);
                            filterC.Value1 = ddl.SelectedValue;
                            break;
                        case DataType.MultipleList:
                            ddl = (DropDownList)li.FindControl("ddl_" + id);
                            filterC.Value1 = ddl.SelectedValue;
                            if (string.IsNullOrEmpty(filterC.Value1))
                                filterC.Operator = CondOperator.等于;
                            else
                                filterC.Operator = CondOperator.等于;
                            break;
                        case DataType.Text:
                        case DataType.Attribute:
                        case DataType.Query:
                        case DataType.SpecialText:
                        case DataType.AutoNumber:
                            TextBox tb = (TextBox)li.FindControl("tb_" + id);
                            filterC.Value1 = tb.Text.Trim();
                            // Query fields require a keyword; the other text-like types accept an
                            // empty value.
                            if (f.DataType == DataType.Query && filterC.Value1 == "")
                                throw new Exception("字段“" + f.Name + "”中条件设置有误：需要输入关键字！");
                            if (filterC.Value1 == "")
                                filterC.Operator = CondOperator.等于;
                            else
                                filterC.Operator = CondOperator.等于;
                            break;
                        default:
                            // Any other data type cannot be filtered and throws.
                            throw new Exception("不支持筛选的字段类型！");
                    }
                    break;
            }
            return filterC;
        }
        #endregion

        #region 备份
        /// <summary>
        /// In design mode this exports the templet; otherwise it backs up the data.
        /// </summary>
        protected void ExportOrBackupAll(object sender, EventArgs e)
        {
            if (designMode)
                ExportTemplet(sender, e);
            else
                DataBackup(sender, e);
        }
        #endregion
    }
}
