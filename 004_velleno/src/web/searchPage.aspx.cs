/*
 * Searches the records of one template using a saved search layout. A layout is a filter whose
 * conditions at the listed placeholder indexes can be edited; the rest are fixed. On the first
 * request, Page_Load loads the template, checks rights, picks a layout and fills the layout
 * dropdown, and InitByLayout renders one list item per condition. Changing the dropdown posts back
 * asynchronously to SwitchLayout, which rebuilds the items. doSearch reads the entered values from
 * a JSON array, fills a clone of the layout's filter, then either runs the query and caches the
 * result indexes or reports an error to the client function searched.
 */
using System;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Collections.Generic;
using System.Data;
using velleno.Model;
using System.Web;

namespace velleno.web {
    public partial class search : MyPage {

        /// <summary>
        /// Loaded from the tid query value on every request, first load or postback, so
        /// SwitchLayout and doSearch can use it: ASP.NET runs Page_Load before postback event
        /// handlers.
        /// </summary>
        private Templet t;

        protected void Page_Load(object sender, EventArgs e) {
            int tid;
            // A missing or non-numeric tid sends the user to the template chooser;
            // Response.Redirect with one argument ends the response, so nothing below runs.
            if(!int.TryParse(Request["tid"], out tid)) {
                Response.Redirect("select.aspx?action=Search");
            }

            if(!IsPostBack) {
                t = Templets.getTempletById(tid);
                if(t == null) {
                    ToShowMsg("模板不存在（可能已被删除）！", PromptType.Error);
                }
                // A template without search settings is handed to the advanced search page
                // instead.
                if(t.Search == null) {
                    Response.Redirect("advSearch.aspx?tid=" + t.ID);
                }

                Title = "搜索" + t.Name;
                tdHeader.InnerText = Title + "：";

                // Rights are checked before anything is rendered; no main power at all only gets
                // the no-right message.
                TempletPower tp = Power.getTempletPower(tid);
                if(tp.MainPower == OperatePower.None) {
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                }

                string layout = Request["layout"];
                if(string.IsNullOrEmpty(layout)) {
                    // With no layout in the query string, the default is worked out from the
                    // template's default-layout rules and its default layout name.
                    layout = ui.GetDefaultLayout(t.Search.DefaultLayoutRules, t.Search.DefaultLayout);
                }

                // A layout name that does not match any layout falls back to the advanced search
                // page.
                SearchLayout sl = t.Search.GetLayout(layout);
                if(sl == null) {
                    Response.Redirect("advSearch.aspx?tid=" + tid);
                }


                // Users with full power, or templates that allow switching, get every layout by
                // name plus a trailing advanced search item with an empty value, which
                // SwitchLayout turns into a redirect. Everyone else gets only the current layout
                // in a hidden list, so doSearch can still read its name from SelectedValue.
                if(tp.MainPower == OperatePower.All || t.Search.LayoutChangable) {
                    ddlLayouts.DataSource = t.Search.Layouts;
                    ddlLayouts.DataTextField = "Name";
                    ddlLayouts.DataValueField = "Name";
                    ddlLayouts.DataBind();
                    ddlLayouts.Items.Add(new ListItem("高级搜索", ""));
                } else {
                    ddlLayouts.Items.Add(sl.Name);
                    ddlLayouts.Visible = false;
                }
                Util.TrySetListValue(ddlLayouts, sl.Name);

                InitByLayout(sl);
            } else {
                // On postback only the template is reloaded and its rights checked; the condition
                // controls are rebuilt by SwitchLayout and are not rebuilt on a search postback.
                t = Templets.getTempletById(tid);
                if(Power.getTempletPower(tid).MainPower == OperatePower.None) {
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                }
            }

            // Registered on every request so that a layout change posts back through the
            // ScriptManager asynchronously instead of reloading the page.
            sm.RegisterAsyncPostBackControl(ddlLayouts);
        }

        /// <summary>
        /// Renders each condition of the layout's filter into conds. Controls are only created for
        /// indexes in sl.PlaceHolders; the other conditions are shown as text. The check below
        /// requires at least as many conditions as placeholders.
        /// </summary>
        private void InitByLayout(SearchLayout sl) {
            Filter filter = sl.Filter;
            if(filter == null || filter.Filters == null || sl.PlaceHolders == null || filter.Filters.Count < sl.PlaceHolders.Count) {
                ToShowMsg("搜索版式“" + sl.Name + "”已失效！", PromptType.Info);
            }

            // tbValue holds the second text box of the current range condition; dt and dateValue
            // are recomputed for each date field.
            TextBox tbValue = null;
            DateTimeType dt = default(DateTimeType);
            // A single placeholder enables option buttons that search on click and a date picker
            // that searches once it is picked.
            bool onlyOnePlaceholders = sl.PlaceHolders.Count == 1;
            bool enableAutoSearch = false;
            string dateValue = "";

            // Cleared first because on a layout switch the previous layout's items are still in
            // conds.
            conds.Controls.Clear();
            int count = filter.Filters.Count;
            for(int i = 0; i < count; i++) {
                FilterCondition fc = filter.Filters[i];
                Field f = Fields.getField(t.ID, fc.FieldName);
                if(f == null) {
                    ToShowMsg("搜索版式“" + sl.Name + "”已失效（占位条件字段已被删除）！", PromptType.Info);
                }
                CondOperator cop = fc.Operator;
                // Only the 介于 operator takes a second value (Value2); it is also shown with " ～ "
                // between its two values.
                bool twoValue = cop == CondOperator.介于; // 二值条件
                DataType fdt = Fields.getDataType(f);
                string fieldName = f.Name;
                if(fdt == DataType.Attachments) {
                    // Attachment field names have their brackets trimmed for display, e.g.
                    // "[Size]" becomes "Size".
                    fieldName = fieldName.Trim("[]".ToCharArray());
                }
                bool isplay = sl.PlaceHolders.Contains(i);
                HtmlGenericControl cLi = new HtmlGenericControl("li");
                // Editable conditions get the actived class and fixed ones get gray.
                cLi.Attributes["class"] = isplay ? "actived" : "gray";
                conds.Controls.Add(cLi);

                string v1, v2;
                DbType fdbt = Fields.getDbtype(f);
                if(fdbt == DbType.DateTime) { // 日期型
                    dt = Fields.getDateTimeType(f);
                    // Date fields are treated as date-time, so one format string drives both the
                    // $Now$ text below and the WdatePicker dateFmt.
                    if(dt == DateTimeType.Date) dt = DateTimeType.DateTime;
                    dateValue = Time.getFormat(dt, false);
                    // "$Now$", in any letter case, becomes the current time in that format; Value2
                    // is only substituted for range conditions.
                    v1 = string.Equals(fc.Value1, "$Now$", StringComparison.OrdinalIgnoreCase) ? Time.getTimeText(DateTime.Now, dateValue) : fc.Value1;
                    v2 = twoValue && string.Equals(fc.Value2, "$Now$", StringComparison.OrdinalIgnoreCase) ? Time.getTimeText(DateTime.Now, dateValue) : fc.Value2;
                } else { // 数值、文本类型
                    // Non-date values go through Data.ReplaceVarValue; v2 stays empty unless the
                    // condition is a range.
                    v1 = Data.ReplaceVarValue(fc.Value1);
                    v2 = twoValue ? Data.ReplaceVarValue(fc.Value2) : "";
                }

                bool isOptions;
                switch(fdt) {
                    case DataType.SingleList:
                    case DataType.MultipleList:
                    case DataType.YesNo:
                        isOptions = true;
                        break;
                    default:
                        // Besides list and yes/no fields, the attachment field whose argument is
                        // SecLevel is also offered as options, using the SecLevels enum names.
                        isOptions = fdt == DataType.Attachments && (BaseAttribute)f.Argument == BaseAttribute.SecLevel;
                        break;
                }

                if(isOptions) {
                    cLi.Controls.Add(new LiteralControl("<span class='fname' title='" + cop.ToString() + "'>" + fieldName + "：</span>"));
                    if(isplay) {
                        ICollection<string> ss = f.Options;
                        if(fdt == DataType.YesNo) {
                            ss = new[] { "是", "否" };
                        } else if(fdt == DataType.Attachments) {
                            ss = Enum.GetNames(typeof(SecLevels));
                        }
                        // The control depends on the number of options: with one placeholder and
                        // up to 11 options, one button per option calls the client doSearch; above
                        // 20 options, a dropdown; otherwise a horizontal radio list. So 15 options
                        // with one placeholder give radios, and 25 give a dropdown.
                        if(onlyOnePlaceholders && ss.Count <= 11) { // 只有一个占位符时且选项比较少时，加点击按钮化
                            foreach(var s in ss) {
                                HtmlInputButton b = new HtmlInputButton();
                                b.Attributes["class"] = "btn";
                                b.Value = s;
                                b.Attributes["onclick"] = "doSearch()";
                                cLi.Controls.Add(b);
                            }
                            enableAutoSearch = true;
                        } else if(ss.Count > 20) {
                            DropDownList ddl = new DropDownList();
                            ddl.DataSource = ss;
                            ddl.DataBind();
                            // Preselects the condition's stored value when it matches an option.
                            Util.TrySetListValue(ddl, v1);
                            cLi.Controls.Add(ddl);
                        } else {
                            RadioButtonList rbl = new RadioButtonList();
                            rbl.CssClass = "middle";
                            rbl.DataSource = ss;
                            rbl.DataBind();
                            rbl.RepeatDirection = RepeatDirection.Horizontal;
                            rbl.RepeatLayout = RepeatLayout.Flow;
                            Util.TrySetListValue(rbl, v1);
                            cLi.Controls.Add(rbl);
                        }
                    }
                } else {
                    // For range, Is and 等于 the operator only appears as a tooltip; other operators
                    // are written after the field name.
                    if(Util.Is(cop, new[] { CondOperator.介于, CondOperator.Is, CondOperator.等于 })) {
                        cLi.Controls.Add(new LiteralControl("<span class='fname' title='" + cop.ToString() + "'>" + fieldName + "：</span>"));
                    } else {
                        cLi.Controls.Add(new LiteralControl("<span class='fname'>" + fieldName + cop.ToString() + "：</span>"));
                    }
                    if(isplay) {
                        TextBox tb1 = new TextBox();
                        tb1.Text = v1;
                        cLi.Controls.Add(tb1);
                        if(twoValue) {
                            cLi.Controls.Add(new LiteralControl(" ～ "));
                            // The second box of a range; both boxes then use the narrower tb2
                            // class.
                            tbValue = new TextBox();
                            tb1.CssClass = "tb2";
                            tbValue.Text = v2;
                            tbValue.CssClass = "tb2";
                            cLi.Controls.Add(tbValue);
                        } else {
                            tb1.CssClass = "tb";
                        }

                        // Newst and Latest take a record count rather than a date, so they get no
                        // date picker, a 32-wide box and a " 条记录" suffix.
                        bool countCond = cop == CondOperator.Newst || cop == CondOperator.Latest;
                        if(fdbt == DbType.DateTime && !countCond) {
                            // Picking the first date moves the focus on. Picking the second date
                            // searches at once when it is the only placeholder.
                            tb1.Attributes.Add("onfocus", "WdatePicker({dateFmt:'" + dateValue + "',onpicked:focusNext})");
                            if(twoValue) {
                                if(onlyOnePlaceholders) {
                                    tbValue.Attributes.Add("onfocus", "WdatePicker({dateFmt:'" + dateValue + "',onpicked:doSearch})");
                                } else {
                                    tbValue.Attributes.Add("onfocus", "WdatePicker({dateFmt:'" + dateValue + "'})");
                                }
                            }
                        }
                        if(fdbt == DbType.DateTime) {
                            cLi.Controls.Add(new LiteralControl("<img src='images/datetime.gif' class='picker' />"));
                        }

                        if(countCond) {
                            tb1.Width = new Unit(32);
                            cLi.Controls.Add(new LiteralControl(" 条记录"));
                        } else if(fdbt != DbType.DateTime) {
                            // Plain text and numeric boxes get an acfid attribute of
                            // "templateId|fieldKey", which client script reads. The key is the
                            // field ID, or FieldName for attachment fields. Long text is left out:
                            // a SpecialText whose real field has the editor enabled or a length
                            // over 50.
                            Field rf = Fields.getRealField(f);
                            bool longText = rf.DataType == DataType.SpecialText && (rf.EnEditor || rf.ContentLen > 50);
                            if(!longText) {
                                string fid = f.DataType != DataType.Attachments ? f.ID.ToString() : f.FieldName;
                                tb1.Attributes["acfid"] = t.ID + "|" + fid;
                                if(twoValue) {
                                    tbValue.Attributes["acfid"] = t.ID + "|" + fid;
                                }
                            }
                        }
                    }
                }

                if(!isplay) {
                    Literal ltl = new Literal();
                    // Fixed conditions show their value, and for a range "v1 ～ v2".
                    ltl.Text = v1 + (cop != CondOperator.介于 ? "" : " ～ " + v2);
                    cLi.Controls.Add(ltl);
                }
                if(i < count - 1) {
                    // LogicOperators[i] joins condition i to condition i+1. Anything other than
                    // And is shown as 或, and And as 且.
                    string logic = filter.LogicOperators[i] != LogicOperator.And ? "或" : "且";
                    cLi.Controls.Add(new LiteralControl("，<span class='logicTxt'>" + logic + "</span>"));
                }
            }

            // When option buttons search by themselves, the search button is hidden.
            if(enableAutoSearch) {
                btnSearch.Attributes["class"] = "hide";
            } else {
                btnSearch.Attributes["class"] = onlyOnePlaceholders ? "btn" : "btn big";
            }

            // On a layout-switch postback, the update panel main is refreshed and the client
            // toInit() runs after the partial render.
            if(IsPostBack) { // 版式切换时
                main.Update();
                ScriptManager.RegisterStartupScript(main, GetType(), "align", "toInit();", true);
            }
        }

        protected void SwitchLayout(object sender, EventArgs e) {
            string layout = ddlLayouts.SelectedValue;
            // An empty value is the advanced search item added in Page_Load.
            if(string.IsNullOrEmpty(layout)) Response.Redirect("advSearch.aspx?tid=" + t.ID);

            SearchLayout sl = t.Search.FindLayout(layout);
            if(sl == null) throw new Exception("意外错误：找不到指定版式！");

            InitByLayout(sl);
        }

        protected void doSearch(object sender, EventArgs e) {
            try {
                // The event argument holds a JSON array with one entry per placeholder, in
                // placeholder order. Each entry is an array: [0] is the first value and [1] the
                // second value of a range.
                string ctrlv = Request.Form[postEventArgumentID]; // 条件XML数据

                object[] d = Util.JsonDeserialize<object[]>(ctrlv);

                string layout = ddlLayouts.SelectedValue;
                SearchLayout sl = t.Search.FindLayout(layout);
                if(sl == null) {
                    throw new Exception("找不到当前的搜索版式！");
                }
                // Changes are made on a deep copy so that the layout's stored filter is never
                // altered by a search.
                Filter filter = Util.FullClone(sl.Filter);
                bool onlyOnePlaceholders = sl.PlaceHolders.Count == 1;

                List<int> removed = new List<int>();
                for(int i = 0; i < sl.PlaceHolders.Count; i++) {
                    int index = sl.PlaceHolders[i];
                    FilterCondition fc = filter.Filters[index];
                    object[] item = d[i] as object[];
                    // A condition counts as empty when its first value is empty and, for a range,
                    // its second value is too. A range given only an upper bound is therefore
                    // kept. Empty input is an error when there is only one placeholder.
                    if(  string.IsNullOrEmpty(item[0] as string)  &&
                       (fc.Operator != CondOperator.介于 || string.IsNullOrEmpty(item[1] as string))) { // 不输入的话，移除这个条件
                        if(onlyOnePlaceholders) {
                            throw new Exception("必须输入搜索条件！");
                        }
                        removed.Add(index);
                    } else {
                        // 布尔及密级类型，是单选项，目前的输入框肯定是裁剪过的
                        if(fc.DataType == DataType.YesNo) {
                            // Yes/no values are parsed into BoolValue rather than kept as text.
                            if(!Util.TryParseBool(item[0] as string, out fc.BoolValue)) {
                                throw new Exception(!onlyOnePlaceholders ? "第" + (i + 1) + "个条件的值超出预期。" : "条件值超出预期。");
                            }
                        } else {
                            CondOperator cop = fc.Operator;
                            fc.Value1 = item[0] as string;
                            if(cop == CondOperator.介于) {
                                fc.Value2 = item[1] as string;
                            }
                            // For the SecLevel field, the chosen option name is replaced by its
                            // numeric enum value as a string.
                            if(fc.FieldName == BaseAttribute.SecLevel.ToString()) {
                                byte tmp = (byte)(SecLevels)Enum.Parse(typeof(SecLevels), fc.Value1);
                                fc.Value1 = tmp.ToString();
                                if(cop == CondOperator.介于) {
                                    tmp = (byte)(SecLevels)Enum.Parse(typeof(SecLevels), fc.Value2);
                                    fc.Value2 = tmp.ToString();
                                }
                            }

                            // 检查数字输入
                            if(cop == CondOperator.Newst || cop == CondOperator.Latest) {
                                int n;
                                // A record count must be an integer from 1 to 10000.
                                if(string.IsNullOrEmpty(fc.Value1) || !int.TryParse(fc.Value1, out n) || n < 1 || n > 10000) {
                                    throw new Exception((!onlyOnePlaceholders ? "条件" + (i + 1) + "中" : "") + "必须输入介于1到10000之间的数字！");
                                }
                            }

                            // 检查搜索关键字
                            if((cop == CondOperator.Similar || cop == CondOperator.始于 || cop == CondOperator.止于 || cop == CondOperator.Excluded) && string.IsNullOrEmpty(fc.Value1)) {
                                throw new Exception(!onlyOnePlaceholders ? "第" + (i + 1) + "个条件未输入！" : "必须输入搜索关键字。");
                            }

                            // 检查数值类型数据
                            if(fc.DataType == DataType.Numeric) {
                                double tmp;
                                // For numeric fields an empty side is not checked here, so only
                                // non-empty values must parse as double.
                                if(!string.IsNullOrEmpty(fc.Value1) && !Double.TryParse(fc.Value1, out tmp)) {
                                    throw new Exception(!onlyOnePlaceholders ? "第" + (i + 1) + "个条件只能输入数字！" : "只能输入数字！");
                                }
                                if(cop == CondOperator.介于 && !string.IsNullOrEmpty(fc.Value2) && !Double.TryParse(fc.Value2, out tmp)) {
                                    throw new Exception(!onlyOnePlaceholders ? "第" + (i + 1) + "个条件只能输入数字！" : "只能输入数字！");
                                }
                            }

                            // 检查输入是否完整
                            if(fc.DataType != DataType.Numeric && fc.DataType != DataType.DateTime && cop == CondOperator.介于) {
                                if(fc.Value1 == "" || fc.Value2 == "")
                                    throw new Exception(!onlyOnePlaceholders ? "第" + (i + 1) + "个条件输入不完整！" : "请完整输入条件！");
                            }
                        }
                        // Writes the edited condition back into the cloned filter.
                        filter.Filters[index] = fc;
                    }
                }
                // 移除未输入值的条件及相关逻辑运算符
                if(removed.Count > 0) {
                    // Removing condition r also removes the operator before it (r-1), which joins
                    // its neighbours; condition 0 takes the following operator with it. For
                    // example, A And B Or C without B becomes A Or C. Going from last to first
                    // keeps earlier indexes valid when the removed indexes ascend.
                    for(int i = removed.Count - 1; i >= 0; i--) {
                        int r = removed[i];
                        filter.Filters.RemoveAt(r);
                        if(r > 0) {
                            if(filter.LogicOperators.Count > r - 1) {
                                filter.LogicOperators.RemoveAt(r - 1);
                            }
                        } else if(filter.LogicOperators.Count > 0) {
                            filter.LogicOperators.RemoveAt(0);
                        }
                    }
                    if(filter.Filters.Count == 0) {
                        throw new Exception("必须输入搜索条件！");
                    }
                }

                // The query uses the template's default sort, and the layout name labels the
                // result.
                getData_setting gds = new getData_setting(GettingDataWay.Filter, filter);
                gds.SortSetting = t.ViewSetting.DefaultSort;
                gds.Description = sl.Name + " - 搜索结果";

                List<ObjIndex> objIndexes = Data.GetObjIndexes(gds, false);
                if(objIndexes.Count == 0) {
                    ScriptManager.RegisterStartupScript(this, GetType(), "searched", "searched('没有匹配的结果！', '');", true);
                } else {
                    Users.OperaLog("搜索《" + t.Name + "》");
                    // Indexes are cached for the result page. A single match opens that record's
                    // detail page; several matches open the template's default view.
                    Data.CacheObjIndexes(objIndexes, gds);

                    string dest = objIndexes.Count != 1 ? ui.getViewPage(t.ViewSetting.DefaultView) : "detail.aspx?tid=" + t.ID + "&rid=" + objIndexes[0].RecordID;
                    ScriptManager.RegisterStartupScript(this, GetType(), "searched", "searched(null, '" + dest + "');", true);
                }
            } catch(Exception ex) {
                // Every failure, including the validation messages thrown above, reaches the
                // client searched function as an escaped error string.
                ScriptManager.RegisterStartupScript(this, GetType(), "searched", "searched('错误：" + HttpUtility.JavaScriptStringEncode(ex.Message) + "', '');", true);
            }
        }

    }
}
