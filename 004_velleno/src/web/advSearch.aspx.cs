/*
 * Code-behind for a page that turns up to five condition slots into a Filter for one template,
 * picked by the tid query value, and then runs it, saves it as a named filter, keeps it in session
 * as a temporary filter, or stores it as a shortcut or a named search layout. On the first
 * request, Page_Load fills the slot controls and sets titles and buttons by the mode query value.
 * On postbacks it only reloads t, which the event handlers then read. BuildFilter reads the slots
 * into a Filter and InitFilter loads a Filter back into them. OperaLayout, SaveLayout and SaveRule
 * edit t.Search and persist it with Templets.Update.
 */
using System;
using System.Data;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Text;
using System.Text.RegularExpressions;
using System.Collections.Generic;
using velleno.Model;

namespace velleno.web
{
    public partial class advSearch : MyPage
    {
        /// <summary>
        /// Template id parsed from the tid query value at the start of every request; BuildFilter,
        /// the permission checks, the layout links and the detail-page redirect all use it.
        /// </summary>
        private int tid;
        /// <summary>
        /// Template for tid, loaded again on every request because page fields do not survive
        /// between requests; handlers read its name, view settings and Search, and write changes
        /// back through Templets.Update(t).
        /// </summary>
        private velleno.Model.Templet t;

        protected void Page_Load(object sender, EventArgs e)
        {
            // Response.Redirect with a single argument ends the response, so nothing below runs
            // when tid is missing or not an integer.
            if (!int.TryParse(Request["tid"], out tid))
            {
                Response.Redirect("select.aspx?action=Search");
            }
            // Control setup runs only on the first request; on postbacks the bound lists and
            // selections come back from view state and only t has to be reloaded.
            if (!IsPostBack)
            {
                t = Templets.getTempletById(tid);
                if (t == null)
                {
                    ToShowMsg("模板不存在（可能已被删除）！", PromptType.Error);
                }
                // mode decides the page's role: empty for a plain search, applyFilter to run a
                // saved filter at once, fixedFinder for a finder that navigates its parent window,
                // addFilter or editFilter to edit a saved filter, and temp for a condition picker
                // whose result goes into session.
                string mode = Request["mode"];
                velleno.Model.TempletPower power = Power.getTempletPower(tid);
                if (power.MainPower == velleno.Model.OperatePower.None)
                {
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                }
                // Only the data-browsing modes (empty, applyFilter, fixedFinder) are refused for
                // update-only workflow templates or templates protected against viewing; the
                // filter-editing and temp modes skip these two checks.
                if (string.IsNullOrEmpty(mode)
                    || mode == "applyFilter" || mode == "fixedFinder"
                    )
                {
                    if (t.WorkFlow != null && t.WorkFlow.DataOpera == velleno.Model.DataOpera.UpdateOnly)
                    {
                        ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);
                    }
                    if (Power.Protected(t, Operate.ViewData))
                    {
                        ToShowMsg("《" + t.Name + "》被设置为禁止浏览！", PromptType.Alert);
                    }
                }

                // Prefix such as 《Name》- , reused as the result description in applyFilter and as
                // the title in the filter-editing modes.
                string tidName = "《" + t.Name + "》- ";
                // applyFilter runs the saved filter named by FilterName with the template's
                // default sort, without showing the condition form first.
                if (mode == "applyFilter")
                {
                    string filterName = Request["FilterName"];
                    getData_setting gds = new getData_setting(
                        GettingDataWay.FilterName,
                        new KeyValuePair<int, string>(tid, filterName)
                        );
                    gds.SortSetting = t.ViewSetting.DefaultSort;
                    gds.Description = tidName + filterName;

                    List<ObjIndex> objIndexes = null;
                    try
                    {
                        objIndexes = Data.GetObjIndexes(gds, false);
                    }
                    catch (Exception exp)
                    {
                        ToShowMsg(exp.Message, PromptType.Error);
                    }
                    // The operation log is written only when the filter matched at least one
                    // record.
                    if (objIndexes.Count > 0)
                    {
                        Users.OperaLog("使用过滤器“" + filterName + "”浏览《" + t.Name + "》");
                    }

                    if (objIndexes.Count == 0)
                    {
                        ToShowMsg("没有匹配的结果！", PromptType.Info);
                    }
                    else if (objIndexes.Count == 1)//当返回个记录的时候，直接跳转到详细页面
                    {
                        Data.CacheObjIndexes(objIndexes, gds);
                        Response.Redirect("detail.aspx?tid=" + tid + "&rid=" + objIndexes[0].RecordID);
                    }
                    else
                    {
                        // Two or more matches are cached and shown through the template's default
                        // view.
                        Data.CacheObjIndexes(objIndexes, gds);
                        ui.ToViewPage(t.ViewSetting.DefaultView);
                    }
                }

                List<Field> fields = Fields.getFields(tid, true, false);
                Initial(fields);
                BindVarsList(fields);

                //给所有级联OR按钮绑值
                RadioButtonList[] rblArray = new RadioButtonList[4] { rbl1, rbl2, rbl3, rbl4 };
                // rbl1 to rbl4 join slot k to slot k+1, so five slots need four lists; each starts
                // on "and", the first item.
                foreach (RadioButtonList rbl in rblArray)
                {
                    rbl.Items.Add(new ListItem("并且", "and"));
                    rbl.Items.Add(new ListItem("或者", "or"));
                    rbl.SelectedIndex = 0;
                }

                Page.Title = "搜索《" + t.Name + "》";

                // Saving is offered everywhere except the embedded finder and the temp picker.
                bool canSave = mode != "fixedFinder" && mode != "temp";
                // canSaveFilter decides between saving a named filter and saving only a personal
                // shortcut; hasEditPower gates editing a filter and the layout rule list.
                bool canSaveFilter = Power.EnDataAdmin(tid, power);//是否可以保存为过滤器
                bool hasEditPower = power.MainPower == OperatePower.ControlAll;//是否有“编辑”权限
                btnSave.Visible = canSave;

                // Editing a filter needs the filter-saving right, and editFilter also needs
                // ControlAll; the search button is hidden and the save button goes through the
                // client toSaveFilter.
                if (mode == "addFilter" || mode == "editFilter")
                {
                    if (!canSaveFilter)
                    {
                        ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    }
                    if (mode == "editFilter" && !hasEditPower)
                    {
                        ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    }

                    btnDoSearch.Visible = false;
                    btnSave.OnClientClick = "return toSaveFilter();";

                    Page.Title = tidName + "设置过滤器";
                    form1.DefaultButton = btnSave.UniqueID;
                }
                else
                {
                    // filterAttr is the popup that asks for a filter name and visibility when a
                    // search is saved as a filter.
                    filterAttr.Visible = true;
                    if (btnSave.Visible)
                    {
                        if (!canSaveFilter) 
                        {
                            // A user who may not save filters gets a name prompt instead, and the
                            // entered name goes to the client toSavesc, which leads to
                            // SaveasShortcut.
                            btnSave.OnClientClick = "return toPrompt('保存为快捷方式：', toSavesc);";
                        }
                    }
                    // ddlAll feeds the default-layout rule editor, which only ControlAll users
                    // reach.
                    if (hasEditPower)
                    {
                        BindLayoutList();
                    }
                }
                // menuSave offers saving as a filter only where saving is allowed at all and the
                // user has the filter right.
                menuSave.Visible = canSaveFilter && canSave;

                // Called once the mode is known, because UpdateLayoutMenu hides the layout
                // controls in the filter-editing modes.
                UpdateLayoutMenu();

                //压后处理
                if (mode == "fixedFinder")
                {
                    //固定位置的finder区域，禁止某些功能按钮的显示
                    ui.SetVisibility(false, divHeader, btnBack, divPrompt, btnLayout);
                    // The finderBody class restyles the page for its embedded use.
                    htmlBody.Attributes["class"] = "finderBody";

                    // Restores the filter doSearch stored for the finder, but only for the same
                    // template; the is test also covers a missing or differently typed session
                    // value.
                    if (Session["FixedFinder"] is Filter)
                    {
                        Filter filter = (Filter)Session["FixedFinder"];
                        if (filter.TempletID == tid)
                        {
                            InitFilter(filter);
                        }
                    }
                }
                else
                {
                    form1.DefaultButton = btnDoSearch.UniqueID;
                }

                if (mode == "editFilter")
                {
                    string FilterName = Request["FilterName"];
                    // The saved filter is matched by exact name on the template's Filters list and
                    // loaded into the slots.
                    Filter f = t.Filters.Find(delegate(Filter F)
                    {
                        return F.Name == FilterName;
                    });
                    if (f == null)
                    {
                        ToShowMsg("《" + t.Name + "》中不存在名为\"" + FilterName + "\"的过滤器！", PromptType.Error);
                    }
                    InitFilter(f);
                }
                else if (mode == "temp")
                {
                    Page.Title = "设置条件";
                    ui.SetVisibility(false, btnDoSearch, btnBack, btnLayout);
                    ui.SetVisibility(true, btnSaveTempFilter, btnCanel);
                    // readonly=true (any case) turns the picker into a view of the current
                    // conditions with a Close button and no save button.
                    if ("true".Equals(Request["readonly"], StringComparison.OrdinalIgnoreCase))
                    {
                        Page.Title = "条件";
                        header.InnerText = "条件：";
                        ui.SetVisibility(false, btnSaveTempFilter, divPrompt);
                        btnCanel.Text = "关闭";
                    }

                    // Session key shared with btnSaveTempFilter_Click, so the picker reads back
                    // the same temporary filter it wrote; TempFilter is used when the caller
                    // passes no SessionName.
                    string tfSessionName;//Session.key值
                    if (Request["SessionName"] != null)
                        tfSessionName = Request["SessionName"];
                    else
                        tfSessionName = "TempFilter";

                    // The session value is cast directly, so it must be a Filter; it is loaded
                    // only when it belongs to this template.
                    if (Session[tfSessionName] != null)
                    {
                        Filter tempFilter = (Filter)Session[tfSessionName];
                        if (tempFilter.TempletID == tid)
                        {
                            InitFilter(tempFilter);
                        }
                    }

                    // Set after the general branch above, so in temp mode Enter triggers saving
                    // the temporary filter instead of searching.
                    form1.DefaultButton = btnSaveTempFilter.UniqueID;
                }
                // setAutoCheck is client script registered on every first load, whatever the mode.
                ClientScript.RegisterStartupScript(this.GetType(), "initAutoCheck", "setAutoCheck();", true);

                // The help popup is left out of the two embedded modes.
                if (mode != "temp" && mode != "fixedFinder")
                    ui.ProcessPopHelp("advsearch");

                if (string.IsNullOrEmpty(mode))
                    header.InnerText = "搜索" + t.Name + "：";
            }
            else
            {
                // Postbacks skip all of the setup above but still need t, because the event
                // handlers run after Page_Load and read it.
                t = Templets.getTempletById(tid);
            }

            // btnOpera posts back asynchronously, so layout operations dispatched to OperaLayout
            // refresh only their update panels.
            sm.RegisterAsyncPostBackControl(btnOpera);
        }

        /// <summary>
        /// 绑定变量（用于插入条件）
        /// </summary>
        /// <param name="fields">字段</param>
        private void BindVarsList(List<Field> fields)
        {
            // Each entry's value is the token inserted into a condition value: [FieldName] for
            // custom fields, [AttrName] for base attributes and $Name$ for special variables;
            // BuildFilter's regex accepts the bracket and dollar forms in numeric and date
            // conditions.
            foreach (Field f in fields)
            {
                ddlVars.Items.Add(new ListItem(f.Name, "[" + f.FieldName + "]"));
            }

            //属性字段
            string[] attrNames = Enum.GetNames(typeof(BaseAttribute));
            foreach (string attrName in attrNames)
            {
                BaseAttribute ba = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), attrName);
                ListItem li = new ListItem(Fields.getBaseAttrName(ba), "[" + attrName + "]");
                ddlVars.Items.Add(li);
            }

            //特殊变量（$str$表达的变量）
            string[] var = Enum.GetNames(typeof(Variable));
            foreach (string v in var)
            {
                string vn = "$" + v + "$";
                // The display text comes from Data.ReplaceVarText on the $Name$ token, while the
                // value keeps the raw token.
                ListItem li = new ListItem(Data.ReplaceVarText(vn), vn);
                // The special class lets the client tell variables apart from field references.
                li.Attributes["class"] = "special";

                ddlVars.Items.Add(li);
            }
        }

        /// <summary>
        /// 保存临时过滤器（在公共选择器时使用）
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void btnSaveTempFilter_Click(object sender, EventArgs e)
        {
            // Builds the filter from the slots and stores it under the same session key Page_Load
            // reads in temp mode, then tells the opener which key holds it.
            Filter tempFilter = BuildFilter();
            string tfSessionName;//Session.key值
            if (Request["SessionName"] != null)
                tfSessionName = Request["SessionName"];
            else
                tfSessionName = "TempFilter";
            Session[tfSessionName] = tempFilter;

            // The key is escaped with JsString because it comes from the request and is placed
            // inside a single-quoted script string.
            ScriptManager.RegisterStartupScript(
                up, this.GetType(), "CloseWin", "filterSetted('" + JsString(tfSessionName) + "');", true
                );
        }

        /// <summary>
        /// 转换为可放入javascript单/双引号字符串中的文本
        /// </summary>
        private static string JsString(string s)
        {
            if (string.IsNullOrEmpty(s))
                return "";
            StringBuilder sb = new StringBuilder(s.Length);
            foreach (char c in s)
            {
                switch (c)
                {
                    // The backslash has to be escaped too, otherwise a trailing backslash would
                    // escape the closing quote of the literal.
                    case '\\': sb.Append("\\\\"); break;
                    case '\'': sb.Append("\\'"); break;
                    case '"': sb.Append("\\\""); break;
                    case '\r': sb.Append("\\r"); break;
                    case '\n': sb.Append("\\n"); break;
                    case '<': sb.Append("\\u003c"); break;
                    case '>': sb.Append("\\u003e"); break;
                    case '&': sb.Append("\\u0026"); break;
                    // U+2028 and U+2029 count as line terminators in older JavaScript string
                    // literals, so they are escaped like \r and \n.
                    case '\u2028': sb.Append("\\u2028"); break;
                    case '\u2029': sb.Append("\\u2029"); break;
                    default: sb.Append(c); break;
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// 初始化过滤器
        /// </summary>
        /// <param name="filter">过滤器</param>
        private void InitFilter(Filter filter)
        {
            // Inverse of BuildFilter: the n-th stored condition goes into slot n, whichever slot
            // it was built from, so gaps between used slots close up on reload.
            List<Field> fields = Fields.getFields(filter.TempletID, false, false);
            int k = filter.Filters.Count;
            for (int i = 1; i <= k; i++)
            {
                FilterCondition cond = filter.Filters[i - 1];

                //---显示条件
                CheckBox cb = (CheckBox)this.FindControl("cb" + i);
                // The slot is ticked and its block's class cleared so the loaded condition shows
                // as an active slot.
                cb.Checked = true;
                HtmlGenericControl exp = (HtmlGenericControl)this.FindControl("Cond" + i);
                exp.Attributes["class"] = "";

                DropDownList dplFileds = (DropDownList)this.FindControl("dplFileds" + i);
                DropDownList dplOper = (DropDownList)this.FindControl("dplOper" + i);
                TextBox tb1 = (TextBox)this.FindControl("tb1_" + i);
                TextBox tb2 = (TextBox)this.FindControl("tb2_" + i);
                DropDownList dplYN = (DropDownList)this.FindControl("dplYN" + i);

                //选择正确的字段
                if (Fields.IsAttrField(cond.FieldName))
                {
                    Util.TrySetListValue(dplFileds, cond.FieldName);
                }
                else
                {
                    Field field = fields.Find(delegate(Field field2)
                    {
                        return field2.FieldName == cond.FieldName;
                    });
                    if (field != null)
                    {
                        Util.TrySetListValue(dplFileds, field.ID.ToString());
                    }
                    else//找不到字段，可能是系统设置已修改但未同步本过滤器中的设置
                    {
                        // Registered under a single key, so several missing fields in one filter
                        // give just one alert, since a duplicate startup script key is ignored.
                        ClientScript.RegisterStartupScript(this.GetType(), "ErrPrompt",
                            "alert('条件所涉及的字段之一已不存在！请修正条件设置。');", true);
                    }
                }

                // A DateSpanIs condition whose Value1 is JSON was written by BuildFilter's
                // date-part branch; the DatePart name selects one of the Previous…Future items and
                // the section list shows the unit.
                if (cond.Operator == CondOperator.DateSpanIs && cond.Value1.StartsWith("{"))
                {
                    DateSpan ds = Util.JsonDeserialize<DateSpan>(cond.Value1);
                    dplOper.SelectedValue = ds.DatePart.ToString();

                    // Only Last and Future carry a count, which goes back into the third text box.
                    if (ds.DatePart == DatePart.Last || ds.DatePart == DatePart.Future)
                    {
                        TextBox tb3 = (TextBox)this.FindControl("tb3_" + i);
                        tb3.Text = ds.SectionNum.ToString();
                    }

                    DropDownList d = (DropDownList)this.FindControl("d_" + i);
                    Util.TrySetListValue(d, ds.DateSection.ToString());
                }
                else
                {
                    //读取条件
                    dplOper.SelectedValue = cond.Operator.ToString();
                    tb1.Text = cond.Value1;
                    tb2.Text = cond.Value2;
                    dplYN.SelectedValue = cond.BoolValue.ToString().ToLower();
                }

                //设置前置关系
                if (i > 1)
                {
                    // LogicOperators[i-2] joins conditions i-1 and i and is shown on rbl(i-1);
                    // with three conditions, entry 0 goes to rbl1 and entry 1 to rbl2.
                    RadioButtonList rbl = (RadioButtonList)this.FindControl("rbl" + (i - 1));
                    rbl.SelectedValue = filter.LogicOperators[i - 2].ToString().ToLower();//以前一个条件设置为准，实际上，界面上的最大一个条件的二元运算符是无用的
                }
            }
            // An empty filter leaves even the first slot unticked.
            if (k == 0)
                cb1.Checked = false;
            // With all five slots in use there is nothing left to add, so the add-condition link
            // is hidden.
            if (k > 4)
                addCond.Style["display"] = "none";

            //显示过滤器名称
            tbFilterName.Text = filter.Name;
            // The filter stores Visible, while the check box means hide, so the value is inverted
            // both here and in SaveFilter.
            cbFilterHide.Checked = !filter.Visible;

            //根据已加载的条件重新绑定下拉列表
            ClientScript.RegisterStartupScript(this.GetType(), "initFilter", "InitFilter();", true);
        }

        /// <summary>
        /// 保存过滤器
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void SaveFilter(object sender, EventArgs e)
        {
            // The right is checked again on the postback itself, since hiding menuSave does not
            // stop the event from being posted.
            if (!Power.EnDataAdmin(tid, Power.getTempletPower(tid)))
                throw new Exception(ui.getNoRightMsg());
            Filter filter = BuildFilter();
            //对过滤器进行测试，以保证它是有效的
            try
            {
                // A trial query makes sure the conditions run before anything is saved; any
                // failure comes back as an exception with an invalid-filter prefix and nothing is
                // stored.
                Data.GetObjIndexes(new getData_setting(GettingDataWay.CondSetting, filter), false);
            }
            catch (Exception exp)
            {
                throw new Exception("过滤器设置无效：" + exp.Message);
            }

            //保存过滤器
            string filtername = tbFilterName.Text.Trim();
            if (filtername == "")
                throw new Exception("必须输入过滤器名称！");
            filter.Name = filtername;
            filter.Visible = !cbFilterHide.Checked;
            // TempletID is taken from the tid request value again instead of relying on
            // BuildFilter's field.
            filter.TempletID = int.Parse(Request["tid"]);
            Templets.SaveFilter(filter);

            //提示
            if (Request["mode"] == "addFilter" || Request["mode"] == "editFilter")
            {
                filterAttr.RegisterScript("location = 'filters.aspx?tid=" + filter.TempletID + "';");
            }
            else
            {
                filterAttr.RegisterScript("ShowMsgPop('保存过滤器成功！ <a href=\"filters.aspx?tid=" + filter.TempletID + "\">管理过滤器</a>');");
                filterAttr.Hide();
            }
        }

        /// <summary>
        /// 初始化条件区
        /// </summary>
        /// <param name="fields">有序字段</param>
        private void Initial(List<Field> fields)
        {
            // Every condition slot gets the same list: custom fields first with their numeric ID
            // as value, then base attributes with their enum name as value; BuildFilter tells them
            // apart by whether the value parses as an int.
            DropDownList[] dplArray = new DropDownList[5] { dplFileds1, dplFileds2, dplFileds3, dplFileds4, dplFileds5 };
            // Condition fields follow the field order of the list view layout.
            Fields.SortFields(fields, LayoutType.ViewList);//条件字段随列表视图缺省字段设置
            if (fields.Count == 0)
            {
                ToShowMsg("没有可用的字段！", PromptType.Info);
            }
            foreach (DropDownList dplFileds in dplArray)
            {
                dplFileds.Items.Clear();
                foreach (Field f in fields)//字段列表赋值
                {
                    DbType dbType = Fields.getDbtype(f);
                    ListItem li = new ListItem(f.Name, f.ID.ToString());
                    // dbType, fType and strFormat are item attributes read by client script to
                    // pick operators and value formats for the chosen field.
                    li.Attributes.Add("dbType", dbType.ToString());//控件库类型
                    DataType df_dataType = Fields.getDataType(f);
                    // Only the two computed data types get fType, which the client uses to tell
                    // them from ordinary fields.
                    if (df_dataType == DataType.Computer || df_dataType == DataType.DropDownComputer)
                        li.Attributes.Add("fType", df_dataType.ToString());//如果是计算字段或公式字段，则增加类型属性
                    if (dbType == DbType.DateTime)
                    {
                        li.Attributes.Add("strFormat", Time.getFormat(Fields.getDateTimeType(f), false));
                    }
                    dplFileds.Items.Add(li);
                }

                //加属性字段
                string[] attrNames = Enum.GetNames(typeof(BaseAttribute));
                foreach (string attrName in attrNames)
                {
                    BaseAttribute ba = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), attrName);
                    ListItem li = new ListItem(Fields.getBaseAttrName(ba), attrName);
                    // Attributes get their database type from Fields.getAttrDbType, with the
                    // Time.Normal format used for every date attribute.
                    DbType t = Fields.getAttrDbType(attrName);
                    li.Attributes.Add("dbType", t.ToString());//控件库类型
                    if (t == DbType.DateTime)
                    {
                        li.Attributes.Add("strFormat", Time.Normal);
                    }
                    dplFileds.Items.Add(li);
                }

                // Each slot starts on the first field, and changing it calls the client
                // FiledsChged.
                dplFileds.SelectedIndex = 0;
                dplFileds.Attributes.Add("onchange", "FiledsChged(this)");
            }

            //运算符列表
            dplArray = new DropDownList[5] { dplOper1, dplOper2, dplOper3, dplOper4, dplOper5 };
            // Thirteen operators are bound; with a plain enum list and no text or value field,
            // each item's text and value is the enum name, which BuildFilter turns back with
            // Enum.Parse.
            List<CondOperator> lc = new List<CondOperator>();
            lc.Add(CondOperator.包含); lc.Add(CondOperator.不包含); lc.Add(CondOperator.等于);
            lc.Add(CondOperator.NonEqual); lc.Add(CondOperator.大于); lc.Add(CondOperator.NonMore);
            lc.Add(CondOperator.小于); lc.Add(CondOperator.NonLess); lc.Add(CondOperator.DateSpanIs);
            lc.Add(CondOperator.SectionName); lc.Add(CondOperator.Value);
            lc.Add(CondOperator.最大的); lc.Add(CondOperator.Bottom);

            foreach (DropDownList dpl in dplArray)
            {
                dpl.DataSource = lc;
                dpl.DataBind();
                ListItem li;
                // The five date-part items use DatePart names as values, which BuildFilter
                // recognises case-insensitively and turns into a DateSpanIs condition; the
                // DatePart class marks them for the client.
                li = new ListItem("在上…", "Previous");
                li.Attributes["class"] = "DatePart";
                dpl.Items.Add(li);
                li = new ListItem("在本…", "Current");
                li.Attributes["class"] = "DatePart";
                dpl.Items.Add(li);
                li = new ListItem("在下…", "Next");
                li.Attributes["class"] = "DatePart";
                dpl.Items.Add(li);
                li = new ListItem("在过去…", "Last");
                li.Attributes["class"] = "DatePart";
                dpl.Items.Add(li);
                li = new ListItem("在未来…", "Future");
                li.Attributes["class"] = "DatePart";
                dpl.Items.Add(li);
                dpl.Attributes.Add("onchange", "symChged(this);");
            }

            dplArray = new DropDownList[5] { d_1, d_2, d_3, d_4, d_5 };
            foreach (DropDownList dpl in dplArray)
            {
                // The d_ lists hold the date section units used together with the date-part
                // operators.
                ui.GenerateDateSectionList(dpl);
            }
        }

        /// <summary>
        /// Reads the five slots into a new Filter for tid; unticked slots are skipped, each
        /// condition records its slot number in CondIndex, and any invalid input throws with a
        /// message naming the condition.
        /// </summary>
        protected Filter BuildFilter()
        {
            Filter filter = new Filter();
            filter.TempletID = tid;
            // Values matching this are let through the numeric and date checks: $UserName$,
            // $UserUnit$ followed by digits, $Now$, $UserRealName$, $UserIP$, or a bracketed 2–20
            // word-character token, e.g. $userunit2$ or [Price].
            Regex regex = new Regex(@"^((\$(UserName|(UserUnit\d*)|Now|UserRealName|UserIP)\$)|(\[\w{2,20}\]))$", RegexOptions.IgnoreCase);//这里临时生成Regex实例
            for (byte i = 1; i <= 5; i++)//遍历5个条件块
            {
                DropDownList dplFileds = (DropDownList)this.FindControl("dplFileds" + i);
                CheckBox opts = (CheckBox)this.FindControl("cb" + i);

                if (opts.Checked)//有一个选中就算启用过滤器
                {
                    FilterCondition c = new FilterCondition();
                    int fid;
                    // A numeric value is a custom field ID; the field is looked up again so a
                    // field deleted since the page loaded is reported instead of saved.
                    if (int.TryParse(dplFileds.SelectedValue, out fid))
                    {
                        Field f = Fields.getFieldById(fid);
                        if (f == null)
                            throw new Exception("条件所涉及的字段已被删除！");
                        c.FieldName = f.FieldName;
                    }
                    else
                    {
                        // A non-numeric value is a base attribute name: LastModified gets the
                        // Attribute type, SecLevel Numeric, and every other attribute Text.
                        c.FieldName = dplFileds.SelectedValue;
                        if (c.FieldName == "LastModified")
                        {
                            c.DataType = DataType.Attribute;
                        }
                        else if (c.FieldName == "SecLevel")
                        {
                            c.DataType = DataType.Numeric;
                        }
                        else
                        {
                            #region 检查属性字段的条件值设置是否合理
                            // Builder and LastMender hold user names, so a $UserRealName$ value
                            // (trimmed, any case) is refused for them.
                            if (c.FieldName == "Builder" || c.FieldName == "LastMender")
                            {
                                if ("$UserRealName$".Equals(((TextBox)this.FindControl("tb1_" + i)).Text.Trim(), StringComparison.OrdinalIgnoreCase))
                                {
                                    throw new Exception("条件设置错误：" + dplFileds.SelectedItem.Text + "字段实际存储的是用户名（尽管可能显示的实名），不应该以用户实名作为条件！");
                                }
                            }
                            #endregion

                            c.DataType = DataType.Text;
                        }
                    }
                    c.CondIndex = i;

                    string op;			//此时的Operator,如果是时间段选择运算符,是"Date"
                    DbType sType;		//数据库储存时,是属性字段还是自定义字段

                    #region 设置 sType
                    // Second lookup of the same value, now setting the storage type used to
                    // validate values; for custom fields it also sets DataType from the field.
                    if (int.TryParse(dplFileds.SelectedValue, out fid))
                    {
                        Field f = Fields.getFieldById(fid);
                        if (f == null)
                            throw new Exception("条件所涉及的字段已被删除！");

                        c.DataType = Fields.getDataType(f);
                        sType = Fields.getDbtype(f);
                    }
                    else
                    {
                        sType = Fields.getAttrDbType(dplFileds.SelectedValue);
                    }
                    #endregion

                    DropDownList dpl = (DropDownList)this.FindControl("dplOper" + i);
                    op = dpl.SelectedValue;
                    // Any DatePart name chosen as operator (Previous, Current, Next, Last, Future)
                    // becomes DateSpanIs with a JSON DateSpan in Value1, and is allowed only on
                    // date fields.
                    if(Util.ArrayContains(Enum.GetNames(typeof(DatePart)), op, StringComparer.OrdinalIgnoreCase))
                    {
                        //设置时间段
                        if (sType != DbType.DateTime)
                            throw new Exception("条件" + i + "逻辑错误！");

                        c.Operator = CondOperator.DateSpanIs;
                        DateSpan ds = new DateSpan();
                        ds.DatePart = (DatePart)Enum.Parse(typeof(DatePart), op);

                        DropDownList d = (DropDownList)this.FindControl("d_" + i);
                        ds.DateSection = (DateSection)Enum.Parse(typeof(DateSection), d.SelectedValue);

                        // Last and Future need a positive count from the third box: 3 is stored as
                        // SectionNum, 0 fails the logic check and an empty box fails as
                        // incomplete.
                        if (ds.DatePart == DatePart.Last || ds.DatePart == DatePart.Future)
                        {
                            TextBox tb3 = (TextBox)this.FindControl("tb3_" + i);
                            int n;
                            if (!int.TryParse(tb3.Text.Trim(), out n))
                            {
                                throw new Exception("条件" + i + "设置不完整！");
                            }

                            if (n < 1)
                            {
                                throw new Exception("字段“" + dplFileds.SelectedItem.Text + "”条件设置不合逻辑！");
                            }

                            ds.SectionNum = n;
                        }
                        c.Value1 = Util.JsonSerialiaze(ds);
                    }
                    else
                    {
                        c.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), op);
                        //设置数据
                        if (c.Operator == CondOperator.最大的 || c.Operator == CondOperator.Bottom)
                        {
                            c.Value1 = ((TextBox)this.FindControl("tb1_" + i)).Text.Trim();
                            int j;
                            if (!string.IsNullOrEmpty(c.Value1) && int.TryParse(c.Value1, out j) && j >= 1 && j <= 10000)
                            {
                            }
                            else
                            {
                                throw new Exception("条件" + i + "中必须输入介于1到10000之间的数字！");
                            }
                        }
                        else
                        {
                            // Other operators keep both trimmed values and the yes/no choice as a
                            // bool that is true only for the value "true".
                            c.Value1 = ((TextBox)this.FindControl("tb1_" + i)).Text.Trim();
                            c.Value2 = ((TextBox)this.FindControl("tb2_" + i)).Text.Trim();
                            c.BoolValue = ((DropDownList)this.FindControl("dplYN" + i)).SelectedValue.ToLower() == "true";
                            // For numeric fields a non-empty Value1 must parse as a double or
                            // match the regex: 12.5 and [Price] pass, abc throws; Value2 is
                            // checked only for the DateSpanIs operator.
                            if (sType == DbType.Double)
                            {
                                double d;
                                if (!string.IsNullOrEmpty(c.Value1) && (!double.TryParse(c.Value1, out d)) && !regex.IsMatch(c.Value1))
                                {
                                    throw new Exception("条件" + i + "中只能输入数字作为搜索关键字！");
                                }

                                if (c.Operator == CondOperator.DateSpanIs && (!string.IsNullOrEmpty(c.Value2)) && (!double.TryParse(c.Value2, out d) && !regex.IsMatch(c.Value2)))
                                {
                                    throw new Exception("条件" + i + "中只能输入数字作为搜索关键字！");
                                }
                            }
                            else if (sType == System.Data.DbType.DateTime)
                            {
                                DateTime d;
                                if (!string.IsNullOrEmpty(c.Value1) && (!DateTime.TryParse(c.Value1, out d)) && !regex.IsMatch(c.Value1))
                                {
                                    throw new Exception("条件" + i + "中只能输入日期或时间值作为搜索关键字！");
                                }

                                if (c.Operator == CondOperator.DateSpanIs && (!string.IsNullOrEmpty(c.Value2)) && (!DateTime.TryParse(c.Value2, out d) && !regex.IsMatch(c.Value2)))
                                {

                                    throw new Exception("条件" + i + "中只能输入日期或时间值作为搜索关键字！");
                                }
                            }
                            else if (c.Operator == CondOperator.DateSpanIs)
                            {
                                if (c.Value1 == "" || c.Value2 == "")
                                    throw new Exception("条件" + i + "设置不完整！");
                            }
                        }
                    }

                    filter.Filters.Add(c);

                    //读取或运算值
                    if (filter.Filters.Count > 1)//第一个条件不用设置或还是和运算
                    {
                        RadioButtonList rbl = (RadioButtonList)this.FindControl("rbl" + (i - 1));
                        filter.LogicOperators.Add((LogicOperator)Enum.Parse(typeof(LogicOperator), rbl.SelectedValue, true));
                    }
                }
            }
            return filter;
        }

        protected void doSearch(object sender, EventArgs e)
        {
            // Runs the built filter with the default sort; a failing query or zero matches is
            // reported by throwing, and nothing is cached or logged in those cases.
            Filter filter = BuildFilter();

            getData_setting gds = new getData_setting(GettingDataWay.CondSetting, filter);
            gds.SortSetting = t.ViewSetting.DefaultSort;
            gds.Description = "《" + t.Name + "》- 搜索结果";

            List<ObjIndex> objIndexes = null;
            try
            {
                objIndexes = Data.GetObjIndexes(gds, false);
            }
            catch (Exception exp)
            {
                throw new Exception("搜索设置错误：" + exp.Message);
            }

            if (objIndexes.Count == 0)
            {
                throw new Exception("没有匹配的结果！");
            }
            Users.OperaLog("搜索《" + t.Name + "》");
            Data.CacheObjIndexes(objIndexes, gds);

            string jumpPage;
            // One match leads to its detail page and several to the default view page, the same
            // choice applyFilter makes in Page_Load.
            if (objIndexes.Count == 1)
            {
                jumpPage = "detail.aspx?tid=" + tid.ToString() + "&rid=" + objIndexes[0].RecordID;
            }
            else//有多个记录，跳转到视图页
            {
                jumpPage = ui.getViewPage(t.ViewSetting.DefaultView);
            }

            if (Request["mode"] == "fixedFinder")
            {
                // The finder stores its filter for the next load of this page in fixedFinder mode
                // and navigates its parent window by script, since it works inside an update
                // panel.
                Session["FixedFinder"] = filter;
                ScriptManager.RegisterStartupScript(up, this.GetType(),
                    "toResult", "parent.location='" + jumpPage + "';", true);
            }
            else
            {
                Response.Redirect(jumpPage);
            }
        }

        protected void SaveasShortcut(object sender, EventArgs e)
        {
            Filter filter = BuildFilter();

            // The shortcut name arrives as the postback event argument filled by the client
            // prompt; characters illegal in file names are replaced, and a name left empty is
            // refused.
            string shortcutName = Request.Form[postEventArgumentID];//获取回发参数，其实是一个弹出对话框中输入的参数，用来作为快捷方式的名字传过来的
            shortcutName = Util.SpecificCharsProcess(shortcutName, Util.SpecificChars.FileNameIllegalChars, Util.SpecificCharsProcessMode.Replace);
            if (string.IsNullOrEmpty(shortcutName))
            {
                throw new Exception("请输入有效的快捷方式名称！");
            }

            filter.Name = shortcutName;

            getData_setting gds = new getData_setting(GettingDataWay.CondSetting, filter);
            // Sort and description come from the filter's template, and a trial query has to
            // succeed before the shortcut is added.
            gds.SortSetting = Templets.getDefaultSort(filter.TempletID);
            gds.Description = "《" + Templets.getAttribute(filter.TempletID, "Name") + "》- " + shortcutName;

            try
            {
                Data.GetObjIndexes(gds, false);
            }
            catch (Exception exp)
            {
                throw new Exception("搜索条件设置错误：" + exp.Message);
            }

            Shortcut s = new Shortcut(shortcutName, gds);
            ui.AddShortcut(s);
            ScriptManager.RegisterStartupScript(upSc, this.GetType(), "saveOk", "shortcutAdded();", true);
        }

        protected void SaveLayout(object sender, EventArgs e)
        {
            // Placeholders arrive as a comma-separated list of condition numbers, e.g. "1,3" gives
            // [1, 3]; empty entries are dropped and a non-number makes int.Parse throw.
            if (!Power.EnDataAdmin(tid, Power.getTempletPower(tid)))
                throw new Exception(ui.getNoRightMsg());
            string strArray = Request.Form[postEventArgumentID];
            string[] strs = strArray.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            List<int> layoutPlaceholders = new List<int>();
            foreach (string s in strs)
                layoutPlaceholders.Add(int.Parse(s));
            if (layoutPlaceholders.Count == 0)
                throw new Exception("至少要指定一个占位条件！");

            string layoutName = tbTitle.Text.Trim();
            if (string.IsNullOrEmpty(layoutName))
            {
                throw new Exception("请输入版式名称！");
            }

            SearchLayout layout = new SearchLayout();
            // A template with no Search gets a new one and the name is used as entered.
            if (t.Search == null)
            {
                t.Search = new Search();
                layout.Name = layoutName;
            }
            else
            {
                // An existing name gets a number appended: if Sales exists the layout becomes
                // Sales1, and if that exists too, Sales2.
                string name = layoutName;
                int i = 1;
                while (t.Search.FindLayout(name) != null)
                {
                    name = layoutName + i.ToString();
                    i = i + 1;
                }
                layout.Name = name;
            }
            layout.Filter = BuildFilter();
            layout.PlaceHolders = layoutPlaceholders;
            // A layout may not have more placeholders than the filter it saves has conditions.
            if (layout.Filter.Filters.Count < layoutPlaceholders.Count)
                throw new Exception("意外错误：点位条件数量超过了条件总数！");

            if (t.Search.Layouts == null)
                t.Search.Layouts = new List<SearchLayout>();
            t.Search.Layouts.Add(layout);

            // After saving, the layout menu and the rule editor's list are rebuilt so the new
            // layout appears without reloading.
            Templets.Update(t);
            UpdateLayoutMenu();
            BindLayoutList();
            // The name is HTML-encoded for the message and then escaped for the single-quoted
            // script string.
            addl.RegisterScript("ShowMsgPop('已保存为版式\"" + JsString(System.Web.HttpUtility.HtmlEncode(layout.Name)) + "\"！');");
            addl.Hide();
        }

        /// <summary>
        /// 更新界面中的版式菜单
        /// </summary>
        private void UpdateLayoutMenu()
        {
            string mode = Request["mode"];
            // The layout button and menu are hidden while editing filters; otherwise the button
            // shows only when at least one layout exists.
            if (mode == "addFilter" || mode == "editFilter")
            {
                ui.SetVisibility(false, btnLayout, layouts);
            }
            else
            {
                bool show = t.Search != null && t.Search.Layouts != null && t.Search.Layouts.Count > 0;
                bool changed = btnLayout.Visible != show;
                btnLayout.Visible = show;
                if(show)
                    ui.UpdatePanelContent(layouts, getLayoutsMenuHtml());
                // The outer panel is refreshed only when the button's visibility changed; the menu
                // content is pushed into its own panel.
                if (changed)
                    up.Update();
            }
        }

        /// <summary>
        /// 取得菜单html（版式管理按钮等）
        /// </summary>
        private string getLayoutsMenuHtml()
        {
            // Each layout links to search.aspx with its URL-encoded name as the layout value; this
            // is reached only when t.Search has layouts, so t.Search is not null here.
            string linkFormat = "search.aspx?tid=" + tid.ToString() + "&layout=";
            StringBuilder sb = new StringBuilder();

            velleno.Model.TempletPower power = Power.getTempletPower(t.ID);
            if (power.MainPower == OperatePower.ControlAll)
            {
                sb.Append("<a accesskey=\"M\" class=\"manage\" href=\"#\" onclick=\"return manageLayout();\">版式管理　　Alt+M</a>");
            }

            List<SearchLayout> layouts = t.Search.Layouts;
            if (layouts != null && layouts.Count > 0)
            {
                // The separator is added only when the manage link precedes it.
                if(power.MainPower == OperatePower.ControlAll)
                    sb.AppendLine("<div></div>");//分隔线菜单项
                foreach (SearchLayout layout in layouts)
                {
                    // The name is URL-encoded in the link and passed through Util.ToHtml for the
                    // visible text.
                    sb.Append("<a href=\"" + linkFormat + System.Web.HttpUtility.UrlEncode(layout.Name) + "\">" + Util.ToHtml(layout.Name) + "</a>");
                }
            }
            return sb.ToString();
        }

        protected void BindLayoutsAndRules()
        {
            // Rebuilds the management table: a first row for the built-in advanced search, checked
            // when no default layout is set, then one row per layout.
            phLayouts.Controls.Clear();
            string tableString = "<tr layoutid=''><td class='left gray'>高级搜索</td><td><input id='l0' type='radio'"
                + (!string.IsNullOrEmpty(t.Search.DefaultLayout) ? "" : "checked='checked'")
                + " name='layouts' onclick='setDefault();' /><label for='l0'>默认</label></td><td class='gray'>/</td><td class='gray'>/</td><td class='hide'>系统默认的搜索界面</td></tr>";
            StringBuilder sb = new StringBuilder(tableString);
            if (t.Search.Layouts != null)
            {
                foreach (SearchLayout layout in t.Search.Layouts)
                {
                    // Using the builder's current length in the radio id gives each row a
                    // different id, because the builder grows with every row.
                    string id = "l" + sb.Length;
                    // layoutid carries the Base64-encoded name, which OperaLayout decodes for
                    // setting the default, deleting and renaming.
                    sb.AppendLine("<tr layoutid='" + Util.EncodeBase64(layout.Name) + "'><td class='left'>"
                        + System.Web.HttpUtility.HtmlEncode(layout.Name) + "</td><td><input id='" + id + "' type='radio'"
                        + (layout.Name == t.Search.DefaultLayout ? "checked='checked'" : "")
                        + " name='layouts' onclick='setDefault();' /><label for='" + id + "'>默认</label></td><td><a href='###' onclick='rename();'>更名</a></td><td><img src='images/del.gif' onclick='delLayout();' title='删除版式' /></td><td class='hide'>"
                        +ui.getLayoutDescription(tid,layout)
                        + "</td></tr>");
                }
            }
            phLayouts.Controls.Add(new LiteralControl(sb.ToString()));

            BindDefaultRules();
            manage.Update();
        }

        private void BindDefaultRules()
        {
            List<DefaultLayoutRule> rules = t.Search.DefaultLayoutRules;
            StringBuilder sb = new StringBuilder();
            if (rules != null && rules.Count > 0)
            {
                foreach (DefaultLayoutRule rule in rules)
                {
                    string item = "<li><a href='#' title='点击查看或编辑' onclick='return editRule(\"" + rule.ID + "\");'>";

                    // Only rules with at least one role are listed; their joined roles pass
                    // through Util.TrimStr with 13 before encoding.
                    if (rule.Roles != null && rule.Roles.Length > 0)
                    {
                        item += System.Web.HttpUtility.HtmlEncode(Util.TrimStr(Util.ListToString(rule.Roles, "、", false, false), 13)) + "：";
                        // An empty DefaultLayout means the built-in advanced search, matching the
                        // empty-value item added to ddlAll.
                        if (string.IsNullOrEmpty(rule.DefaultLayout))
                        {
                            item += "高级搜索";
                        }
                        else
                        {
                            item += System.Web.HttpUtility.HtmlEncode(rule.DefaultLayout);
                        }
                        sb.Append(item + "</a> <a href='#' onclick='return delRule(\"" + rule.ID + "\");' title='删除' class='del'>×</a></li>");
                    }
                }
            }
            olRules.InnerHtml = sb.ToString();
        }

        protected void SaveRule(object sender, EventArgs e)
        {
            // The rule id in view state picks between adding (empty, set by ToAddRule) and editing
            // (set by ShowRule).
            string ruleid = ViewState["RuleID"] as string;
            if (t.Search.DefaultLayoutRules == null)
            {
                t.Search.DefaultLayoutRules = new List<DefaultLayoutRule>();
            }

            DefaultLayoutRule rule;
            if (string.IsNullOrEmpty(ruleid))
            {
                rule = new DefaultLayoutRule();
            }
            else
            {
                rule = t.Search.DefaultLayoutRules.Find(delegate(DefaultLayoutRule item) { return item.ID == ruleid; });
                if (rule == null)
                {
                    throw new Exception("找不到正在编辑的规则！");
                }
            }

            string roles = tbRoles.Text.Trim();
            // Roles may be separated by ASCII or full-width semicolons and commas or by 、; e.g.
            // "a；b,,c" gives a, b and c, and an all-separator entry is refused.
            string[] roleLs = roles.Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            if (roleLs.Length == 0)
                throw new Exception("请指定一个或多个角色！");
            rule.Roles = roleLs;

            string layout = ddlAll.SelectedValue;
            rule.DefaultLayout = layout;

            // An edited rule is already in the list and changed in place, so only a new rule is
            // added.
            if (string.IsNullOrEmpty(ruleid))
            {
                t.Search.DefaultLayoutRules.Add(rule);
            }
            Templets.Update(t);

            BindLayoutsAndRules();
            this.rule.Hide();
        }

        protected void ToAddRule(object sender, EventArgs e)
        {
            // Clearing the rule id makes the next SaveRule create a new rule.
            ViewState["RuleID"] = null;
            tbRoles.Text = "";
            BindLayoutsAndRules();
            rule.Show();
        }

        private void ShowRule(List<DefaultLayoutRule> rules, string ruleid)
        {
            string id = ruleid;
            // The id is stored before the lookup, so the following SaveRule edits this rule.
            ViewState["RuleID"] = id;

            DefaultLayoutRule rule = null;
            if (rules != null && rules.Count > 0)
            {
                rule = rules.Find(delegate(DefaultLayoutRule item) { return item.ID == id; });
            }
            if (rule == null)
            {
                throw new Exception("找不到指定的规则！");
            }

            Util.TrySetListValue(ddlAll, rule.DefaultLayout);
            if (rule.Roles != null && rule.Roles.Length > 0)
            {
                tbRoles.Text = Util.ListToString(rule.Roles, "、", false, false);
            }
            else
            {
                tbRoles.Text = "";
            }
            this.rule.Show();
        }

        private void DelRule(string ruleid)
        {
            if (t.Search.DefaultLayoutRules != null)
            {
                // Every rule with the id is removed; the template is saved only when it has a rule
                // list.
                t.Search.DefaultLayoutRules.RemoveAll(delegate(DefaultLayoutRule item) { return item.ID == ruleid; });
                Templets.Update(t);
            }

            BindLayoutsAndRules();
        }

        private void BindLayoutList()
        {
            if (t.Search != null)
            {
                // The rule editor's list holds layout names as both text and value, plus an
                // empty-value item for advanced search.
                ddlAll.DataSource = t.Search.Layouts;
                ddlAll.DataTextField = "Name";
                ddlAll.DataValueField = "Name";
                ddlAll.DataBind();
                ddlAll.Items.Add(new ListItem("高级搜索", ""));

                // On postbacks the rule popup is refreshed explicitly so the rebound list reaches
                // the browser.
                if (IsPostBack)
                    rule.Update();
            }
        }

        protected void OperaLayout(object sender, EventArgs e)
        {
            // Every layout operation needs ControlAll; the event argument has the form
            // action_value, split on the underscore, with an empty value when there is none.
            if (Power.getTempletPower(tid).MainPower != OperatePower.ControlAll)
                throw new Exception(ui.getNoRightMsg());
            string argName = Request.Form[postEventArgumentID];
            string[] argAry = argName.Split('_');
            argName = argAry[0];
            string argValue = argAry.Length > 1 ? argAry[1] : "";

            switch (argName)
            {
                // default stores the Base64-decoded name as the default layout; an empty name
                // selects the built-in advanced search.
                case "default"://应用
                    argValue = Util.DecodeBase64(argValue);
                    t.Search.DefaultLayout = argValue;
                    Templets.Update(t);
                    manage.RegisterScript("ShowMsgPop('默认版式设置成功！');");
                    break;
                case "editRule"://编辑规则
                    ShowRule(t.Search.DefaultLayoutRules, argValue);
                    break;
                case "delRule"://删除规则
                    DelRule(argValue);
                    break;
                case "manage"://设置
                    BindLayoutsAndRules();
                    // The check box means changing is disabled, so it is the inverse of
                    // LayoutChangable; SwitchChange saves only when the value actually differs.
                    cbDisChange.Checked = !t.Search.LayoutChangable;
                    manage.Show();
                    break;
                case "SwitchChange":
                    bool changable = !cbDisChange.Checked;
                    if (changable != t.Search.LayoutChangable)
                    {
                        t.Search.LayoutChangable = changable;
                        Templets.Update(t);
                        manage.RegisterScript("ShowMsgPop('选项更改已保存！');");
                    }
                    break;
                // Deleting the default layout moves the default to the first remaining layout, or
                // to none, and drops every rule pointing at it.
                case "delete"://删除
                    argValue = Util.DecodeBase64(argValue);
                    Search ss = t.Search;
                    SearchLayout layout = ss.FindLayout(argValue);
                    if (layout != null)
                    {
                        ss.Layouts.Remove(layout);
                        if (ss.DefaultLayout == argValue)
                        {
                            if (ss.Layouts.Count > 0)
                                ss.DefaultLayout = ss.Layouts[0].Name;
                            else
                                ss.DefaultLayout = "";
                        }
                        if (ss.DefaultLayoutRules != null)
                        {
                            ss.DefaultLayoutRules.RemoveAll(delegate(DefaultLayoutRule item) { return item.DefaultLayout == argValue; });
                        }
                        Templets.Update(t);
                        BindLayoutsAndRules();
                        UpdateLayoutMenu();
                        BindLayoutList();
                        Users.OperaLog("删除《" + t.Name + "》的表单版式“" + argValue + "”");
                    }
                    // The message is registered even when no layout had that name.
                    manage.RegisterScript("ShowMsgPop('已删除版式“" + JsString(System.Web.HttpUtility.HtmlEncode(argValue)) + "”！');");
                    break;
                // Any other action is a rename: the first part is the Base64 new name and the
                // second the old name; a new name already in use is refused.
                default://重命名
                    argValue = Util.DecodeBase64(argValue);
                    string newName = Util.DecodeBase64(argName);
                    ss = t.Search;
                    layout = ss.FindLayout(newName);
                    if (layout != null)
                    {
                        throw new Exception("该版式名称已被使用！");
                    }

                    layout = ss.FindLayout(argValue);
                    if (layout != null)
                    {
                        layout.Name = newName;
                        // The default layout and any rules naming the old layout follow the
                        // rename, so their references stay valid.
                        if (ss.DefaultLayout == argValue)
                        {
                            ss.DefaultLayout = newName;
                        }
                        if (ss.DefaultLayoutRules != null)
                        {
                            foreach (DefaultLayoutRule rule in ss.DefaultLayoutRules)
                            {
                                if (rule.DefaultLayout == argValue)
                                    rule.DefaultLayout = newName;
                            }
                        }
                        Templets.Update(t);
                        BindLayoutsAndRules();
                        UpdateLayoutMenu();
                        BindLayoutList();
                    }
                    break;
            }
        }
    }
}
