/*
 * Builds and handles the table page's filter and conditional-format panels. BuildFilterUI creates
 * one list item per filterable field. Each item opens with a checkbox whose ID "cb_<field id>" and
 * sibling control IDs carry the field id, which getFilterCondition later parses back to read the
 * entered values. A row's arrow button (btnExec_Click) or the advanced filter button (doFilter
 * through BuildFilter) produces a Filter, and ExecFilter either replaces the shared setting or
 * stacks the filter onto it before reloading through ToPage. FastFilter swaps in preset settings,
 * CanelLastFilter pops the last stacked filter, and ShowCondFmt loads up to five saved conditional
 * formats into the format dialog.
 */
using System;
using System.Collections.Generic;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Data;
using System.Data.SqlClient;
using System.Web;
using System.Web.SessionState;
using System.Runtime.Serialization.Json;

using velleno.Model;
using velleno.Utility;

namespace velleno.web
{
    public partial class table : MyPage, IRequiresSessionState
    {
        /*************** 筛选 ***************/
        #region Filter

        /// <summary>
        /// 通过字段数据类型来构造筛选界面
        /// </summary>
        /// <param name="t">模版</param>
        private void BuildFilterUI(Templet t)
        {
            // Clearing first lets the method rebuild the list on each request without duplicates;
            // dynamically created controls only raise their click events on postback when they are
            // recreated with the same IDs.
            this.ulFilter.Controls.Clear();
            //2009-10-29,暂时不使用富文本和多语言
            List<Field> all = getFields(false);
            // Rich text and multi-language fields get no filter row; every later group draws from
            // this reduced list.
            List<Field> fields = all.FindAll(delegate(Field field) { return field.DataType != DataType.SpecialText && field.DataType != DataType.MultiLanguage; });

            int count = 0;

            // First group: data types from ObjReference through SubObject that have a non-empty
            // Argument, sorted by DisplayIndex so the rows follow the display order.
            List<Field> objFields = fields.FindAll(delegate(Field field) { return (field.DataType >= DataType.ObjReference && field.DataType <= DataType.SubObject && field.Argument != null && field.Argument.Length > 0); });
            objFields.Sort(delegate(Field fx, Field fy) { return fx.DisplayIndex.CompareTo(fy.DisplayIndex); });
            objFields.ForEach(delegate(Field field)
            {
                HtmlGenericControl li = new HtmlGenericControl("li");
                CheckBox cb = new CheckBox();
                // Every row starts with a checkbox "cb_" plus the field id; getFilterCondition
                // strips this three-character prefix to recover the id, so the checkbox must stay
                // the first child of the li.
                cb.ID = "cb_" + field.ID;
                // Util.TrimStr shortens long field names to 20 so the label stays compact.
                cb.Text = Util.TrimStr(field.Name, 20) + "：";
                li.Controls.Add(cb);

                TextBox tb = new TextBox();
                tb.ID = "tb_" + field.ID;

                li.Controls.Add(tb);
                this.ulFilter.Controls.Add(li);

                if (field.DataType == DataType.SpecialText)
                    ui.SetAutoCompleteNames(tb, (SpecialText)field.Argument);

                // acfid carries "templet id|field id" for the client side, and is set only when
                // SetAutoCompleteNames has not already filled it.
                if (String.IsNullOrEmpty(tb.Attributes["acfid"])) tb.Attributes["acfid"] = field.TempletId + "|" + field.ID;

                addExecButton(li, "btn_" + (field.ID));

                // count tallies the rows built so far; the numeric group below uses it as a cap.
                count++;
            });

            // Second group: Text fields with an Argument get a dropdown listing the template's
            // saved filters whose Name equals the field name, with the filter ID as each item's
            // value.
            fields.ForEach(delegate(Field field)
            {
                if (field.DataType >= DataType.Text && field.DataType <= DataType.Text && field.Argument != null && field.Argument.Length > 0)
                {
                    HtmlGenericControl li = new HtmlGenericControl("li");
                    CheckBox cb = new CheckBox();
                    cb.ID = "cb_" + field.ID;
                    cb.Text = Util.TrimStr(field.Name,20);
                    li.Controls.Add(cb);

                    DropDownList ddl = new DropDownList();
                    ddl.ID = "ddl_" + field.ID;

                    if (this.t.Filters != null)
                    {
                        foreach (Filter filter in this.t.Filters)
                        {
                            if (filter.Name == field.Name)
                            {
                                ListItem item = new ListItem(filter.Name, filter.ID.ToString());
                                ddl.Items.Add(item);
                            }
                        }
                    }
                    // The blank first item lets the row be checked with no choice;
                    // getFilterCondition then sends an empty Value1.
                    ddl.Items.Insert(0, "");

                    li.Controls.Add(ddl);
                    this.ulFilter.Controls.Add(li);

                    addExecButton(li, "btn_" + (field.ID));

                    count++;
                }
            });

            // YesNo fields get a radio pair whose values "True"/"False" feed bool.Parse in
            // getFilterCondition; Yes is preselected so a value is selected from the start.
            fields.ForEach(delegate(Field field)
            {
                if (field.DataType == DataType.YesNo)
                {
                    HtmlGenericControl li = new HtmlGenericControl("li");
                    CheckBox cb = new CheckBox();
                    cb.ID = "cb_" + field.ID;
                    cb.Text = Util.TrimStr(field.Name, 20) + "：";
                    li.Controls.Add(cb);

                    RadioButtonList rbl = new RadioButtonList();
                    rbl.ID = "rbl_" + field.ID;
                    li.Controls.Add(rbl);

                    ListItem yes = new ListItem("是", "True");
                    rbl.Items.Add(yes);
                    yes.Selected = true;
                    ListItem no = new ListItem("否", "False");
                    rbl.Items.Add(no);
                    this.ulFilter.Controls.Add(li);

                    addExecButton(li, "btn_" + (field.ID));

                    count++;
                }
            });

            // DateTime and Double fields share this row layout; other types leave this pass at the
            // early return.
            fields.ForEach(delegate(Field field)
            {
                if (field.DataType != DataType.DateTime && field.DataType != DataType.DateTime && field.DataType != DataType.Double)
                    return;

                HtmlGenericControl li = new HtmlGenericControl("li");
                CheckBox cb = new CheckBox();
                cb.ID = "cb_" + field.ID;
                cb.Text = Util.TrimStr(field.Name, 20) + "：";
                li.Controls.Add(cb);

                if (field.DataType == DataType.Double)
                {
                    // Double rows take a lower and an upper bound, each limited to 8 characters
                    // and to numeric input through enChars; either bound may be left blank.
                    TextBox tbStart = new TextBox();
                    tbStart.ID = "tb1_" + field.ID;
                    tbStart.MaxLength = 8;
                    tbStart.Attributes["enChars"] = "numeric()";
                    li.Controls.Add(tbStart);

                    TextBox tbEnd = new TextBox();
                    tbEnd.ID = "tb2_" + field.ID;
                    tbEnd.Attributes["enChars"] = "numeric()";
                    tbEnd.MaxLength = 8;
                    li.Controls.Add(tbEnd);
                    this.ulFilter.Controls.Add(li);
                }
                else
                {
                    // rb1 (the range) and rb2 (a date part with its section) share a group, so
                    // getFilterCondition reads the one chosen; the range is chosen at first.
                    RadioButton rb1 = new RadioButton();
                    rb1.ID = "rb1_" + field.ID;
                    rb1.GroupName = "rb_" + field.ID;
                    rb1.Checked = true;
                    li.Controls.Add(rb1);

                    // The boxes are read-only, so their text comes from the WdatePicker that opens
                    // on click.
                    TextBox tbStart = new TextBox();
                    tbStart.ID = "tb1_" + field.ID;
                    tbStart.ReadOnly = true;
                    tbStart.Attributes["onclick"] = "WdatePicker({_ID:this});";
                    li.Controls.Add(tbStart);

                    TextBox tbEnd = new TextBox();
                    tbEnd.ID = "tb2_" + field.ID;
                    tbEnd.ReadOnly = true;
                    tbEnd.Attributes["onclick"] = "WdatePicker({_ID:this});";
                    li.Controls.Add(tbEnd);
                    this.ulFilter.Controls.Add(li);

                    RadioButton rb2 = new RadioButton();
                    rb2.ID = "rb2_" + field.ID;
                    rb2.GroupName = "rb_" + field.ID;
                    li.Controls.Add(rb2);

                    // Date-part choices with Day preselected; paired with the section list in
                    // ddl2, they form the DateSpan that getFilterCondition builds when rb2 is
                    // chosen.
                    DropDownList ddlValue = new DropDownList();
                    ddlValue.ID = "ddl1_" + field.ID;
                    ddlValue.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Day), DatePart.Day.ToString()));
                    ddlValue.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Hour), DatePart.Hour.ToString()));
                    ddlValue.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Minute), DatePart.Minute.ToString()));
                    ddlValue.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Month), DatePart.Month.ToString()));
                    ddlValue.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Second), DatePart.Second.ToString()));
                    ddlValue.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Year), DatePart.Year.ToString()));

                    ddlValue.Items[0].Selected = true;
                    li.Controls.Add(ddlValue);

                    DropDownList ddlRange = new DropDownList();
                    ui.GenerateDateSectionList(ddlRange);
                    ddlRange.ID = "ddl2_" + field.ID;

                    li.Controls.Add(ddlRange);
                    this.ulFilter.Controls.Add(li);
                }

                addExecButton(li, "btn_" + (field.ID));

                count++;
            });

            // Last per-field group: Numeric or any type from TinyInt through HyperLink, sorted by
            // DisplayIndex.
            fields = fields.FindAll(delegate(Field field) { return field.DataType == DataType.Numeric || (field.DataType >= DataType.TinyInt && field.DataType <= DataType.HyperLink); });
            fields.Sort(delegate(Field fx, Field fy) { return fx.DisplayIndex.CompareTo(fy.DisplayIndex); });
            foreach(Field field in fields)
            {
                // Once 11 rows exist, Numeric fields with EnEditor and TinyInt fields are skipped;
                // other types in this group are still added. Example: with count at 11, a TinyInt
                // field adds no row but a HyperLink field does.
                if (count >= 11
                    && ((field.DataType == DataType.Numeric && field.EnEditor)
                    || field.DataType == DataType.TinyInt))
                    continue;

                HtmlGenericControl li = new HtmlGenericControl("li");
                CheckBox cb = new CheckBox();
                cb.ID = "cb_" + field.ID;
                cb.Text = Util.TrimStr(field.Name, 20) + "：";
                li.Controls.Add(cb);

                TextBox tb = new TextBox();
                tb.ID = "tb_" + field.ID;

                li.Controls.Add(tb);
                this.ulFilter.Controls.Add(li);

                if (field.DataType == DataType.SpecialText)
                    ui.SetAutoCompleteNames(tb, (SpecialText)field.Argument);

                if (String.IsNullOrEmpty(tb.Attributes["acfid"])) tb.Attributes["acfid"] = field.TempletId + "|" + field.ID;

                addExecButton(li, "btn_" + (field.ID));

                count++;
            }

            // Fixed last-modified row keyed "m", added after every field row so it is the final
            // li; BuildFilter depends on that position.
            string field3 = "m";
            HtmlGenericControl liLast = new HtmlGenericControl("li");
            CheckBox cb3 = new CheckBox();
            cb3.ID = "cb_" + field3;
            cb3.Text = "更新时间：";
            liLast.Controls.Add(cb3);

            // Disabled and holding only Day, so the span is counted in days; btnExec_Click and
            // BuildFilter set DatePart.Day to match.
            DropDownList ddl3 = new DropDownList();
            ddl3.ID = "ddl3_" + field3;
            ddl3.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Day), DatePart.Day.ToString()));

            ddl3.SelectedIndex = 0;
            ddl3.Enabled = false;
            liLast.Controls.Add(ddl3);

            // Number of sections, default 1 and at most three digits; the click handlers throw
            // unless it parses as an int of at least 1.
            TextBox tb3 = new TextBox();
            tb3.ID = "tb3_" + field3;
            tb3.Text = "1";
            tb3.MaxLength = 3;
            tb3.Attributes["style"] = "width:24px;margin-right:1px";
            tb3.Attributes["enchars"] = "numeric()";
            liLast.Controls.Add(tb3);

            DropDownList ddl4 = new DropDownList();
            ui.GenerateDateSectionList(ddl4);
            ddl4.ID = "ddl4_" + field3;
            liLast.Controls.Add(ddl4);

            // This button uses the "btn3_" prefix rather than the "btn_<id>" of the field rows.
            addExecButton(liLast, "btn3_" + field3);
            this.ulFilter.Controls.Add(liLast);
        }

        /// <summary>
        /// 添加确定筛选按钮
        /// </summary>
        /// <param name="ctl">往该控件的其次级节点上挂载</param>
        private void addExecButton(Control ctl, string ctlid)
        {
            // The button is wired to btnExec_Click, which finds its row through the button's
            // parent, so ctl should be the li itself or a direct child of it.
            ImageButton btnPlay = new ImageButton();
            btnPlay.ID = ctlid;
            btnPlay.ImageUrl = "images/right.png";
            btnPlay.CssClass = "exec";
            btnPlay.Click += new ImageClickEventHandler(btnExec_Click);
            btnPlay.ToolTip = "按该条件筛选"; 
            ctl.Controls.Add(btnPlay);
        }

        /// <summary>
        /// 添加筛选按钮“开始筛选”的点击事件处理
        /// </summary>
        protected void btnExec_Click(object sender, ImageClickEventArgs e)
        {
            // Steps up one level when the button sits inside a nested control; after this, ctr is
            // the row whose first child is the checkbox.
            Control ctr = ((ImageButton)sender).Parent;
            if (((HtmlGenericControl)ctr).TagName.ToLower() != "li")
            {
                ctr = ctr.Parent;
            }

            Filter filter = new Filter();
            filter.TempletID = t.ID;
            // The last-modified row can't go through getFilterCondition, because "cb_m" carries no
            // numeric field id.
            if (ctr.Controls[0].ID == "cb_m")
            {
                TextBox tb3 = (TextBox)ctr.FindControl("tb3_m");
                DropDownList ddl4 = (DropDownList)ctr.FindControl("ddl4_m");
                DateSpan span = new DateSpan();
                span.DatePart = DatePart.Day;
                // Enum.Parse throws if the selected value is not a DateSection name; int.Parse
                // below throws on non-numeric text.
                span.DateSection = (DateSection)Enum.Parse(typeof(DateSection), ddl4.SelectedValue);
                span.SectionNum = int.Parse(tb3.Text.Trim());
                if (span.SectionNum < 1)
                    throw new Exception("“更新时间”条件设置不合逻辑！");

                FilterCondition filter3 = new FilterCondition();
                filter3.FieldName = BaseAttribute.LastModified.ToString();
                filter3.DataType = DataType.DateTime;
                filter3.Operator = CondOperator.Range;
                // The span (for example Day, 3 sections, and the chosen section) is serialized to
                // JSON into Value1 under the Range operator.
                filter3.Value1 = Util.JsonSerialiaze(span);
                filter3.CondIndex = 1;
                filter.Filters.Add(filter3);
            }
            else
            {
                // A single row's button filters by that row whether or not its checkbox is ticked.
                FilterCondition filterCond = this.getFilterCondition(ctr);
                filterCond.CondIndex = 1;
                filter.Filters.Add(filterCond);
            }

            this.ExecFilter(filter);
        }

        /// <summary>
        /// 高级筛选的“筛选”按钮的点击事件处理
        /// </summary>
        protected void doFilter(object sender, EventArgs e)
        {
            // Unlike the per-row button, this collects every checked row plus the last-modified
            // row into one filter.
            Filter filter = this.BuildFilter();

            this.ExecFilter(filter);
        }

        /// <summary>
        /// 执行筛选
        /// </summary>
        /// <param name="filter">筛选设置</param>
        private void ExecFilter(Filter filter)
        {
            // "All" starts a fresh Filter-based setting over the whole template, dropping earlier
            // filters. Any other choice appends to setting.Filters so the new filter narrows the
            // current result, and sets Fresh with PageIndex 0 to restart from the first page.
            if (this.rblRange.SelectedValue == "All")
            {
                this.setting = new getData_setting(GettingDataWay.Filter, filter);
                this.setting.Description = "《" + t.Name + "》";
                // The suffix is added only when the filter holds conditions; an empty filter keeps
                // the plain template name.
                if (filter.Filters.Count > 0) this.setting.Description += "- 筛选结果";
            }
            else
            {
                if (this.setting.Filters == null) this.setting.Filters = new List<Filter>(1);
                this.setting.Description = "《" + t.Name + "》- 筛选结果";
                this.setting.Filters.Add(filter);
                this.setting.Fresh = true;
                this.setting.PageIndex = 0;
            }

            // Records the hash of the setting now in use under ViewState["reader"].
            this.ViewState["reader"] = this.setting.GetHashCode();
            // Items lasts only for this request, so the footer flag applies only to the reload
            // triggered here.
            this.Items["UpdateFooter"] = true;
            this.ToPage(null, null);

            // Runs after ToPage so the button label reflects the updated filter list; the filter
            // dialog ft is then hidden.
            this.setFilterButton();
            this.ft.Hide();
        }

        /// <summary>
        /// 根据筛选情况调整筛选按钮的文字
        /// </summary>
        private void setFilterButton()
        {
            // The label switches to the cancel text once three or more filters are stacked.
            // Example: two stacked filters still show "筛选".
            if (this.setting.Filters != null && this.setting.Filters.Count >= 3)
                this.btnFilter.Value = "取消筛选";
            else
                this.btnFilter.Value = "筛选";
            this.btnArea.Update();
        }

        /// <summary>
        /// 快速筛选
        /// </summary>
        protected void FastFilter(object sender, EventArgs e)
        {
            // Every branch replaces setting with a new object, so the page size is saved here and
            // restored after the switch.
            int pageSize = this.setting.PageSize;

            string selectedValue = this.ddlFilters.SelectedValue;
            switch (selectedValue)
            {
                // Whole template with the template's default sort.
                case "_All":
                    this.setting = new getData_setting(GettingDataWay.Templet, t.ID);
                    this.setting.SortSetting = t.ViewSetting.DefaultSort;
                    this.setting.Description = "《" + t.Name + "》";
                    break;
                case "_Today":
                    Filter f = new Filter();
                    f.TempletID = t.ID;
                    FilterCondition fc = new FilterCondition();
                    fc.FieldName = BaseAttribute.LastModified.ToString();
                    fc.Operator = CondOperator.小于;
                    // Midnight at the start of today is built from date parts; one second earlier
                    // is the last second of yesterday, which becomes Value1 as a string.
                    DateTime now = DateTime.Now;
                    DateTime today = new DateTime(now.Year, now.Month, now.Day);
                    DateTime yesterday = today.AddSeconds(-1);
                    fc.Value1 = yesterday.ToString();
                    f.Filters.Add(fc);
                    this.setting = new getData_setting(GettingDataWay.Filter, f);
                    this.setting.SortSetting = new SortSetting(SortAccording.LastModified, "LastModified", SortDirection.Descending);
                    this.setting.Description = "今天更新的《" + t.Name + "》";
                    break;
                case "_Last":
                    this.setting = new getData_setting(GettingDataWay.Templet, t.ID);
                    this.setting.SortSetting = new SortSetting(SortAccording.ID, "ID", SortDirection.Descending);
                    this.setting.Description = "最近添加的《" + t.Name + "》";
                    break;
                case "_Selected":
                    // curObjItemId holds comma-separated record ids; empty entries and
                    // non-integers are dropped, so "3,,x,7" yields ids 3 and 7.
                    string selectedItems = this.curObjItemId.Value;
                    if (selectedItems.Length > 0)
                    {
                        // The current sort is cloned before setting is replaced, so the selection
                        // keeps the order the user was viewing.
                        SortSetting sort = Util.FullClone<SortSetting>(this.setting.SortSetting);

                        String[] items = selectedItems.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);

                        List<ObjIndex> indexes = new List<ObjIndex>(items.Length);
                        foreach (string item in items)
                        {
                            int rid;
                            if (Int32.TryParse(item, out rid))
                            {
                                indexes.Add(new ObjIndex(t.ID, rid));
                            }
                        }

                        this.setting = new getData_setting(GettingDataWay.App, indexes);
                        this.setting.SortSetting = sort;
                        this.setting.Description = "临时选择的《" + t.Name + "》";

                        // The built index list is cached along with the new setting.
                        Data.CacheObjIndexes(indexes, setting);

                        break;
                    }
                    // Reached only when nothing is selected, because the break sits inside the if.
                    throw new Exception("请至少选择一条记录！");
                case "_My":
                    f = new Filter();
                    f.TempletID = t.ID;
                    fc = new FilterCondition();
                    fc.FieldName = BaseAttribute.Builder.ToString();
                    fc.Operator = CondOperator.等于;
                    // Matches records whose builder equals the current user name.
                    fc.Value1 = Util.getUserName();
                    f.Filters.Add(fc);
                    this.setting = new getData_setting(GettingDataWay.Filter, f);
                    this.setting.SortSetting = new SortSetting(SortAccording.LastModified, "LastModified", SortDirection.Descending);
                    this.setting.Description = "我添加的《" + t.Name + "》";
                    break;
                default:
                    Filter filter = null;
                    // Any other value is a saved filter ID; int.Parse throws on non-numeric text.
                    // With no filters or no match, filter stays null and the description falls
                    // back to the template name.
                    if (t.Filters != null) filter = t.Filters.Find(delegate(Filter ft) { return ft.ID == int.Parse(selectedValue); });

                    SortSetting set = Util.FullClone<SortSetting>(this.setting.SortSetting);
                    this.setting = new getData_setting(GettingDataWay.Filter, filter);
                    this.setting.SortSetting = set;
                    this.setting.Description = filter == null ? "《" + t.Name + "》" : filter.Name;
                    break;
            }
            // The preset list returns to its first item after each use.
            this.ddlFilters.SelectedIndex = 0;
            this.setting.PageSize = pageSize;

            this.Items["UpdateFooter"] = true;
            this.ToPage(null, null);

            // The hash is recorded after ToPage here, once the reload has run with the new
            // setting.
            this.ViewState["reader"] = this.setting.GetHashCode();
            this.setFilterButton();
            this.ft.Hide();
        }

        /// <summary>
        /// 取消最近一步筛选
        /// </summary>
        protected void CanelLastFilter(object sender, EventArgs e)
        {
            // Only stacked filters can be removed; with none, nothing reloads. Fresh and PageIndex
            // 0 restart from the first page.
            if (this.setting.Filters != null && this.setting.Filters.Count > 0)
            {
                this.setting.Filters.RemoveAt(this.setting.Filters.Count - 1);
                this.setting.Fresh = true;
                this.setting.PageIndex = 0;

                this.Items["UpdateFooter"] = true;
                this.ToPage(null, null);

                this.setFilterButton();
            }

            // Only the lbUndo link closes the filter dialog; other callers leave it as it is.
            if (sender == this.lbUndo)
            {
                this.ft.Hide();
            }
        }

        /// <summary>
        /// Collects the checked field rows in list order and then the last-modified row, numbering
        /// each condition and joining them with And.
        /// </summary>
        private Filter BuildFilter()
        {
            Filter filter = new Filter();
            filter.TempletID = t.ID;

            // Condition numbers start at 1 and increase in row order.
            byte condIndex = 1;
            // Stops before the last li, which is the last-modified row handled separately below.
            for (int i = 0; i < this.ulFilter.Controls.Count - 1; i++)
            {
                Control li = this.ulFilter.Controls[i];
                // Only rows whose first child is a ticked CheckBox become conditions.
                if (li is HtmlGenericControl && li.Controls[0] is CheckBox && ((CheckBox)li.Controls[0]).Checked)
                {
                    FilterCondition filterCond = this.getFilterCondition(li);
                    filterCond.CondIndex = condIndex;
                    filter.Filters.Add(filterCond);

                    condIndex++;
                }
            }

            HtmlGenericControl liLast = (HtmlGenericControl)this.ulFilter.Controls[this.ulFilter.Controls.Count - 1];
            CheckBox cb = ((CheckBox)liLast.Controls[0]);
            if (cb.Checked)
            {
                TextBox tb3 = (TextBox)liLast.FindControl("tb3_m");
                DropDownList ddl4 = (DropDownList)liLast.FindControl("ddl4_m");
                DateSpan span = new DateSpan();
                span.DatePart = DatePart.Day;
                span.DateSection = (DateSection)Enum.Parse(typeof(DateSection), ddl4.SelectedValue);
                span.SectionNum = int.Parse(tb3.Text.Trim());
                if (span.SectionNum < 1)
                    throw new Exception("“更新时间”条件设置不合逻辑！");

                FilterCondition filter3 = new FilterCondition();
                filter3.FieldName = BaseAttribute.LastModified.ToString();
                filter3.DataType = DataType.DateTime;
                filter3.Operator = CondOperator.Range;
                filter3.Value1 = Util.JsonSerialiaze(span);
                filter3.CondIndex = condIndex;
                filter.Filters.Add(filter3);

                condIndex++;
            }

            // With n conditions condIndex ends at n+1, so n-1 And operators join them: 3
            // conditions give 2. With one condition the bound is 0, and with none it is -1, so no
            // operator is added.
            for (byte i = 0; i < condIndex - 2; i++)
                filter.LogicOperators.Add(LogicOperator.And);

            return filter;
        }

        /// <summary>
        /// 取得字段的筛选条件值
        /// </summary>
        /// <param name="li">对应的li控件</param>
        private FilterCondition getFilterCondition(Control li)
        {
            // Strips the "cb_" prefix, for example "cb_12" gives field id 12.
            int fieldId = int.Parse(li.Controls[0].ID.Substring(3));
            Field field = Fields.getFieldById(fieldId);
            FilterCondition filter = new FilterCondition();
            filter.FieldName = field.FieldName;
            filter.DataType = Fields.getDataType(field);
            System.Data.DbType dbType = Fields.getDbtype(field);
            // The branch is chosen first by the field's DbType, then by its data type for
            // everything else.
            switch (dbType)
            {
                case System.Data.DbType.Boolean:
                    filter.Operator = CondOperator.等于;
                    RadioButtonList rbl = (RadioButtonList)li.FindControl("rbl_" + fieldId);
                    filter.BoolValue = bool.Parse(rbl.SelectedValue);
                    break;
                case System.Data.DbType.DateTime:
                    filter.Operator = CondOperator.Range;
                    RadioButton rb1 = (RadioButton)li.FindControl("rb1_" + fieldId);
                    RadioButton rb2 = (RadioButton)li.FindControl("rb2_" + fieldId);
                    // rb1 means range mode, read from the two picker boxes.
                    if (rb1.Checked)
                    {
                        TextBox tb1 = (TextBox)li.FindControl("tb1_" + fieldId);
                        TextBox tb2 = (TextBox)li.FindControl("tb2_" + fieldId);
                        string value1 = tb1.Text.Trim();
                        string value2 = tb2.Text.Trim();
                        // Both bounds blank gives an equals condition with an empty Value1.
                        if (value1 == "" && value2 == "")
                        {
                            filter.Value1 = "";
                            filter.Operator = CondOperator.等于;
                            break;
                        }
                        
                        if (value1 != "")
                        {
                            DateTime dt;
                            // TryParse only validates; the trimmed text is what gets stored.
                            // Either bound may be blank, leaving that side unset.
                            if (DateTime.TryParse(value1, out dt)) filter.Value1 = value1;
                            else throw new Exception("字段“" + field.Name + "”中条件设置有误：输入的起始时间不是有效的日期时间值！");
                        }
                        
                        if (value2 != "")
                        {
                            DateTime dt;
                            if (DateTime.TryParse(value2, out dt)) filter.Value2 = value2;
                            else throw new Exception("字段“" + field.Name + "”中条件设置有误：输入的截止时间不是有效的日期时间值！");
                        }

                        break;
                    }
                    else if (rb2.Checked)
                    {
                        // rb2 stores the chosen date part and section as a JSON DateSpan;
                        // SectionNum is not set here.
                        DropDownList ddlValue = (DropDownList)li.FindControl("ddl1_" + fieldId);
                        DropDownList ddlRange = (DropDownList)li.FindControl("ddl2_" + fieldId);
                        DateSpan span = new DateSpan();
                        span.DatePart = (DatePart)Enum.Parse(typeof(DatePart), ddlValue.SelectedValue);
                        span.DateSection = (DateSection)Enum.Parse(typeof(DateSection), ddlRange.SelectedValue);
                        filter.Value1 = Util.JsonSerialiaze(span);
                        break;
                    }

                    // Reached when neither radio is checked. A blank month filters a whole year:
                    // year Y gives 00:00:00 on Jan 1 of Y through one second before Jan 1 of Y+1.
                    filter.Operator = CondOperator.Range;
                    DropDownList ddlYear = (DropDownList)li.FindControl("ddly_" + fieldId);
                    DropDownList ddlMonth = (DropDownList)li.FindControl("ddlm_" + fieldId);
                    DropDownList ddlDay = (DropDownList)li.FindControl("ddld_" + fieldId);
                    int year = int.Parse(ddlYear.SelectedValue);
                    if (ddlMonth.SelectedValue == "")//筛选年
                    {
                        DateTime value11 = new DateTime(year, 1, 1);
                        filter.Value1 = value11.ToString();
                        DateTime zero1 = new DateTime(year + 1, 1, 1);
                        DateTime value21 = zero1.AddSeconds(-1);
                        filter.Value2 = value21.ToString();
                    }
                    else//筛选月
                    {
                        // For a month, AddMonths(1) then minus one second gives the month's last
                        // second, so February ends on the 28th or 29th as the calendar dictates.
                        int month = int.Parse(ddlMonth.SelectedValue);
                        if (ddlDay.SelectedValue == "")
                        {
                            DateTime value12 = new DateTime(year, month, 1);
                            filter.Value1 = value12.ToString();
                            DateTime zero2 = new DateTime(year, month, 1);
                            DateTime value22 = zero2.AddMonths(1).AddSeconds(-1);
                            filter.Value2 = value22.ToString();
                        }
                        else//筛选日
                        {
                            // For a single day, the range runs from 00:00:00 to 23:59:59 of that
                            // day.
                            int day = int.Parse(ddlDay.SelectedValue);
                            DateTime value13 = new DateTime(year, month, day);
                            filter.Value1 = value13.ToString();
                            DateTime value23 = new DateTime(year, month, day).AddDays(1).AddSeconds(-1);
                            filter.Value2 = value23.ToString();
                        }
                    }
                    break;
                case System.Data.DbType.Double:
                    TextBox tbY1 = (TextBox)li.FindControl("tb1_" + fieldId);
                    TextBox tbY2 = (TextBox)li.FindControl("tb2_" + fieldId);
                    filter.Value1 = tbY1.Text.Trim();
                    filter.Value2 = tbY2.Text.Trim();
                    // Both bounds blank gives an equals condition; with only one filled, it is
                    // still a Range with the other side empty.
                    if (filter.Value1 == "" && filter.Value2 == "")
                    {
                        filter.Operator = CondOperator.等于;
                    }
                    else
                    {
                        filter.Operator = CondOperator.Range;
                    }

                    break;
                default:
                    switch (Fields.getDataType(field))
                    {
                        case DataType.Numeric:
                        case DataType.TinyInt:
                        case DataType.Guid:
                        case DataType.SpecialText:
                        case DataType.HyperLink:
                            TextBox tb = (TextBox)li.FindControl("tb_" + fieldId);
                            filter.Value1 = tb.Text.Trim();
                            // Guid rows require a keyword. For the other types, empty text becomes
                            // an equals-empty condition and any text becomes a contains match.
                            if (field.DataType == DataType.Guid && filter.Value1=="")
                            {
                                throw new Exception("字段“" + field.Name + "”中条件设置有误：需要输入关键字！");
                            }

                            if (filter.Value1 == "") filter.Operator = CondOperator.等于;
                            else filter.Operator = CondOperator.包含;
                            break;
                        case DataType.Text:
                            filter.Operator = CondOperator.等于;
                            // Reads the dropdown built in BuildFilterUI, whose values are saved
                            // filter ids or blank.
                            DropDownList ddlString = (DropDownList)li.FindControl("ddl_" + fieldId);
                            filter.Value1 = ddlString.SelectedValue;
                            break;
                        case DataType.Text:
                            DropDownList ddl = (DropDownList)li.FindControl("ddl_" + fieldId);
                            filter.Value1 = ddl.SelectedValue;
                            if (String.IsNullOrEmpty(filter.Value1)) filter.Operator = CondOperator.等于;
                            else filter.Operator = CondOperator.包含;
                            break;
                        default:
                            // Any other type throws, so no row should be built for a type not
                            // handled above.
                            throw new Exception("不支持筛选的字段类型！");
                    }
                    break;
            }

            return filter;
        }
        #endregion
        /*************** 筛选End ***************/
        /*************** 条件格式 ***************/
        #region CondFormat

        protected void ShowCondFmt(object sender, EventArgs e)
        {
            // One-time setup, detected by ddlFmt1 still being empty: the checkboxes call
            // setStatus() on the client, and the five dropdowns are bound to the template's
            // fields.
            if (this.ddlFmt1.Items.Count == 0)
            {
                CheckBox[] checks = new CheckBox[] { this.cbFmt1, this.cbFmt2, this.cbFmt3, this.cbFmt4, this.cbFmt5 };
                foreach (CheckBox check in checks) check.Attributes["onclick"] = "setStatus();";

                List<Field> fields = Fields.getFields(t.ID, true, false);
                DropDownList[] ddls = new DropDownList[] { this.ddlFmt1, this.ddlFmt2, this.ddlFmt3, this.ddlFmt4, this.ddlFmt5 };
                foreach (DropDownList ddl in ddls)
                {
                    // Each item shows "列：name" with FieldName as its value; the "行" item at the
                    // top has an empty value, and the width is capped at 132 through
                    // Util.LimitDdlWidth.
                    ddl.DataSource = fields;
                    ddl.DataTextField = "Name";
                    ddl.DataTextFormatString = "列：{0}";
                    ddl.DataValueField = "FieldName";
                    ddl.DataBind();
                    ddl.Items.Insert(0, new ListItem("行", ""));
                    ddl.SelectedIndex = 0;
                    Util.LimitDdlWidth(ddl, 132);
                }
            }

            // Each opening resets all five slots before loading the saved formats, so edits from
            // an earlier opening that were not saved are discarded.
            CheckBox[] chks = new CheckBox[] { this.cbFmt1, this.cbFmt2, this.cbFmt3, this.cbFmt4, this.cbFmt5, this.cbTop1, this.cbTop2, this.cbTop3, this.cbTop4, this.cbTop5};
            foreach (CheckBox chk in chks) chk.Checked = false;

            DropDownList[] ddlRows = new DropDownList[] { this.ddlFmt1, this.ddlFmt2, this.ddlFmt3, this.ddlFmt4, this.ddlFmt5 };
            foreach (DropDownList ddlRow in ddlRows) ddlRow.SelectedValue = "";

            TextBox[] boxes = new TextBox[] { this.tbColor1, this.tbColor2, this.tbColor3, this.tbColor4, this.tbColor5,
                this.tbForeColor1, this.tbForeColor2, this.tbForeColor3, this.tbForeColor4, this.tbForeColor5 };
            foreach (TextBox box in boxes) box.Text = "";

            string[] sessions = new string[] { "fmtCond1", "fmtCond2", "fmtCond3", "fmtCond4", "fmtCond5"};
            // Slot conditions live in Session as fmtCond1 to fmtCond5; clearing them first leaves
            // a null condition in any slot that is not loaded below.
            foreach (string s in sessions) Session[s] = null;

            // Saved formats fill the slots in order, with at most five shown. Example: two saved
            // formats fill slots 1 and 2, and slots 3 to 5 stay blank and unchecked.
            if (t.ViewSetting.CondFormats != null)
            {
                CondFormat cond;
                if (t.ViewSetting.CondFormats.Count > 0)
                {
                    cond = t.ViewSetting.CondFormats[0];
                    this.cbFmt1.Checked = true;
                    Session["fmtCond1"] = cond.Condition;
                    Util.TrySetListValue(this.ddlFmt1, cond.FormatRange);
                    this.tbColor1.Text = cond.BgColor;
                    this.tbForeColor1.Text = cond.ForeColor;
                    this.cbTop1.Checked = cond.AtTop;
                }

                if (t.ViewSetting.CondFormats.Count > 1)
                {
                    cond = t.ViewSetting.CondFormats[1];
                    this.cbFmt2.Checked = true;
                    Session["fmtCond2"] = cond.Condition;
                    Util.TrySetListValue(this.ddlFmt2, cond.FormatRange);
                    this.tbColor2.Text = cond.BgColor;
                    this.tbForeColor2.Text = cond.ForeColor;
                    this.cbTop2.Checked = cond.AtTop;
                }

                if (t.ViewSetting.CondFormats.Count > 2)
                {
                    cond = t.ViewSetting.CondFormats[2];
                    this.cbFmt3.Checked = true;
                    Session["fmtCond3"] = cond.Condition;
                    Util.TrySetListValue(this.ddlFmt3, cond.FormatRange);
                    this.tbColor3.Text = cond.BgColor;
                    this.tbForeColor3.Text = cond.ForeColor;
                    this.cbTop3.Checked = cond.AtTop;
                }

                if (t.ViewSetting.CondFormats.Count > 3)
                {
                    cond = t.ViewSetting.CondFormats[3];
                    this.cbFmt4.Checked = true;
                    Session["fmtCond4"] = cond.Condition;
                    Util.TrySetListValue(this.ddlFmt4, cond.FormatRange);
                    this.tbColor4.Text = cond.BgColor;
                    this.tbForeColor4.Text = cond.ForeColor;
                    this.cbTop4.Checked = cond.AtTop;
                }

                if (t.ViewSetting.CondFormats.Count > 4)
                {
                    cond = t.ViewSetting.CondFormats[4];
                    this.cbFmt5.Checked = true;
                    Session["fmtCond5"] = cond.Condition;
                    Util.TrySetListValue(this.ddlFmt5, cond.FormatRange);
                    this.tbColor5.Text = cond.BgColor;
                    this.tbForeColor5.Text = cond.ForeColor;
                    this.cbTop5.Checked = cond.AtTop;
                }
            }

            // The dialog is shown only after every slot has been reset and filled.
            this.fmt.Show();
        }
        #endregion
        /*************** 条件格式End ***************/
    }
}
