/*
 * Shows one record of a template and lets the user design the record's detail view. On the first
 * request, Page_Load reads tid and rid, renders the record into column zones, and fills the
 * layout, rule and related-query lists. It then opens a free layout in the HTML editor ckHtml,
 * taken from the layout query value or from the last matching default-layout rule. Later postbacks
 * from update panels and pop dialogs each reload the template by tid, change one part of its
 * ViewSetting, pass it to Templets.Update and rebind the affected lists. Many handlers read their
 * argument from the form value keyed by postEventArgumentID. The query and rule dialogs carry the
 * edited item's ID between requests in ViewState, and a rule's condition in Session.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml.Linq;
using velleno.Model;
using velleno.DAL;
using velleno.BLL;
using System.Text;
using System.Text.RegularExpressions;
using velleno;
using System.Web.Script.Serialization;

namespace velleno.web
{
    /// <summary>
    /// v2.9.271 - 2014-3-28
    /// 表格版式 - listLayout.aspx
    /// 自由版式 - 本页
    /// （以下为第1个表格版式：listLayout.aspx）
    /// v2.8.263 - 2014-3-7 数字编辑时，Edit会自动变成“编辑”，会有视图中“编辑”会成为模糊匹配查询的可能，停止了本功能。
    /// v2.7.259 - 2014-2-24 版式名称增加边距属性；
    /// v2.7.250 - 2014-2-17 多个设置的描述词由“视图设置”改为“列表视图”；
    /// v2.7.249 - 2014-2-15
    /// </summary>
    public partial class detailLayout : MyPage
    {
        /// <summary>
        /// Template ID from the tid request value. Page fields do not survive between requests, so
        /// Page_Load parses it again on every request, and every handler below relies on that
        /// having happened first.
        /// </summary>
        private int tid;
        /// <summary>
        /// Record ID from the rid request value, parsed on each request like tid and used by the
        /// workflow lookup in BindRecord.
        /// </summary>
        private int rid;

        /// <summary>
        /// Typed view of the request's profile, obtained by casting Context.Profile to
        /// ProfileCommon.
        /// </summary>
        protected new global::ProfileCommon Profile
        {
            get { return ((global::ProfileCommon)(this.Context.Profile)); }
        }


        /// <summary>
        /// Current application instance cast to the generated global_asax type; the cast throws
        /// InvalidCastException if the instance is of another type.
        /// </summary>
        protected global::ASP.global_asax ApplicationInstance
        {
            get
            {
                return ((global::ASP.global_asax)(this.Context.ApplicationInstance));
            }
        }

        /// <summary>
        /// 页面初始化
        /// </summary>
        protected void Page_Load(object sender, System.EventArgs e)
        {
            // Only the first request builds the page; postbacks keep control state through
            // ViewState and only recover tid and rid in the else branch.
            if (!this.IsPostBack)
            {
                try
                {
                    // int.Parse throws on a missing or non-numeric value; the catch below reports
                    // it as a parameter error.
                    this.tid = int.Parse(Request["tid"]);
                    this.rid = int.Parse(Request["rid"]);
                    Templet t = Templets.getTempletById(tid);

                    // The record is loaded with its values keyed by Field objects, which
                    // BindRecord iterates to build the zones.
                    ObjItem objItem = Data.getObjItem(tid, rid, true);
                    if (objItem == null)
                    {
                        ToShowMsg("记录不存在，可能已被删除!", PromptType.Alert);
                        // 不会运行到这
                    }

                    this.BindRecord(t, objItem);

                    this.BindQuerys(t.ViewSetting.Querys); //关联查询

                    DetailSetting setting = t.ViewSetting.DetailSetting; //版式设置

                    // 备注：此时模板是最新的
                    this.BindLayoutsList(setting.HtmlTemplets);
                    // Renders the layout management table and the rule list from the same template
                    // instance fetched above.
                    this.BindLayoutsAndRules(t);
                    // 选定的版式
                    string layout = Request["layout"];

                    #region 条件版式
                    // 如果未指定版式，但该表格有版式规则
                    if (string.IsNullOrEmpty(layout))
                    {
                        // Rules are consulted only when the request did not name a layout.
                        List<DefaultLayoutRule> rules = setting.DefaultLayoutRules;
                        if (rules != null)
                        {
                            string[] roles = ui.UserContext.Roles;
                            //将rules倒序，按后来者居上原则查找
                            for (int i = rules.Count - 1; i >= 0; i--)
                            {
                                // The scan runs from the last rule to the first, so the most
                                // recently added matching rule wins: with rules [A, B] both
                                // matching, B's layout is used.
                                if (this.MatchRule(rules[i], objItem, roles))
                                {
                                    layout = rules[i].DefaultLayout; // 适用的版式名称
                                    break;
                                }
                            }
                        }
                    }
                    #endregion

                    // The name may still be empty or unknown here; whatever GetLayout returns
                    // decides whether the page opens on the free-layout tab.
                    FreeLayout fl = setting.GetLayout(layout);
                    // 自由版式有效
                    if (fl != null)
                    {
                        // A resolved free layout also registers the defTab=1 startup script, which
                        // makes the editor tab the one shown first.
                        ui.ProcessPopHelp("freelayout");
                        // 一定要放在附近，这是为了让选项卡因索引合理
                        ClientScript.RegisterStartupScript(this.GetType(), "DefaultTab", "defTab=1;", true);
                    }

                    // With no name, the layout GetLayout returned is selected. With a name, it is
                    // selected if ddlLayouts has it, otherwise the GetLayout result is used.
                    // Util.TrySetListValue reports success instead of throwing, so a stale name in
                    // the URL is harmless.
                    if (string.IsNullOrEmpty(layout))
                    {
                        // 则应该选定第一个自由版式（如果存在）
                        if (fl != null)
                            Util.TrySetListValue(ddlLayouts, fl.Name);
                    }
                    else
                    {
                        // 尝试选定
                        if (!Util.TrySetListValue(ddlLayouts, layout))
                        {
                            if (fl != null)
                                Util.TrySetListValue(ddlLayouts, fl.Name);
                        }
                    }  
                    // Called directly with null arguments to load the selected layout's HTML into
                    // ckHtml; on this first request no previous layout name is posted, so nothing
                    // is saved before loading.
                    this.ddlLayoutsChanged(null, null); //更新Editor为按方式编辑状态

                    #region 初始化表格版式Editor的内容
                    // 取得可用的模板
                    List<Field> fields = Fields.getFields(tid, false, false);
                    // Fields are ordered by their detail-display position before they fill ddlfs.
                    Fields.SortFields(fields, LayoutType.DisplayDetail);

                    // The same template list feeds ddlTemplets (field picker) and ddlQueryTemplets
                    // (query source). Both use TableName as the value, which Templets.getTemplet
                    // resolves later.
                    List<Templet> enableTemplets = Templets.getTempletsIgnoreSecOptions(OperatePower.OnlyView, tid);
                    this.ddlTemplets.DataSource = enableTemplets;
                    this.ddlTemplets.DataTextField = "Name";
                    this.ddlTemplets.DataValueField = "TableName";
                    this.ddlTemplets.DataBind();
                    // Preselects the current template so that ddlfs first lists its own fields.
                    this.ddlTemplets.SelectedValue = t.TableName;

                    this.BindFields(fields); // 此时模板是最新的

                    #endregion

                    // 变量
                    for (int i = 0; i < 31; i++)
                    {
                        // Offers reference tags $D0 to $D30, 31 in all. ShowQuery searches the
                        // same range for a free tag, and BindQuerys hides the add area once 31
                        // queries exist.
                        ddlVarName.Items.Add(new ListItem("$D" + i));
                    }



                    // 关联查询
                    // 绑定查询弹层内容
                    this.ddlQueryTemplets.DataSource = enableTemplets; //关联查询数据表
                    this.ddlQueryTemplets.DataTextField = "Name";
                    this.ddlQueryTemplets.DataValueField = "TableName";
                    this.ddlQueryTemplets.DataBind();
                    // An empty-value first item means no query source; InitByTemplet hides the
                    // condition area while it is selected.
                    this.ddlQueryTemplets.Items.Insert(0, new ListItem("-未设置-", ""));
                    this.ddlQueryTemplets.SelectedValue = "";

                    // 绑定比较操作符
                    ui.BindQueryCondOperators(ddlCondOperators, ddlCondOperators3, ddlCondOperators4,
                        ddlCondOperators5);

                    // SaveQuery reads only the Checked state of cbCond1 to cbCond5 to decide which
                    // condition rows become part of the query.
                    ui.SetAutoCheck(cbCond1, ddlFilters);  // cbCond1选中时，允许操作ddlFitlers
                    ui.SetAutoCheck(cbCond2, new Control[] { this.ddlSourceFields, this.ddlCondOperators, this.ddlTargetFields });
                    ui.SetAutoCheck(cbCond3, new Control[] { this.ddlSourceFields3, this.ddlCondOperators3, this.ddlTargetFields3 });
                    ui.SetAutoCheck(cbCond4, new Control[] { this.ddlSourceFields4, this.ddlCondOperators4, this.ddlTargetFields4 });
                    ui.SetAutoCheck(cbCond5, new Control[] { this.ddlSourceFields5, this.ddlCondOperators5, this.ddlTargetFields5 });

                    // Following hlAddFilter leaves the page, so a confirm prompt is attached.
                    // InitByTemplet sets the link's target for each source template.
                    this.hlAddFilter.Attributes["onclick"]
                        = "return confirm('将离开此页，是否继续？');";
                }
                catch (Exception ex)
                {
                    // ASP.NET raises ThreadAbortException when a response is ended or redirected,
                    // so that exception is not turned into an error message.
                    if (!(ex is System.Threading.ThreadAbortException))
                        ToShowMsg("参数错误：" + ex.Message, PromptType.Error);
                }
            }
            else
            {
                // On postbacks only the IDs are needed; this int.Parse is outside any try, so a
                // postback without tid or rid fails the request.
                tid = int.Parse(Request["tid"]);
                rid = int.Parse(Request["rid"]);
            }

            // Registering these buttons with the ScriptManager sm lets them trigger asynchronous
            // postbacks.
            this.sm.RegisterAsyncPostBackControl(this.btnSaveTable); // for PostForm
            this.sm.RegisterAsyncPostBackControl(this.btnManage); // for PostForm
        }

        /// <summary>
        /// Rebinds ddlfs when another template is picked; the selected value is a TableName, which
        /// getTemplet resolves.
        /// </summary>
        protected void TempletChanged(object sender, EventArgs e)
        {
            // 按选定的表重绑字段
            Templet t = Templets.getTemplet(ddlTemplets.SelectedValue);
            BindFields(Fields.getFields(t.ID, false, false));
        }

        // 设置成不排除主键，允许引用自己其它的字段
        private void BindFields(List<Field> fields)
        {
            // 替换成“[字段名.模板ID]”（eg. [年龄.15]）
            ddlfs.Items.Clear();
            // Each field appears as "Name(ID)" with its FieldName as value. Attribute items
            // follow, then one "$Name$" item per Variable enum member with display text from
            // Data.ReplaceVarText, then the $TID$ and $ID$ tags.
            foreach (Field f in fields)
            {
                ddlfs.Items.Add(new ListItem(f.Name + "(" + f.ID + ")", f.FieldName));
            }

            // 特殊类型
            ui.AppendAttrItems(ddlfs, false);

            // 2012-1-15 跳过 2011-12-30 增加单位名称，各种类型的头文件，及页脚
            String[] vars = Enum.GetNames(typeof(Variable));
            // Enum.GetNames returns names in the order of their underlying values, so the variable
            // items follow the Variable enum's order. Each is marked with class "special", like
            // the two ID tags after them.
            for (int i = 0; i < vars.Length; i++)
            {
                string key = vars[i];
                string var = "$" + key + "$";
                ListItem li = new ListItem(Data.ReplaceVarText(var), var);
                li.Attributes["class"] = "special";
                ddlfs.Items.Add(li);
            }
            ListItem tLi = new ListItem("模板ID", "$TID$");
            tLi.Attributes["class"] = "special";
            ddlfs.Items.Add(tLi);
            tLi = new ListItem("记录ID", "$ID$");
            tLi.Attributes["class"] = "special";
            ddlfs.Items.Add(tLi);


            // Selecting the first item keeps the picker in a defined state after a rebind. The
            // startup script calls fsChanged and bindCopy('fieldTag') after the panel up
            // refreshes, and the onchange handler calls fsChanged on every later selection.
            this.ddlfs.SelectedIndex = 0;

            //fsChanged，实际上这个函数可以在页面加载时执行一次，而不用更新面板时再执行。
            this.ddlfs.Attributes["onchange"] = "fsChanged();";
            ScriptManager.RegisterStartupScript(this.up, this.GetType(), "ShowTag",
                "fsChanged();bindCopy('fieldTag');", true); ;
            
        }

        /// <summary>
        /// Renders the record read-only into zone0 (left), zone1 (right), zone2 (full width) and
        /// recycle. Read permission is checked first, either through the workflow or through
        /// template power. The resulting FlowContext, null outside flow mode, is passed to
        /// makeDataItem for field-level read checks.
        /// </summary>
        protected void BindRecord(Templet t, ObjItem objItem)
        {
            TempletPower tp = Power.getTempletPower(tid);

            FlowInstance tFlow = null;
            FlowNode node = null;
            // Flow mode needs both a workflow on the template and mode=flow in the request. It is
            // switched off again below if no flow instance is found.
            bool useFlow = (t.WorkFlow != null && Request["mode"] == "flow");
            if (useFlow)
            {
                int taskID;
                // With a numeric task value, the instance and its node come from the task. A task
                // the current user cannot process keeps the instance but drops the node, so the
                // FlowContext carries no node.
                if (int.TryParse(Request["task"], out taskID))
                {
                    tFlow = wf.getFlowInstance(taskID, out node);

                    // 检查任务合法性：
                    // 1) 无实例，分支结点
                    if (tFlow != null && !wf.TaskProcessable(taskID, tFlow.State, ui.UserContext.UserInfo))
                        node = null;
                }
                else // 使用实例（浏览）
                {
                    // Without a task, the record's own flow instance is used for browsing, and
                    // node stays null.
                    tFlow = wf.getFlowInstance(tid, rid);
                }


                // 流程实例意外丢失
                if (tFlow == null)
                    useFlow = false;

                // In flow mode the read check is FlowOperable instead of AllowOperate; both
                // failure paths show the same no-right message.
                if (!Power.FlowOperable(tid, rid, ui.UserContext.UserInfo, FlowOperate.Read))
                {
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                }
            }
            else if (!Power.AllowOperate(objItem, Operate.Read, tp, t))
            {
                ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
            }

            // 流程上下文信息
            FlowContext flowContext = useFlow
                ? new FlowContext(tFlow, node, t) // 2011.9.15 两个toString参数
                : null;
            
            // Sets both the visible heading and the browser title to the template name inside
            // book-title brackets.
            this.pageTitle.InnerText = this.Page.Title = "《" + t.Name + "》版式";

            // The field list comes from the record's Data keys, so only fields present in the
            // record are laid out, ordered by table-display position.
            List<Field> fl = new List<Field>(objItem.Data.Keys);
            Fields.SortFields(fl, LayoutType.DisplayTable);

            bool fixLeft = true;
            // nullCol is true when no field has a display column or row index above -1; that
            // switches the loop below to automatic placement.
            bool nullCol = (fl.FindIndex(delegate(Field f)
            {
                return f.ColIndex_Display > -1 || f.RowIndex_Display > -1;
            }) == -1);
            List<Field> f0 = new List<Field>(); //0
            List<Field> f1 = new List<Field>(); //1
            List<Field> f2 = new List<Field>(); //2
            // Collects fields that go in none of the three zones: invisible fields in automatic
            // mode, and any stored column index other than -1, 0, 1 or 2.
            List<Field> fr = new List<Field>(); //recycle

            int i;
            foreach (Field f in fl)
            {
                // In automatic placement, invisible fields get 255 and fall to recycle. Rich-text,
                // defined-type and identity fields get a full-width row (2). The rest alternate
                // left and right, starting left; five ordinary fields go L, R, L, R, L.
                if (nullCol)
                {
                    if (!f.Visible)
                    {
                        i = 255;
                    }
                    else if ((f.DataType == DataType.Text && f.EnEditor) || f.DataType == DataType.DefinedType || f.DataType == DataType.IdentityInfo)
                    {
                        i = 2;
                    }
                    else
                    {
                        i = fixLeft ? 0 : 1;
                        fixLeft = !fixLeft;
                    }
                }
                else
                {
                    // With stored positions, ColIndex_Display decides directly, and -1 is treated
                    // the same as 2, a full-width row.
                    i = f.ColIndex_Display;
                }


                switch (i)
                {
                    case -1:
                    case 2:
                        f2.Add(f);
                        break;
                    case 0:
                        f0.Add(f);
                        break;
                    case 1:
                        f1.Add(f);
                        break;
                    default:
                        fr.Add(f);
                        break;
                }
            }

            //整理
            if (nullCol && f0.Count > f1.Count && f2.Count > 0)
            {
                // Balancing in automatic mode: if the left column is longer, the first full-width
                // field moves to the end of the right column. Five ordinary fields (3 left, 2
                // right) plus one rich-text field end as 3 left, 3 right and no full-width rows.
                Field f2s = f2[0];
                f2.Remove(f2s);
                f1.Add(f2s);
            }

            // Name-cell width in pixels from the template's detail setting, applied to every item.
            string nameColWidth = t.ViewSetting.DetailSetting.FieldNameWidth + "px";
            foreach (Field f3 in f0)
            {
                // objItem.Data is indexed by the same Field objects that came from its keys, so
                // every lookup finds a value.
                this.zone0.Controls.Add(this.makeDataItem(f3, objItem.Data[f3], nameColWidth, tp, flowContext));
            }
            foreach (Field f3 in f1)
            {
                this.zone1.Controls.Add(this.makeDataItem(f3, objItem.Data[f3], nameColWidth, tp, flowContext));
            }
            foreach (Field f3 in f2)
            {
                this.zone2.Controls.Add(this.makeDataItem(f3, objItem.Data[f3], nameColWidth, tp, flowContext));
            }
            foreach (Field f3 in fr)
            {
                this.recycle.Controls.Add(this.makeDataItem(f3, objItem.Data[f3], nameColWidth, tp, flowContext));
            }
        }

        // v2.7.93 - 只要不可见，就加入recycle中
        private HtmlTable makeDataItem(Field f, object value, string nameColWidth, TempletPower tp, FlowContext flowContext)
        {
            // Builds one small two-cell table (name, value) per field, with class "item" and the
            // field ID in its fid attribute.
            HtmlTable dataItem = new HtmlTable();
            HtmlTableRow tr = new HtmlTableRow();
            HtmlTableCell name = new HtmlTableCell();
            HtmlTableCell valb = new HtmlTableCell();

            name.Style["width"] = nameColWidth;
            name.Attributes.Add("class", "key");
            valb.Attributes.Add("class", "val");

            // Readable fields show the name and the HTML from ui.makeValueHtml for this record,
            // with rid parsed again from the request. Unreadable fields show star placeholders, so
            // the field keeps its place in the layout but hides its value.
            if (Power.FieldReadable(f, tp, flowContext))
            {
                name.InnerText = f.Name;
                valb.InnerHtml = ui.makeValueHtml(f, int.Parse(Request["rid"]), value, true);
            }
            else
            {
                name.InnerHtml = "<div class='hideKey' title='没有权限'>☆☆☆</div>";
                valb.InnerHtml = "<div class='hideValue'>******</div>";
            }

            tr.Cells.Add(name);
            tr.Cells.Add(valb);
            dataItem.Rows.Add(tr);
            dataItem.Attributes.Add("class", "item");

            dataItem.CellPadding = dataItem.CellSpacing = 0;
            dataItem.Attributes.Add("fid", f.ID.ToString());

            return dataItem;
        }

        #region 版式设计操作

        /// <summary>
        /// 加载自由版式列表
        /// </summary>
        private void BindLayoutsList(List<FreeLayout> layouts)
        {
            // Rebuilds three lists from the free layouts. ddlLayouts, the layout being edited,
            // holds only free layouts. ddlFrom, the source for a new layout, starts with Auto,
            // Table and empty. ddlAll, the target of a rule, starts with Table. Item values are
            // raw layout names, which OperaLayout, AddNewLayout and SaveRule compare against.
            this.ddlLayouts.Items.Clear();
            this.ddlAll.Items.Clear(); // 默认版式
            this.ddlFrom.Items.Clear(); //添加版式来源

            // 添加版式来源
            ListItem li = new ListItem("自动版式", "Auto");
            li.Attributes["class"] = "special";
            this.ddlFrom.Items.Add(li);
            li = new ListItem("表格版式", "Table");
            li.Attributes["class"] = "special";
            this.ddlFrom.Items.Add(li);
            li = new ListItem("空", "");
            li.Attributes["class"] = "special";
            this.ddlFrom.Items.Add(li);
            this.ddlAll.Items.Add(new ListItem("表格版式", "Table"));

            //v2.9.86 - 2013.1.9 - 条件版式
            foreach (FreeLayout l in layouts)
            {
                this.ddlLayouts.Items.Add(new ListItem(l.Name, l.Name));
                this.ddlFrom.Items.Add(new ListItem(l.Name, l.Name));
                this.ddlAll.Items.Add(new ListItem(l.Name, l.Name));
            }

            // With no free layouts, a disabled placeholder with an empty value is shown.
            // SaveLayout rejects that empty value, and ddlLayoutsChanged shows a read-only hint
            // for it.
            if (this.ddlLayouts.Items.Count == 0)
            {
                this.ddlLayouts.Items.Add(new ListItem("-无-", ""));
                this.ddlLayouts.Enabled = false;
            }
            else
            {
                this.ddlLayouts.Enabled = true;
            }

            // Always selects the first item; callers that need another selection set SelectedValue
            // after this call.
            this.ddlLayouts.SelectedIndex = 0;

            // On postbacks the panels holding these lists are asked to refresh, so the partial
            // response carries the rebuilt lists.
            if (IsPostBack)
            {
                freeList.Update();
                this.add.Update();
                this.rule.Update();
            }
        }

        /// <summary>
        /// Creates or edits a default-layout rule from the rule dialog. An empty RuleID in
        /// ViewState, as set by ToAddRule, means a new rule; otherwise the rule with that ID must
        /// still exist. Every failure is raised as an exception before Templets.Update is reached.
        /// </summary>
        protected void SaveRule(object sender, EventArgs e)
        {
            // 规则ID
            string ruleid = this.ViewState["RuleID"] as string;

            Templet t = Templets.getTempletById(tid);

            // The list is created on demand, so the Find and Add below never see null.
            if (t.ViewSetting.DetailSetting.DefaultLayoutRules == null)
            {
                t.ViewSetting.DetailSetting.DefaultLayoutRules = new List<DefaultLayoutRule>();
            }

            DefaultLayoutRule rule;
            if (string.IsNullOrEmpty(ruleid))
            {
                rule = new DefaultLayoutRule();
            }
            else
            {
                rule = t.ViewSetting.DetailSetting.DefaultLayoutRules.Find(delegate(DefaultLayoutRule item)
                {
                    return item.ID == ruleid;
                });
                if (rule == null)
                {
                    throw new Exception("找不到正在编辑的规则！");
                }
            }

            if (this.cbFilter.Checked)
            {
                // The condition is not posted with the dialog. It is read from Session, where
                // ShowRule puts an existing rule's condition and ToAddRule clears it, so it is
                // null after a new-rule reset or a session expiry.
                Filter f = (Filter)Session["DefaultLayoutCond"];
                if (f == null)
                {
                    throw new Exception("未设置条件，或会话过期，请重新设置条件。");
                }
                rule.Condition = f;
            }
            else
            {
                rule.Condition = null;
            }

            if (this.cbRoles.Checked)
            {
                string str = this.tbRoles.Text.Trim();
                if (string.IsNullOrEmpty(str))
                {
                    throw new Exception("请指定一个或多个角色！");
                }
                // Roles may be separated by ASCII or full-width semicolons and commas, or by the
                // enumeration comma. Empty pieces are dropped, so "a;;b，c" gives three roles.
                string[] ss = str.Split(";；,，、".ToCharArray(),
                    StringSplitOptions.RemoveEmptyEntries);
                rule.Roles = ss;
            }
            else
            {
                rule.Roles = null;
            }

            // A rule must carry a condition, roles, or both; MatchRule combines whichever are
            // present.
            if (rule.Condition == null && (rule.Roles == null || rule.Roles.Length == 0))
            {
                throw new Exception("设置无效！条件或角色，至少要指定一项。");
            }

            // rblOpera's value must be a LogicOperator name; it affects matching only when both a
            // condition and roles are set.
            rule.Operator = (LogicOperator)Enum.Parse(typeof(LogicOperator), this.rblOpera.SelectedValue);
            string layout = this.ddlAll.SelectedValue;
            rule.DefaultLayout = layout;

            // Only a new rule is appended; an edited rule was taken from the list above.
            if (string.IsNullOrEmpty(ruleid))
            {
                t.ViewSetting.DetailSetting.DefaultLayoutRules.Add(rule);
            }

            Templets.Update(t);

            // 刷新列表
            this.BindLayoutsAndRules(t);

            // Hides the rule dialog after the template is updated and the lists are rebound.
            this.rule.Hide();
        }

        private void BindDefaultRules(List<DefaultLayoutRule> rules)
        {
            StringBuilder sb = new StringBuilder();
            if (rules != null && rules.Count > 0)
            {
                // Each rule becomes a list item for olRules. The text is "condition [and/or
                // roles]", or for role-only rules the role list trimmed by Util.TrimStr to 8.
                // Rules with neither part are skipped. Role and layout names are HTML-encoded,
                // "Table" shows as the table-layout label, and the links call editRule or delRule
                // with the rule ID.
                foreach (DefaultLayoutRule rule in rules)
                {
                    string str = "<li><a href='#' title='点击查看或编辑' onclick='return editRule(\""
                        + rule.ID + "\");'>";
                    if (rule.Condition != null)
                    {
                        str += "符合条件";
                        if (rule.Roles != null && rule.Roles.Length > 0)
                        {
                            str += (rule.Operator == LogicOperator.And ? "，且" : "，或");
                            str += ("属于角色\"" + HttpUtility.HtmlEncode(Util.ListToString(rule.Roles, "、", false, false)) + "\"");
                        }
                    }
                    else if (rule.Roles != null && rule.Roles.Length > 0)
                    {
                        str += ("角色\"" + HttpUtility.HtmlEncode(Util.TrimStr(Util.ListToString(rule.Roles, "、", false, false), 8)) + "\"");
                    }
                    else
                    {
                        continue;
                    }
                    str += ("：" + (rule.DefaultLayout == "Table" ? "表格版式" : HttpUtility.HtmlEncode(rule.DefaultLayout)));
                    sb.Append(str + "</a> <a href='#' onclick='return delRule(\"" + rule.ID + "\");' title='删除' class='del'>×</a></li>");
                }

            }
            this.olRules.InnerHtml = sb.ToString();
        }

        private void BindLayoutsAndRules(Templet t)
        {
            // Rebuilds the layout management table as a single literal: a fixed table-layout row
            // that cannot be renamed or deleted, then one row per free layout. Each row's layoutid
            // holds the Base64 of the name, or the plain word Table, which is the form OperaLayout
            // decodes from posted default, delete and rename requests.
            this.phLayouts.Controls.Clear();

            DetailSetting ds = t.ViewSetting.DetailSetting;

            string defLayout = ds.DefaultLayout;

            // Table counts as default when DefaultLayout is empty or "Table" in any case; free
            // layout names compare exactly.
            bool defTable = ("Table".Equals(defLayout, StringComparison.OrdinalIgnoreCase)) 
                || string.IsNullOrEmpty(defLayout);

            StringBuilder html = new StringBuilder("<tr layoutid='Table'><td class='left gray'>表格版式</td>"
                    + "<td><input id='ltable' type='radio'"
                    + (defTable ? "checked='checked'" : "")
                    + " name='layouts' onclick='setDefault();' /><label for='ltable'>默认</label></td>"
                    + "<td><img src='images/disabled.gif' onclick='alert(this.title);' title='表格版式禁止更名！' /></td>"
                    + "<td><img src='images/edit.gif' onclick='toTableLayout();' title='编辑版式' /></td>"
                    + "<td><img src='images/disabled.gif' onclick='alert(this.title);' title='表格版式禁止删除！' /></td></tr>");
            foreach (FreeLayout fl in ds.HtmlTemplets)
            {
                // The radio ID uses the builder's current length, which grows with every appended
                // row, so each ID is unique within the table.
                string bId = "l" + html.Length;
                html.Append("<tr layoutid='" + Util.EncodeBase64(fl.Name) + "'><td class='left'>" + HttpUtility.HtmlEncode(fl.Name)
                    + "</td><td><input id='" + bId + "' type='radio'"
                    + (defLayout == fl.Name ? "checked='checked'" : "")
                    + " name='layouts' onclick='setDefault();' /><label for='"
                    + bId + "'>默认</label></td>"
                    + "<td><a href='###' onclick='rename();'>更名</a></td>"
                    + "<td><img src='images/edit.gif' onclick='edit();' title='编辑版式' /></td>"
                    + "<td><img src='images/del.gif' onclick='delLayout();' title='删除版式' /></td></tr>");
            }

            this.phLayouts.Controls.Add(new LiteralControl(html.ToString()));

            // The checkbox shows the opposite of LayoutChangable; the SwitchChange case in
            // OperaLayout inverts it back.
            this.cbDisChange.Checked = !ds.LayoutChangable;

            BindDefaultRules(ds.DefaultLayoutRules);

            // manage is refreshed only on postbacks, because a first request renders the whole
            // page anyway.
            if (IsPostBack)
                this.manage.Update();
        }

        #region 新增版式

        protected void AddNewLayout(object sender, System.EventArgs e)
        {
            // Adds a free layout named from tbName. It may first save the editor into the layout
            // being edited, then fills the editor from the chosen source, appends the layout and
            // selects it. Invalid names throw before anything is stored.
            Templet t = Templets.getTempletById(tid);

            string name = this.tbName.Text.Trim();
            // Empty names and "Table" in any case are refused, because "Table" is the reserved
            // value for the table layout in every list.
            if (name == "" || name.Equals("Table", StringComparison.OrdinalIgnoreCase))
            {
                throw new Exception("必须输入有效的版式名称！");
            }
            string layoutName = name;

            #region 避免重名
            // A taken name gets a numeric suffix: for "A", with "A" and "A1" already used, the
            // loop tries "A1", then "A2", and stops at "A2".
            int i = 1;
            // 避免重名
            while (t.ViewSetting.DetailSetting.HtmlTemplets.Exists(delegate(FreeLayout item)
            {
                return item.Name == layoutName;
            }))
            {
                layoutName = name + (i);
                i++;
            }

            name = layoutName;
            #endregion

            string ckHtm;
            bool allowFromTable;

            // v2.9.365 保存修改
            if (this.ddlLayouts.SelectedValue != "" && this.Request.Form[this.postEventArgumentID] == "true")
            {
                ckHtm = Util.ReplaceUnprintableChars(this.ckHtml.Text);

                // Short content whose text, with tags stripped, is "Reset" is a command word, not
                // layout HTML, and is not saved. The length test keeps longer HTML from being
                // stripped and compared.
                allowFromTable = ckHtm.Length < 30 && Util.ClearHtmlTages(ckHtm, false).Trim().Equals("Reset", StringComparison.OrdinalIgnoreCase);

                if (!allowFromTable)
                {
                    FreeLayout fl = t.ViewSetting.DetailSetting.HtmlTemplets.Find(delegate(FreeLayout l)
                    {
                        return l.Name == ddlLayouts.SelectedValue;
                    });
                    if (fl != null) // 如果命中，就要保存
                        fl.HtmlTemplet = ckHtm;
                }
            }

            // ddlFrom values: "Table" and "Auto" generate HTML, "" means empty, and anything else
            // is an existing layout name whose HTML is copied, or empty if no layout has that
            // name.
            string from = this.ddlFrom.SelectedValue; //switch recognize

            // 初始化版式模板
            if (from == "Table")
            {
                // Both generators write ckHtml.Text and refresh upEditor themselves, which is why
                // only the last branch calls upEditor.Update.
                this.InitEditorByTableLayout(); // Table：相符版式
            }
            else if (from == "Auto")
            {
                this.InitEditorByAutoLayout(t); // Auto：自动版式
            }
            else
            {
                if (from == "")
                {
                    ckHtml.Text = ""; // 空
                }
                else
                {
                    ckHtml.Text = t.ViewSetting.DetailSetting.HtmlTemplets.Find(delegate(FreeLayout l)
                    {
                        return l.Name == from;

                    })?.HtmlTemplet ?? "";
                }

                upEditor.Update();
            }

            // 加入列表
            t.ViewSetting.DetailSetting.HtmlTemplets.Add(new FreeLayout(layoutName, ckHtml.Text));

            // The new layout takes its HTML from ckHtml.Text as set just above, so the source
            // branch must run before the add. If it is now the only layout, it also becomes the
            // default.
            if (t.ViewSetting.DetailSetting.HtmlTemplets.Count == 1) //如果是第一个版式，则使用该版式为默认版式
            {
                t.ViewSetting.DetailSetting.DefaultLayout = layoutName;
            }

            Templets.Update(t);

            // Rebinding resets the selection to the first item, so the new name is selected after
            // it, and ddlLayoutsChanged loads its HTML into the editor.
            BindLayoutsList(t.ViewSetting.DetailSetting.HtmlTemplets);
            this.ddlLayouts.SelectedValue = layoutName;
            this.ddlLayoutsChanged(null, null);

            // 刷新列表
            this.BindLayoutsAndRules(t);




            // Clears the name box so the add dialog opens empty next time.
            tbName.Text = "";

            // v2.9.98 - 2013.1.17 - 添加日志
            Users.OperaLog("为《" + t.Name + "》添加版式“" + layoutName + "”");

            // v2.9.96
            ckHtml.Attributes.Remove("onlyread"); // 允许编辑

            // Removing onlyread undoes the read-only state ddlLayoutsChanged sets when no layout
            // exists; layoutAdded() then runs on the client once freeList refreshes.
            ScriptManager.RegisterStartupScript(this.freeList, this.GetType(), "layoutAdded",
                "layoutAdded();", true);
        }
        #endregion

        /// <summary>
        /// 保存版式模板
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void SaveLayout(object sender, System.EventArgs e)
        {
            // Serves two buttons, told apart by sender. saveLayout stores the editor HTML into the
            // selected free layout; any other sender stores the table layout's field-name width.
            // Both paths end by rebinding the query list and refreshing upq.
            Templet t = Templets.getTempletById(this.tid);

            if (sender == this.saveLayout) // 点击保存HTML时
            {
                // 当前选定的版式
                string curLayout = ddlLayouts.SelectedValue;
                if (curLayout == "")
                {
                    throw new Exception("请选择一个有效的版式！");
                }

                string ckHtm = Util.ReplaceUnprintableChars(ckHtml.Text);
                // Content under 30 characters is checked for the command words Reset and Auto,
                // with tags stripped and case ignored. They regenerate the editor from the table
                // layout or automatically and return without saving, leaving the result for the
                // user to save.
                if (ckHtm.Length < 30)
                {
                    string chtm = Util.ClearHtmlTages(ckHtm, false).Trim();

                    // 添加版式后相符 [限制大小写匹配]
                    if (chtm.Equals("Reset", StringComparison.OrdinalIgnoreCase))
                    {
                        this.InitEditorByTableLayout(); // 会保存版式模板，放前面
                        return;
                    }

                    // 添加版式后自动 [限制大小写匹配]
                    if (chtm.Equals("Auto", StringComparison.OrdinalIgnoreCase))
                    {
                        this.InitEditorByAutoLayout(t); // 会保存版式模板，放前面
                        return;
                    }
                }

                FreeLayout l = t.ViewSetting.DetailSetting.HtmlTemplets.Find(delegate(FreeLayout fl)
                {
                    return fl.Name == curLayout;
                });
                if (l != null)
                {
                    l.HtmlTemplet = ckHtm;
                }
                else
                {
                    // If the selected layout is no longer in the template, it is added again under
                    // the same name instead of failing.
                    t.ViewSetting.DetailSetting.HtmlTemplets.Add(new FreeLayout(curLayout, ckHtm));
                }

                Templets.Update(t);

                // v2.9.98 - 2013.1.17 - 添加日志
                Users.OperaLog("修改《" + t.Name + "》的版式“" + curLayout + "”");

                // On the client, the editor's modified flag is cleared and a message shows the
                // saved name, which is JavaScript-encoded.
                ScriptManager.RegisterStartupScript(this.upq, this.GetType(), "ShowMsg",
                    "CKEDITOR.instances['ckHtml'].resetDirty();ShowMsgPop('已保存版式“"
                    + HttpUtility.JavaScriptStringEncode(curLayout) + "”！');", true);

            }
            else  // 点击保存表格时
            {
                int fw;
                // The posted argument holds the width in pixels. A non-numeric value leaves the
                // stored width unchanged, but the template is still updated and the change logged.
                if (int.TryParse(this.Request.Form[this.postEventArgumentID], out fw))
                    t.ViewSetting.DetailSetting.FieldNameWidth = fw;

                Templets.Update(t);
                
                // v2.9.98 - 2013.1.17 - 添加日志
                Users.OperaLog("修改《" + t.Name + "》的表格版式");

                ScriptManager.RegisterStartupScript(this.upq, this.GetType(), "ShowMsg",
                    "tableDirty=false;ShowMsgPop('已保存表格版式！');", true);
            }

            this.BindQuerys(t.ViewSetting.Querys);

            this.upq.Update();
        }

        protected void ToAddRule(object sender, EventArgs e)
        {
            // Resets the rule dialog for a new rule. A null RuleID tells SaveRule to create a
            // rule, and clearing the Session condition means a condition must be set again before
            // saving with cbFilter checked. Or is preselected as the combining operator.
            this.ViewState["RuleID"] = null;
            this.cbFilter.Checked = false;
            this.cbRoles.Checked = false;
            this.tbRoles.Text = "";
            this.rblOpera.SelectedValue = LogicOperator.Or.ToString();
            this.Session["DefaultLayoutCond"] = null;

            Templet t = Templets.getTempletById(this.tid);
            this.BindLayoutsAndRules(t);
            this.rule.Show();
        }

        /// <summary>
        /// Loads an existing rule into the dialog. RuleID goes to ViewState before the lookup, so a
        /// later SaveRule edits this rule; an unknown ID throws.
        /// </summary>
        private void ShowRule(Templet t, string ruleid)
        {
            List<DefaultLayoutRule> rules = t.ViewSetting.DetailSetting.DefaultLayoutRules;

            this.ViewState["RuleID"] = ruleid;

            DefaultLayoutRule rule = null;
            if (rules != null && rules.Count > 0)
            {
                rule = rules.Find(delegate(DefaultLayoutRule item)
                {
                    return item.ID == ruleid;
                });
            }

            if (rule == null)
            {
                throw new Exception("找不到指定的规则！");
            }

            // 读取规则信息
            Util.TrySetListValue(this.ddlAll, rule.DefaultLayout);

            // The rule's condition goes into Session, where SaveRule reads it back if cbFilter
            // stays checked.
            if (rule.Condition != null)
            {
                this.cbFilter.Checked = true;
                this.Session["DefaultLayoutCond"] = rule.Condition;
            }
            else
            {
                this.cbFilter.Checked = false;
                this.Session["DefaultLayoutCond"] = null;
            }

            if (rule.Roles != null && rule.Roles.Length > 0)
            {
                this.cbRoles.Checked = true;
                // Roles are joined with the enumeration comma, which is one of the separators
                // SaveRule splits on, so saving without changes gives the same list.
                this.tbRoles.Text = Util.ListToString(rule.Roles, "、", false, false);
            }
            else
            {
                this.cbRoles.Checked = false;
                this.tbRoles.Text = "";
            }

            this.rblOpera.SelectedValue = rule.Operator.ToString();

            this.BindLayoutsAndRules(t);
            this.rule.Show();
        }

        /// <summary>
        /// Removes every rule with the given ID and updates the template only when a rules list
        /// exists; the lists are rebound either way.
        /// </summary>
        private void DelRule(Templet t, string ruleid)
        {
            if (t.ViewSetting.DetailSetting.DefaultLayoutRules != null)
            {
                t.ViewSetting.DetailSetting.DefaultLayoutRules.RemoveAll(
                    delegate(DefaultLayoutRule item)
                    {
                        return item.ID == ruleid;
                    });

                Templets.Update(t);
            }

            this.BindLayoutsAndRules(t);
        }


        /// <summary>
        /// 修改提交版式相关情况（主按钮在新建时）
        /// </summary>
        protected void OperaLayout(object sender, System.EventArgs e)
        {
            // Dispatches actions from the layout management dialog. The posted argument is
            // "command_value". default, editRule, delRule, SwitchChange and delete are fixed
            // commands; anything else is a rename, whose command part is the Base64 of the new
            // name and whose value is the Base64 of the old name. With no underscore, argValue is
            // null.
            Templet t = Templets.getTempletById(this.tid);

            string oper = this.Request.Form[this.postEventArgumentID]; //postValue from js
            string[] oAndarg = oper.Split('_');
            oper = oAndarg[0];

            string argValue = oAndarg.Length > 1 ? oAndarg[1] : null;

            switch (oper)
            {
                case "default":
                    // Table arrives as plain text, while other layout names arrive Base64-encoded
                    // from layoutid. Choosing Table stores null as the default, so "default_Table"
                    // sets DefaultLayout to null.
                    if (argValue != "Table")
                    {
                        argValue = Util.DecodeBase64(argValue);
                    }

                    t.ViewSetting.DetailSetting.DefaultLayout =
                        argValue == "Table" ? null : argValue; // 默认为空或“Table”
                    Templets.Update(t);
                    if (argValue == "Table")
                    {
                        argValue = "表格版式";
                    }
                    this.manage.RegisterScript("ShowMsgPop('已将“" + HttpUtility.JavaScriptStringEncode(argValue) + "”设为默认版式！');");
                    break;
                case "editRule":
                    this.ShowRule(t, argValue);
                    break;
                case "delRule":
                    this.DelRule(t, argValue);
                    break;
                case "SwitchChange":
                    // Saves only when the checkbox disagrees with the stored flag, so a repeated
                    // post does not rewrite the template.
                    bool changable = !this.cbDisChange.Checked;
                    if (changable != t.ViewSetting.DetailSetting.LayoutChangable)
                    {
                        t.ViewSetting.DetailSetting.LayoutChangable = changable;
                        Templets.Update(t);

                        this.manage.RegisterScript("ShowMsgPop('选项更改已保存！');");
                    }
                    break;
                case "delete":
                    argValue = Util.DecodeBase64(argValue);
                    DetailSetting setting = t.ViewSetting.DetailSetting;
                    FreeLayout fl = setting.FindLayout(argValue);
                    if (fl != null)
                    {
                        // On deletion, the default passes to the first remaining layout, or
                        // becomes empty if none is left. Every rule that named the deleted layout
                        // is removed, so no rule points at a missing layout.
                        setting.HtmlTemplets.Remove(fl);
                        if (setting.DefaultLayout == argValue)
                        {
                            if (setting.HtmlTemplets.Count > 0)
                            {
                                setting.DefaultLayout = setting.HtmlTemplets[0].Name;
                            }
                            else
                            {
                                setting.DefaultLayout = "";
                            }
                        }

                        if (setting.DefaultLayoutRules != null)
                        {
                            setting.DefaultLayoutRules.RemoveAll(delegate(DefaultLayoutRule item)
                            {
                                return item.DefaultLayout == argValue;
                            });
                        }


                        Templets.Update(t);

                        // The current selection is captured before BindLayoutsList resets it. If
                        // the deleted layout was being edited, the first item is selected and
                        // loaded; otherwise the previous selection is restored.
                        string curLayoutName = this.ddlLayouts.SelectedValue;
                        this.BindLayoutsList(setting.HtmlTemplets);
                        // 刷新列表
                        this.BindLayoutsAndRules(t);

                        // 处理ddlLayouts
                        if (argValue == curLayoutName)
                        {
                            this.ddlLayouts.SelectedIndex = 0;
                            this.ddlLayoutsChanged(null, null);
                        }
                        else
                            this.ddlLayouts.SelectedValue = curLayoutName;

                        // v2.9.98 - 2013.1.17 - 添加日志
                        Users.OperaLog("删除《" + t.Name + "》的版式“" + argValue + "”");
                    }
                    // The client deleted() callback runs even when no layout matched the decoded
                    // name.
                    this.manage.RegisterScript("deleted('" + HttpUtility.JavaScriptStringEncode(argValue) + "');");
                    break;
                default: //重命名
                    argValue = Util.DecodeBase64(argValue);
                    string newName = Util.DecodeBase64(oper);

                    setting = t.ViewSetting.DetailSetting;
                    // A name already in use throws before anything changes; renaming a layout to
                    // its own name also throws, because FindLayout finds it.
                    if (setting.FindLayout(newName) != null)
                    {
                        throw new Exception("该版式名称已被使用！");
                    }

                    fl = setting.FindLayout(argValue);
                    if (fl != null)
                    {
                        // Every place that stores a layout by name is updated: the detail default,
                        // the overview setting's UsedDetailLayout, and each rule's DefaultLayout.
                        fl.Name = newName;

                        if (setting.DefaultLayout == argValue)
                        {
                            setting.DefaultLayout = newName;
                        }

                        if (t.ViewSetting.OverViewSetting.UsedDetailLayout == argValue)
                        {
                            t.ViewSetting.OverViewSetting.UsedDetailLayout = newName;
                        }

                        if (setting.DefaultLayoutRules != null)
                        {
                            foreach (DefaultLayoutRule item2 in setting.DefaultLayoutRules)
                            {
                                if (item2.DefaultLayout == argValue)
                                {
                                    item2.DefaultLayout = newName;
                                }
                            }
                        }

                        Templets.Update(t);

                        // As with deletion, the selection is restored, and it follows the new name
                        // if the renamed layout was the one selected.
                        string curLayoutName = this.ddlLayouts.SelectedValue;
                        this.BindLayoutsList(setting.HtmlTemplets);
                        // 刷新列表
                        this.BindLayoutsAndRules(t);

                        // 处理ddlLayouts
                        if (argValue == curLayoutName)
                        {
                            this.ddlLayouts.SelectedValue = newName;
                        }
                        else
                            this.ddlLayouts.SelectedValue = curLayoutName;
                    }

                    break;
            }
        }

        /// <summary>
        /// 加载ckeditor编辑器
        /// </summary>
        protected void MakeEditor(object sender, System.EventArgs e)
        {
            // Re-runs InitEditor on the client after upEditor refreshes during a postback; a first
            // request registers nothing here.
            if (IsPostBack)
            {
                ScriptManager.RegisterStartupScript(this.upEditor, this.GetType(), "MakeEditor", "InitEditor();", true);
            }
        }
      

        /// <summary>
        /// 切换编辑的版式
        /// </summary>
        protected void ddlLayoutsChanged(object sender, EventArgs e)
        {
            // Switches the editor to the layout selected in ddlLayouts. The posted argument
            // carries the name of the layout shown before the switch, and its editor HTML is saved
            // first unless it is the Reset command. Page_Load, AddNewLayout and OperaLayout also
            // call this directly to load the current selection.
            Templet t = Templets.getTempletById(tid);
            string oriLayout = this.Request.Form[this.postEventArgumentID];
            if (!string.IsNullOrEmpty(oriLayout))
            // 切换时，将原来的版式保存起来
            {
                string ckHtm = Util.ReplaceUnprintableChars(ckHtml.Text);

                bool resetTable = ckHtm.Length < 30
                        && Util.ClearHtmlTages(ckHtm, false).Trim().Equals("Reset", StringComparison.OrdinalIgnoreCase);
                if (!resetTable)
                {
                    FreeLayout fl = t.ViewSetting.DetailSetting.HtmlTemplets.Find(delegate(FreeLayout l)
                    {
                        return l.Name == oriLayout;
                    });
                    if (fl != null) // 如果命中，就要保存
                    {
                        fl.HtmlTemplet = ckHtm;
                        Templets.Update(t);
                    }
                }
            }
            // 加载新的
            FreeLayout newLayout = t.ViewSetting.DetailSetting.FindLayout(ddlLayouts.SelectedValue);
            if (newLayout != null)
            {
                ckHtml.Text = newLayout.HtmlTemplet;
            }
            else // 没有自定义版式时
            {
                // With no matching layout, such as the empty-value placeholder, the editor shows a
                // hint and gets an onlyread attribute; AddNewLayout removes it again.
                ckHtml.Text = "<div class='footBtnArea pageTitle red'>"
                    + "提示：点击下面的“添加版式”创建新的版式。</div>";

                // v2.9.93 - 2013.1.13 - 通过设置HTML元素的onlyread属性，将编辑器设为只读状态
                ckHtml.Attributes["onlyread"] = "1"; // 会在ckeditor.css中生效
            }
            upEditor.Update();
        }

        /// <summary>
        /// 加载表格版式模板
        /// </summary>
        private void InitEditorByTableLayout()
        {
            // Builds HTML for the table layout and puts it in the editor: a title div with the
            // FirstIdenField tag, then a table in the column arrangement BindRecord uses, with
            // [FieldName] tags as values. It replaces the editor contents but stores nothing
            // itself.
            Templet t = Templets.getTempletById(this.tid);

            StringBuilder sb = new StringBuilder();
            sb.AppendLine("<div class='pageTitle'>[" + t.FirstIdenField + "]</div>");

            List<Field> visibleFields = Fields.getFields(this.tid, false, true);
            // Fields are read fresh for tid and ordered by table-display position, as BindRecord
            // orders the record's fields.
            Fields.SortFields(visibleFields, LayoutType.DisplayTable);

            bool fixLeft = true;
            bool nullCol = (visibleFields.FindIndex(delegate(Field f)
            {
                return f.ColIndex_Display > -1 || f.RowIndex_Display > -1;
            }) == -1);

            List<Field> ls = new List<Field>(); //l
            List<Field> rs = new List<Field>(); //r
            List<Field> fs = new List<Field>(); //f

            int i;
            foreach (Field field in visibleFields)
            {
                // 表格版式仅取有可列索引的字段；也有可能没有
                if (nullCol)
                {
                    // Automatic placement here has no invisible-field case, and fields with other
                    // column indexes are dropped instead of collected.
                    if ((field.DataType == DataType.Text && field.EnEditor) 
                        || field.DataType == DataType.DefinedType 
                        || field.DataType == DataType.IdentityInfo)
                    {
                        i = 2;
                    }
                    else
                    {
                        i = fixLeft ? 0 : 1;
                        fixLeft = !fixLeft;
                    }
                }
                else // 有索引时
                {
                    i = field.ColIndex_Display;
                }


                switch (i)
                {
                    case -1:
                    case 2:
                        fs.Add(field);
                        break;
                    case 0:
                        ls.Add(field);
                        break;
                    case 1:
                        rs.Add(field);
                        break;
                    default: // 忽略的字段
                        break;
                }
            }

            // Same balancing as BindRecord: when the left column is longer, one full-width field
            // moves to the end of the right column.
            if (nullCol && ls.Count > rs.Count && fs.Count > 0)
            {
                //只交换1个
                Field f = fs[0];
                fs.Remove(f);
                rs.Add(f);
            }

            // 输出字段，2011-12-15 - 支持附属表/非附属表主键字段
            int count = Math.Max(ls.Count, rs.Count);
            // The row count is the longer of the two columns, and the shorter side is padded with
            // &nbsp; cells. With 3 left and 2 right fields, the table gets 3 paired rows and the
            // last right pair is blank.
            HtmlTable tb = new HtmlTable();
            tb.ID = "layoutTable";
            tb.Attributes["class"] = "normal";
            tb.CellSpacing = 1;

            HtmlTableRow r;
            HtmlTableCell k, v;
            Field curF;
            for (int j = 0; j < count; j++)
            {
                r = new HtmlTableRow();
                k = new HtmlTableCell();
                v = new HtmlTableCell();
                k.Attributes.Add("class", "key");
                v.Attributes.Add("class", "val");
                // Only the first row's key cells get the configured width, which sets the width of
                // those columns for the whole table.
                if (j == 0)
                    k.Style["width"] = t.ViewSetting.DetailSetting.FieldNameWidth + "px";
                if (j < ls.Count)
                {
                    curF = ls[j];
                    k.InnerText = curF.Name;
                    v.InnerHtml = "[" + curF.FieldName + "]";
                    // fid is set on the value cell except for dynamic, yes/no and file/photo
                    // fields.
                    if (!curF.IsDynamicType 
                        && curF.DataType != DataType.YesNo 
                        && curF.DataType != DataType.FilePhoto)
                        v.Attributes["fid"] = curF.ID.ToString();
                }
                else
                {
                    k.InnerHtml = "&nbsp;";
                    v.InnerHtml = "&nbsp;";
                }
                r.Cells.Add(k);
                r.Cells.Add(v);

                k = new HtmlTableCell();
                v = new HtmlTableCell();
                k.Attributes.Add("class", "key");
                v.Attributes.Add("class", "val");
                if (j == 0)
                    k.Style["width"] = t.ViewSetting.DetailSetting.FieldNameWidth + "px";
                if (j < rs.Count)
                {
                    curF = rs[j];
                    k.InnerText = curF.Name;
                    v.InnerHtml = "[" + curF.FieldName + "]";
                    if (!curF.IsDynamicType 
                        && curF.DataType != DataType.YesNo 
                        && curF.DataType != DataType.FilePhoto)
                        v.Attributes["fid"] = curF.ID.ToString();
                }
                else
                {
                    k.InnerHtml = "&nbsp;";
                    v.InnerHtml = "&nbsp;";
                }
                r.Cells.Add(k);
                r.Cells.Add(v);


                tb.Rows.Add(r);
            }

            foreach (Field field in fs)
            {
                r = new HtmlTableRow();
                k = new HtmlTableCell();
                v = new HtmlTableCell();
                k.Attributes.Add("class", "key");
                v.Attributes.Add("class", "val");
                // A full-width row's value cell spans the three remaining columns of the
                // four-column grid.
                v.ColSpan = 3;
                k.InnerText = field.Name;
                v.InnerHtml = "[" + field.FieldName + "]";
                if (!field.IsDynamicType 
                    && field.DataType != DataType.YesNo 
                    && field.DataType != DataType.FilePhoto)
                    v.Attributes["fid"] = field.ID.ToString();
                r.Cells.Add(k);
                r.Cells.Add(v);


                tb.Rows.Add(r);
            }

            sb.AppendLine(Util.RenderControlHTML(tb));

            this.ckHtml.Text = sb.ToString();
            this.upEditor.Update();
        }


        // 查询设置Ajax相关操作

        /// <summary>
        /// 添加/编辑查询条件
        /// </summary>
        protected void ShowQuery(object sender, EventArgs e)
        {
            // Opens the related-query dialog, either for a new query or for the query whose ID was
            // posted. For an existing query, stored column names are refreshed from the queried
            // template's current field names before display. The query ID goes to ViewState for
            // SaveQuery.
            RelatedQuery q = null;//初始化定义区
            Templet t = Templets.getTempletById(this.tid);
            string qid = this.Request.Form[this.postEventArgumentID];
            if (!string.IsNullOrEmpty(qid))
            {
                q = t.ViewSetting.FindQuery(qid); //查询查询初始化数据
            }

            if (q == null)
            {
                q = new RelatedQuery();
            }
            else if (q.TableRender != null && q.TableRender.Fields != null)
            {
                // 在显示查询之前，检查查询显示设置描述的字段名和字段排列是否有变化
                Templet curT = Templets.getTemplet(q.TempletTable); //数据表
                if (curT != null)
                {
                    QueryRenderField curF; //查询渲染设置
                    Field f;
                    for (int i = 0; i < q.TableRender.Fields.Count; i++)
                    {
                        curF = q.TableRender.Fields[i];
                        // Only the display name is refreshed; a column whose field no longer
                        // exists is left as it is.
                        f = Fields.getField(curT.ID, curF.FieldName);
                        if (f != null && curF.Name != f.Name)
                        {
                            // 相符的
                            curF.Name = f.Name;
                            q.TableRender.Fields[i] = curF;
                        }
                    }
                }
            }

            this.ViewState["QueryID"] = q.ID;

            #region 确定引用名
            // 如果没有，则加一个关键标记
            if (string.IsNullOrEmpty(q.RefName) && t.ViewSetting.Querys != null)
            {
                // A query without a tag gets the lowest free one from $D0 to $D30. If all 31 are
                // used, or the template has no query list yet, it stays empty.
                for (int i = 0; i <= 30; i++)
                {
                    // i1 is a per-iteration copy captured by the delegate.
                    int i1 = i;
                    if (!t.ViewSetting.Querys.Exists(delegate(RelatedQuery rq)
                    {
                        return rq.RefName == "$D" + i1;
                    }))
                    {
                        q.RefName = "$D" + i;
                        break;
                    }
                }
            }
            #endregion


            this.InitQueryPop(q);

            this.BindQuerys(t.ViewSetting.Querys);
            this.pop.Show();
        }

        //初始化查询模式页面（？）
        private void InitQueryPop(RelatedQuery q)
        {
            // Fills the dialog from a query. TrySetValue throws when a stored value is not in its
            // list, so any stale field or template reaches the catch, which clears the source and
            // warns for named queries.
            try
            {
                TrySetValue(ddlVarName, q.RefName);

                TrySetValue(ddlQueryTemplets, q.TempletTable);
                // The source template's filters and fields must be bound before the condition
                // values below are selected from those lists.
                this.InitByTemplet(null, null); //加载（？）系列可选属性
                this.qName.Text = q.Name;

                // count is the number of conditions, dynamic ones plus the filter. LogicOperators
                // links them in order, so the stored list is used only if it has at least count-1
                // entries. With a filter and two dynamic conditions, count is 3, and operators [0]
                // and [1] go to rbl1 and rbl2; without a filter, the second condition uses
                // operator [0].
                int count = q.DynConditions.Count; // 优先级权宜之计，使用动态条件的数量
                if (!string.IsNullOrEmpty(q.Filter))
                {
                    count++; //查询条件数

                    cbCond1.Checked = true;

                    TrySetValue(ddlFilters, q.Filter);
                }
                if (q.DynConditions.Count > 0)
                {
                    cbCond2.Checked = true;

                    TrySetValue(ddlSourceFields, q.DynConditions[0].SourceField);
                    TrySetValue(ddlCondOperators, q.DynConditions[0].Operator.ToString());
                    TrySetValue(ddlTargetFields, q.DynConditions[0].TargetField);
                    // 2012-2-11 - 树状筛选时，可能没有过滤器
                    if (cbCond1.Checked && q.LogicOperators != null && q.LogicOperators.Count >= count - 1)
                        this.rbl1.SelectedValue = q.LogicOperators[0].ToString();
                    else
                        this.rbl1.SelectedValue = "And";
                }
                else
                {
                    cbCond2.Checked = false;
                }

                if (q.DynConditions.Count > 1)
                {
                    cbCond3.Checked = true;

                    TrySetValue(ddlSourceFields3, q.DynConditions[1].SourceField);
                    TrySetValue(ddlCondOperators3, q.DynConditions[1].Operator.ToString());
                    TrySetValue(ddlTargetFields3, q.DynConditions[1].TargetField);
                    if (q.LogicOperators != null && q.LogicOperators.Count >= count - 1)
                    {
                        this.rbl2.SelectedValue = q.LogicOperators[cbCond1.Checked ? 1 : 0].ToString();

                    }
                    else
                        this.rbl2.SelectedValue = "And";

                    // Removing the class shows the extra condition row; the "hide" class keeps it
                    // hidden.
                    d2.Attributes.Remove("class");
                }
                else
                {
                    d2.Attributes["class"] = "hide";
                }

                if (q.DynConditions.Count > 2)
                {
                    cbCond4.Checked = true;

                    TrySetValue(ddlSourceFields4, q.DynConditions[2].SourceField);
                    TrySetValue(ddlCondOperators4, q.DynConditions[2].Operator.ToString());
                    TrySetValue(ddlTargetFields4, q.DynConditions[2].TargetField);
                    if (q.LogicOperators != null && q.LogicOperators.Count >= count - 1)
                    {
                        this.rbl3.SelectedValue = q.LogicOperators[cbCond1.Checked ? 2 : 1].ToString();
                    }
                    else
                        this.rbl3.SelectedValue = "And";

                    d3.Attributes.Remove("class");
                }
                else
                {
                    d3.Attributes["class"] = "hide";
                }

                if (q.DynConditions.Count > 3)
                {
                    cbCond5.Checked = true;

                    TrySetValue(ddlSourceFields5, q.DynConditions[3].SourceField);
                    TrySetValue(ddlCondOperators5, q.DynConditions[3].Operator.ToString());
                    TrySetValue(ddlTargetFields5, q.DynConditions[3].TargetField);
                    if (q.LogicOperators != null && q.LogicOperators.Count >= count - 1)
                    {
                        this.rbl4.SelectedValue = q.LogicOperators[cbCond1.Checked ? 3 : 2].ToString();
                    }
                    else
                        this.rbl4.SelectedValue = "And";

                    d4.Attributes.Remove("class");
                }
                else
                {
                    d4.Attributes["class"] = "hide";
                }

                // Each add link hides once the next row is in use. With three dynamic conditions,
                // add1 and add2 are hidden and add3 stays visible.
                add1.Attributes["class"] = (q.DynConditions.Count >= 2 ? "hide" : "");
                add2.Attributes["class"] = (q.DynConditions.Count >= 3 ? "hide" : "");
                add3.Attributes["class"] = (q.DynConditions.Count >= 4 ? "hide" : "");

                this.TrySetValue(ddlResultSortFields, q.SortField);
                this.TrySetValue(ddlSortDirection, q.SortDirection.ToString());

                // renderInfo
                if (q.TableRender != null)
                {
                    // The render settings reach the client as JSON in the render attribute;
                    // SaveQuery receives them back through the posted argument.
                    this.aRender.Attributes["render"] = Util.JsonSerialiaze(q.TableRender);
                }

                // 所有字段
                Templet t = Templets.getTemplet(ddlQueryTemplets.SelectedValue);
                if (t != null)
                    this.UpdateFieldsPanel(t.ID);
            }
            catch
            {
                // 当引用的字段或模板不存在时
                this.qName.Text = q.Name;
                // With an empty source, InitByTemplet hides the condition area, so the dialog
                // opens blank except for the name.
                this.ddlQueryTemplets.SelectedValue = "";
                this.InitByTemplet(null, null);
                if (!string.IsNullOrEmpty(q.Name))
                    this.pop.RegisterScript("alert('该查询设置已失效！请重新设定。');");
            }
        }

        // 表格式渲染查询结果
        // 绑定字段
        private void UpdateFieldsPanel(int curTid)
        {
            // Lists result-column checkboxes for a query on curTid. The template's fields come
            // first, ordered by its default table layout, then one checkbox per BaseAttribute.
            // Each w attribute holds the width computed by ui, and IDs are "cbl_" plus the field
            // ID or the attribute name.
            divFields.Controls.Clear(); // 兼任重绑功能

            List<Field> fields = Fields.getFields(curTid, false, true);
            Templet ct = Templets.getTempletById(curTid);
            TableLayout l = ct.ViewSetting.TableSetting.GetDefaultLayout();
            SerializableDictionary<int, ColPosition> clps = l.Fields;
            Fields.SortTableFields(fields, clps);
            foreach (Field f in fields)
            {
                HtmlInputCheckBox cb = new HtmlInputCheckBox();
                cb.ID = "cbl_" + f.ID;
                cb.Value = f.FieldName;
                cb.Attributes["w"] = ui.getFieldWidth(f, true, clps).ToString();
                this.divFields.Controls.Add(cb);

                HtmlGenericControl label = new HtmlGenericControl("label");
                label.Attributes["for"] = cb.ID;
                label.InnerText = f.Name;
                this.divFields.Controls.Add(label);
            }

            // 2009-11-23 - 添加基本属性列（因为2009-10-21的修改，原来在表格展示中的基本属性只有两项，现在为了保证该功能，要在此加进去）
            String[] fName = Enum.GetNames(typeof(BaseAttribute));
            for (int i = 0; i < fName.Length; i++)
            {
                string key = fName[i];

                BaseAttribute ba = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), key);
                HtmlInputCheckBox cb = new HtmlInputCheckBox();
                cb.ID = "cbl_" + key;
                cb.Value = key;
                cb.Attributes["w"] = ui.getAttrFieldWidth(ba).ToString();
                this.divFields.Controls.Add(cb);

                HtmlGenericControl label = new HtmlGenericControl("label");
                label.Attributes["for"] = cb.ID;
                label.InnerText = Fields.getBaseAttrName(ba);
                this.divFields.Controls.Add(label);
            }
            // fieldsUpdated() runs on the client after panel fs refreshes.
            this.fs.Update();

            ScriptManager.RegisterStartupScript(this.fs, this.GetType(),
                    "fieldsUpdated", "fieldsUpdated();",
                    true);
        }

        /// <summary>
        /// 按选定的表绑定字段
        /// </summary>
        protected void InitByTemplet(object sender, System.EventArgs e)
        {
            // Rebinds the query dialog for the source template chosen in ddlQueryTemplets and
            // resets every condition input. The first dynamic row is checked when usable, every
            // logic choice is And, and every operator list is on its first item. An empty
            // selection only hides the conditions and shows msg; an unknown template throws.
            string tn = ddlQueryTemplets.SelectedValue;
            ui.SetVisibility(tn != "", queryCond, divOptions);
            if (tn != "")
            {
                this.msg.Visible = false; //提示预警系统规则

                Templet t = Templets.getTemplet(tn);
                if (t != null)
                {
                    this.ddlFilters.DataSource = t.Filters;
                    this.ddlFilters.DataTextField = "Name";
                    this.ddlFilters.DataValueField = "Name";
                    this.ddlFilters.DataBind();
                    if (this.ddlFilters.Items.Count == 0)
                    {
                        this.ddlFilters.Items.Add(new ListItem("无", ""));
                        this.ddlFilters.Enabled = false;
                    }
                    else
                    {
                        this.ddlFilters.Enabled = true;
                        Util.LimitDdlWidth(this.ddlFilters, 280);
                    }

                    // The source lists exclude file/photo and rich-text fields of the queried
                    // template.
                    List<Field> fields = Fields.getFields(t.ID, false, false).FindAll(delegate(Field f)
                    {
                        return !f.IsFilePhoto && !f.IsRichText; //过滤掉图文
                    });

                    List<Field> srcFields = fields;
                    this.BindDdls(srcFields, false,
                        ddlSourceFields, ddlSourceFields3, ddlSourceFields4,
                        ddlSourceFields5, ddlResultSortFields);
                    // "ID" is added as a sort choice for creation order.
                    this.ddlResultSortFields.Items.Add(new ListItem("[创建时间]", "ID"));

                    // 排除自引用 - 注意：不影响目标下拉框
                    List<Field> refFields = Fields.getFields(this.tid, false, false);
                    // The target lists hold the host template's fields minus rich text,
                    // defined-type and identity fields. On SQL Server, dynamic fields that depend
                    // on other dynamic fields are removed too, as decided by RefDynFields.
                    refFields.RemoveAll(delegate(Field f)
                    {
                        if (f.IsDynamicType && Sys.DatabaseType == DatabaseType.SQLServer)
                            return this.RefDynFields(f);
                        if ((f.DataType == DataType.DefinedType)
                            || (f.DataType == DataType.IdentityInfo)
                            || (f.DataType == DataType.Text && f.EnEditor))
                            return true;
                        return false;
                    });
                    this.BindDdls(refFields, false,
                        ddlTargetFields, ddlTargetFields3, ddlTargetFields4, ddlTargetFields5);

                    // 恢复排序值
                    Util.TrySetListValue(ddlResultSortFields, t.ViewSetting.DefaultSort.SortExpression);
                    Util.TrySetListValue(ddlSortDirection, t.ViewSetting.DefaultSort.SortDirection.ToString());
                    // CreateAce forces ascending even if the default sort direction says
                    // otherwise.
                    if (t.ViewSetting.DefaultSort.According == SortAccording.CreateAce) //应该按创建时间升序排列
                        Util.TrySetListValue(ddlSortDirection, System.Web.UI.WebControls.SortDirection.Ascending.ToString());

                    //ccond
                    cbCond1.Enabled = ddlFilters.Enabled;
                    // The first dynamic row is usable only when both its source and target lists
                    // are enabled; rows 3 to 5 follow row 2.
                    cbCond2.Enabled = ddlCondOperators.Enabled = ddlSourceFields.Enabled
                         = ddlTargetFields.Enabled = (ddlSourceFields.Enabled && ddlTargetFields.Enabled);

                    cbCond3.Enabled = cbCond4.Enabled = cbCond5.Enabled = cbCond2.Enabled;

                    cbCond1.Checked = false;
                    cbCond2.Checked = cbCond2.Enabled;
                    cbCond3.Checked = cbCond4.Checked = cbCond5.Checked = false;


                    rbl4.SelectedValue = rbl3.SelectedValue = rbl2.SelectedValue = rbl1.SelectedValue = "And";

                    // operators foreach-foreach
                    foreach (DropDownList op in new DropDownList[] { ddlCondOperators, ddlCondOperators3, ddlCondOperators4, ddlCondOperators5 })
                    {
                        op.SelectedIndex = 0; //default 第一项
                    }

                    // 附加查询相关
                    this.d2.Attributes["class"] = this.d3.Attributes["class"] = d4.Attributes["class"] = "hide";

                    this.add1.Attributes["class"] = (this.add2.Attributes["class"] = (this.add3.Attributes["class"] = ""));

                    // The add-filter link points to the advanced search page for the queried
                    // template.
                    this.hlAddFilter.NavigateUrl = "advSearch.aspx?tid=" + t.ID + "&mode=addFilter";

                    // select
                    QueryRender qr = ui.getDefaultRender(t, Templets.getTempletById(this.tid)); //查询渲染设置
                    // Default render settings for this source and host template, serialized for
                    // the client.
                    this.aRender.Attributes["render"] = Util.JsonSerialiaze(qr);

                    UpdateFieldsPanel(t.ID);


                }
                else
                {
                    throw new Exception("选定的模板可能已被删除！");
                }
            }
            else
            {
                this.msg.Visible = true; //提示预警系统规则
            }
        }

        /// <summary>
        /// 保存查询设置
        /// </summary>
        protected void SaveQuery(object sender, EventArgs e)
        {
            // Builds a new RelatedQuery from the dialog and stores it in place of the query whose
            // ID is in ViewState, or appends it. Checks run in this order: the tag is free, a name
            // is given, a source is chosen and exists, each checked condition is complete and
            // type-compatible, and the page size is valid.
            string refName = this.ddlVarName.SelectedValue;
            string qName = this.qName.Text.Trim();
            string qTable = this.ddlQueryTemplets.SelectedValue; // 查询的模板
            Templet t = Templets.getTempletById(tid);

            string queryId = (string)ViewState["QueryID"];


            if (t.ViewSetting.Querys != null
                && t.ViewSetting.Querys.Exists(delegate(RelatedQuery rq)
                {
                    // A query may keep its own tag; only another query's use of the tag is a
                    // conflict.
                    return rq.ID != queryId && rq.RefName == refName;
                }))
            {
                throw new Exception("当前已有其它查询使用了\"" + refName + "\"这个引用标记，请重新选择一个引用标记！");
            }

            if (string.IsNullOrEmpty(qName))
            {
                throw new Exception("必须输入查询的名称！");
            }

            if (string.IsNullOrEmpty(qTable))
            {
                throw new Exception("查询设置无效：必须选择查询对象！");
            }

            Templet it = Templets.getTemplet(qTable);
            if (it == null)
            {
                throw new Exception("所选的查询对象的模板已不存在，可能已被删除！");
            }

            RelatedQuery q = new RelatedQuery();
            q.RefName = refName;
            q.Name = qName;
            q.HostTempletId = this.tid;
            q.TempletTable = qTable;
            if (cbCond1.Checked)
            {
                q.Filter = ddlFilters.SelectedValue;
                if (string.IsNullOrEmpty(q.Filter))
                {
                    throw new Exception("查询条件设置无效！");
                }
            }

            if (cbCond2.Checked)
            {
                // 源字段
                DynCondition dc = new DynCondition();
                dc.SourceField = ddlSourceFields.SelectedValue;
                dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), this.ddlCondOperators.SelectedValue);
                dc.TargetField = ddlTargetFields.SelectedValue;
                if (string.IsNullOrEmpty(dc.SourceField) || string.IsNullOrEmpty(dc.TargetField))
                {
                    throw new Exception("查询条件设置无效！");
                }
                CheckTypeMatch(dc, it.ID);
                q.DynConditions.Add(dc);

                // LogicOperators holds only links between conditions, so an operator is added when
                // something precedes this condition: the filter for row 2, or the filter or an
                // earlier dynamic condition for rows 3 to 5.
                if (cbCond1.Checked)
                {
                    LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), this.rbl1.SelectedValue);
                    q.LogicOperators.Add(lo);
                }
            }

            // 2
            if (cbCond3.Checked)
            {
                DynCondition dc = new DynCondition();
                dc.SourceField = ddlSourceFields3.SelectedValue;
                dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), this.ddlCondOperators3.SelectedValue);
                dc.TargetField = ddlTargetFields3.SelectedValue;
                if (string.IsNullOrEmpty(dc.SourceField) || string.IsNullOrEmpty(dc.TargetField))
                {
                    throw new Exception("查询条件设置无效！");
                }
                CheckTypeMatch(dc, it.ID);
                q.DynConditions.Add(dc);

                if (cbCond1.Checked || q.DynConditions.Count > 1)
                {
                    LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), this.rbl2.SelectedValue);
                    q.LogicOperators.Add(lo);
                }
            }


            // 3
            if (cbCond4.Checked)
            {
                DynCondition dc = new DynCondition();
                dc.SourceField = ddlSourceFields4.SelectedValue;
                dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), this.ddlCondOperators4.SelectedValue);
                dc.TargetField = ddlTargetFields4.SelectedValue;
                if (string.IsNullOrEmpty(dc.SourceField) || string.IsNullOrEmpty(dc.TargetField))
                {
                    throw new Exception("查询条件设置无效！");
                }
                CheckTypeMatch(dc, it.ID);
                q.DynConditions.Add(dc);

                if (cbCond1.Checked || q.DynConditions.Count > 1)
                {
                    LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), this.rbl3.SelectedValue);
                    q.LogicOperators.Add(lo);
                }
            }

            // 4
            if (cbCond5.Checked)
            {
                DynCondition dc = new DynCondition();
                dc.SourceField = ddlSourceFields5.SelectedValue;
                dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), this.ddlCondOperators5.SelectedValue);
                dc.TargetField = ddlTargetFields5.SelectedValue;
                if (string.IsNullOrEmpty(dc.SourceField) || string.IsNullOrEmpty(dc.TargetField))
                {
                    throw new Exception("查询条件设置无效！");
                }
                CheckTypeMatch(dc, it.ID);
                q.DynConditions.Add(dc);

                if (cbCond1.Checked || q.DynConditions.Count > 1)
                {
                    LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), this.rbl4.SelectedValue);
                    q.LogicOperators.Add(lo);
                }
            }


            q.SortField = this.ddlResultSortFields.SelectedValue;
            // The sort direction is parsed ignoring case.
            q.SortDirection = (SortDirection)Enum.Parse(typeof(SortDirection), this.ddlSortDirection.SelectedValue, true);

            string postValue = Request.Form[postEventArgumentID]; //json查询渲染
            // Render settings come back from the client as JSON in the posted argument.
            QueryRender qr = Util.JsonDeserialize<QueryRender>(postValue);

            // 2012-12-4 - 检查打印分页(每页打印多少条数据设置)
            if (!string.IsNullOrEmpty(qr.PageSize)
                && !System.Text.RegularExpressions.Regex.IsMatch(qr.PageSize, @"^_?\d{1,2}([,，]\d{1,2})?$"))
            {
                // PageSize must be one or two digits, optionally prefixed with "_" and optionally
                // followed by an ASCII or full-width comma and one or two more digits. "10", "_5"
                // and "10,20" pass; "100" and "5," fail.
                throw new Exception("打印分页设置无效！");
            }

            q.TableRender = qr;

            if (t.ViewSetting.Querys == null)
            {
                t.ViewSetting.Querys = new List<RelatedQuery>(1);
            }

            // Replacing at the found index keeps the original ID and position; a new query keeps
            // whatever ID it was created with.
            int index=t.ViewSetting.Querys.FindIndex(delegate(RelatedQuery query)
            {
                return query.ID == queryId;
            });
            if (index >-1)
            {
                t.ViewSetting.Querys.RemoveAt(index);
                q.ID = queryId;
                t.ViewSetting.Querys.Insert(index, q);
            }
            else
            {
                t.ViewSetting.Querys.Add(q);
            }

            // 排序，变量列表顺序
            t.ViewSetting.Querys.Sort(delegate(RelatedQuery x, RelatedQuery y)
            {
                // The stored order is by tag string, so "$D10" sorts before "$D2"; BindQuerys
                // sorts numerically for display.
                return x.RefName.CompareTo(y.RefName);
            });


            Templets.Update(t);

            this.BindQuerys(t.ViewSetting.Querys);
            this.upq.Update();

            this.pop.Hide();
        }


        private void BindQuerys(List<RelatedQuery> querys)
        {
            // Lists queries as "$Dn: name" items with edit and delete links. The list is sorted in
            // place by the number after "$D", so every RefName must have that form, or int.Parse
            // throws.
            this.ulQuerys.Visible = (querys != null && querys.Count > 0);

            string css = "";
            if (this.ulQuerys.Visible)
            {
                this.ulQuerys.Controls.Clear();
                //按引用标记的序号排序
                querys.Sort(delegate(RelatedQuery x, RelatedQuery y)
                {
                    int xi = int.Parse(x.RefName.Substring(2));
                    return xi.CompareTo(int.Parse(y.RefName.Substring(2)));
                });
                foreach (RelatedQuery q in querys)
                {
                    HtmlGenericControl li = new HtmlGenericControl("li");
                    li.InnerHtml = q.RefName + "： <a href='#' onclick='return editQuery(\"" + q.ID + "\");' title='查看或修改查询'>" + HttpUtility.HtmlEncode(q.Name) + "</a>";
                    li.InnerHtml += "<a href='#' onclick='return delQuery(\"" + q.ID + "\");' title='删除' class='del'>×</a>";
                    this.ulQuerys.Controls.Add(li);
                }
                // The add area gets class "right" beside a list, no class when the list is empty,
                // and "hide" once 31 queries use every tag from $D0 to $D30.
                css = "right";
            }

            //2015-7-22 改为31
            this.divAdd.Attributes["class"] = (querys == null || querys.Count < 31) ? css : "hide"; 
        }

        /// <summary>
        /// 删除指定的关联查询
        /// </summary>
        protected void DelQuery(object sender, EventArgs e)
        {
            // Removes the query with the posted ID. The template is updated only when something
            // was removed; the list is rebound either way.
            string qid = this.Request.Form[this.postEventArgumentID]; // 快捷查询引用ID触发

            Templet t = Templets.getTempletById(this.tid);
            // 2011.10.26 快捷值被绑定过程部分覆盖后没有正确更新快捷查询导致对应的关联查询没有被成功移除
            
            if (t != null && t.ViewSetting.Querys != null)
            {
                if (t.ViewSetting.Querys.RemoveAll(delegate(RelatedQuery rq)
                {
                    return rq.ID == qid;
                }) > 0)
                {
                    Templets.Update(t);
                }
                this.BindQuerys(t.ViewSetting.Querys);
            }
        }

        private void CheckTypeMatch(DynCondition cond, int srctid)
        {
            // TargetField belongs to the host template (tid) and SourceField to the queried
            // template. Both must still exist and map to the same DbType, and a Boolean pair
            // allows only the equal and not-equal operators.
            Field targetField = Fields.getField(this.tid, cond.TargetField); //当前表字段
            Field srcField = Fields.getField(srctid, cond.SourceField); //查询表字段
            // 由于模板已经刷新，str有效性已经不成立
            if (targetField == null || srcField == null)
            {
                throw new Exception("条件设置错误：所引用的字段之一不存在，可能已被删除！");
            }

            // 类型相符
            DbType t1 = Fields.getDbtype(targetField); //当前字段类型
            DbType t2 = Fields.getDbtype(srcField); //查询表字段类型
            if (t1 != t2)
            {
                throw new Exception("条件设置错误：条件中所引用的字段之间数据类型不兼容！");
            }

            if (t1 == DbType.Boolean && cond.Operator != CondOperator.等于 && cond.Operator != CondOperator.不等于)
            {
                throw new Exception("条件设置错误：根据组成条件的字段的数据类型，条件匹配方式只能选择“等于”或“不等于”！");
            }
        }

        private void BindDdls(List<Field> fields, bool addEmptyItem, params DropDownList[] ddls)
        {
            #region - 列表排序 -
            // Moves one preferred field to the top of the list, and so of every bound list. That
            // is the first yes/no field, or else the first required plain-text field that allows
            // repeats and has a length of 1 to 255. The passed list is reordered in place.
            Predicate<Field> fm = delegate(Field field)
                {
                    return field.DataType == DataType.YesNo;
                };

            // 类型优先
            Field f = fields.Find(fm);
            if (f == null)
            {
                f = fields.Find(delegate(Field field)
                {
                    return field.DataType == DataType.Text 
                        && field.AllowRepeat 
                        && !field.AllowNull 
                        && !field.EnEditor 
                        && field.ContentLen > 0
                        && field.ContentLen <= 255; // 排除>255的文本实际大小
                });
            }
            // 排序
            if (f != null)
            {
                fields.Remove(f);
                fields.Insert(0, f);
            }
            #endregion

            // Each list gets the fields, then attribute items, a width limit of 132, and
            // optionally a leading empty "[this field value]" item that is selected.
            foreach (DropDownList ddl in ddls)
            {
                ddl.DataSource = fields;
                ddl.DataTextField = "Name";
                ddl.DataValueField = "FieldName";
                ddl.DataBind();
                ui.AppendAttrItems(ddl, false);
                Util.LimitDdlWidth(ddl, 132);
                if (addEmptyItem)
                {
                    ddl.Items.Insert(0, new ListItem("[该字段值]", ""));
                    ddl.SelectedIndex = 0;
                }
            }
        }

        private bool RefDynFields(Field f)
        {
            // Returns true when a dynamic field depends on another dynamic field. A computed field
            // is checked through every [name] in its formula. A relation field is checked through
            // its query's source field, its sort field in one-record mode, and its condition
            // fields. Relation fields without a query, and lookups that throw, also count as true.
            Field curF;
            if (f.DataType == DataType.Computative)
            {
                // The pattern captures the word characters inside square brackets; "[a]+[b]"
                // yields "a" and "b".
                MatchCollection mcs = Regex.Matches(f.Formula, @"\[(?<fn>\w+)\]");
                foreach (Match item in mcs)
                {
                    curF = Fields.getField(f.TempletId, item.Groups["fn"].Value);
                    if (curF.IsDynamicType)
                    {
                        return true;
                    }
                }
            }
            else if (f.DataType == DataType.RelationField)
            {
                if (!f.Query.HasValue)
                    return true;

                Query q = f.Query.Value;
                Templet curT = Templets.getTemplet(q.TempletTable);
                try
                {
                    curF = Fields.getField(curT.ID, q.SourceField);
                    if (curF.IsDynamicType)
                        return true;

                    if (f.Query.Value.ResultMode == QueryResultMode.OneRecord)
                    {
                        curF = Fields.getField(curT.ID, q.SortField);
                        if (curF.IsDynamicType)
                            return true;
                    }

                    if (q.DynConditions != null && q.DynConditions.Count > 0)
                    {
                        for (int i = 0; i < q.DynConditions.Count; i++)
                        {
                            curF = Fields.getField(curT.ID, q.DynConditions[i].SourceField);
                            if (curF.IsDynamicType)
                                return true;

                            curF = Fields.getField(f.TempletId, q.DynConditions[i].TargetField);
                            if (curF.IsDynamicType)
                                return true;
                        }
                    }
                }
                catch
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// dropdownlist尝试赋值
        /// </summary>
        private void TrySetValue(DropDownList ddl, String value)
        {
            // Unlike Util.TrySetListValue, this throws when the value is absent; InitQueryPop
            // relies on that to detect stale settings.
            ListItem li = ddl.Items.FindByValue(value);
            if (li != null)
            {
                ddl.SelectedValue = value;
            }
            else
            {
                throw new Exception("指定的Dropdownlist中不存在值为“" + value + "”的项！");
            }
        }

        /// <summary>
        /// 加载自动版式
        /// </summary>
        private void InitEditorByAutoLayout(Templet t)
        {
            #region 生成相应的自动版式
            // Generates an automatic layout. Fields are placed in detail order, two per row, with
            // long texts in single rows at the end. If the template has relations, the table is
            // then wrapped in tabs, one per related template, each referencing a query tag.
            // Missing queries are created and saved.
            List<Field> visibleFields = Fields.getFields(tid, false, true);
            Fields.SortFields(visibleFields, LayoutType.DisplayDetail);

            HtmlTable tb = new HtmlTable();
            tb.Attributes["class"] = "hr";
            tb.CellSpacing = 1;

            HtmlTableRow currentRow = null;//tr
            List<HtmlTableRow> rows = new List<HtmlTableRow>();
            List<HtmlTableRow> bigcontent = new List<HtmlTableRow>();
            foreach (Field field in visibleFields)
            {
                // Rich text, or text with no length or a length above 50, gets its own row in
                // bigcontent; those rows go after all ordinary rows.
                if (field.DataType == DataType.Text && (field.EnEditor
                        || field.ContentLen <= 0 || field.ContentLen > 50))
                {
                    currentRow = new HtmlTableRow();
                    this.addFieldCells(field, currentRow);
                    bigcontent.Add(currentRow);
                    continue;
                }
                // Each field adds two cells, so a row with more than three cells already holds two
                // fields, and a new row starts.
                if (currentRow == null || currentRow.Cells.Count > 3)
                {
                    currentRow = new HtmlTableRow();
                    rows.Add(currentRow);
                }
                else if (bigcontent.Contains(currentRow))
                {
                    //在该大文本以上的行不能超过5格
                    if (rows.Count > 0)
                    {
                        // After a long-text row, the next ordinary field returns to the last
                        // ordinary row, or to a new row if that one is full or none exists.
                        currentRow = rows[rows.Count - 1];
                        if (currentRow.Cells.Count > 3)
                        {
                            currentRow = new HtmlTableRow();
                            rows.Add(currentRow);
                        }
                    }
                    else
                    {
                        currentRow = new HtmlTableRow();
                        rows.Add(currentRow);
                    }
                }
                this.addFieldCells(field, currentRow);
            }

            rows.AddRange(bigcontent);

            // When any row holds two fields, single-field rows stretch their value cell over three
            // columns to match.
            bool hasDoubled = rows.Exists(delegate(HtmlTableRow r)
            {
                return r.Cells.Count >= 4;
            });

            foreach (HtmlTableRow row in rows)
            {
                tb.Rows.Add(row);
                if (hasDoubled)
                {
                    if (row.Cells.Count == 2)
                        row.Cells[1].ColSpan = 3;
                }
            }
            // The first row's key cells get a fixed 102px width.
            if (tb.Rows.Count > 0)
            {
                HtmlTableCellCollection cells = tb.Rows[0].Cells;
                cells[0].Style["width"] = "102px";
                if (cells.Count > 2)
                    cells[2].Style["width"] = "102px";
            }

            string layout = Util.RenderControlHTML(tb);
            #endregion

            #region 将外部块版式转化为标签页
            if (t.Relations != null && t.Relations.Count > 0)
            {
                bool flag = false;

                // 控制数字，由于内容发生变化，引用名可能有变
                string queryCode;
                Dictionary<string, string> queries = new Dictionary<string, string>();

                List<RelatedQuery> curQueries = t.ViewSetting.Querys;

                // For each relation, an existing query is reused if it targets the same template,
                // has no filter, and has exactly one condition linking the relation's foreign key
                // (source) to its key field (target).
                foreach (Relation rel in t.Relations)
                {
                    Templet curT = Templets.getTemplet(rel.TempletTable);
                    if (curT == null) continue;

                    #region 确定应该使用的查询
                    queryCode = "";
                    if (curQueries != null)
                    {
                        // 遍历所有查询（查找引用名）
                        foreach (RelatedQuery item in curQueries)
                        {
                            if (item.TempletTable == rel.TempletTable
                                && string.IsNullOrEmpty(item.Filter) //过滤器没有
                                && item.DynConditions != null
                                && item.DynConditions.Count == 1)
                            {
                                DynCondition d = item.DynConditions[0]; //中心表里面值
                                if (d.SourceField == rel.ForeignKeyField && d.TargetField == rel.KeyField) //值一样
                                {
                                    queryCode = item.RefName; //关键码
                                    break;
                                }
                            }
                        }
                    }

                    // 使用新创建的关联查询
                    if (string.IsNullOrEmpty(queryCode))
                    {
                        RelatedQuery rq = new RelatedQuery();
                        rq.TempletTable = rel.TempletTable;
                        // A new query takes the first unused tag counting up from $D0, the related
                        // template's name, an ascending sort by last modified, and one equality
                        // condition.
                        int i = 0;
                        do
                        {
                            queryCode = "$D" + i;
                            i++;
                        }
                        while (curQueries != null && curQueries.Exists(delegate(RelatedQuery item)
                        {
                            return item.RefName == queryCode;
                        }));
                        rq.RefName = queryCode;

                        rq.HostTempletId = t.ID;
                        rq.Name = curT.Name;
                        rq.SortField = BaseAttribute.LastModified.ToString();
                        rq.SortDirection = SortDirection.Ascending;

                        rq.DynConditions = new List<DynCondition>();

                        DynCondition dc = new DynCondition();
                        dc.SourceField = rel.ForeignKeyField;
                        dc.TargetField = rel.KeyField;
                        dc.Operator = CondOperator.等于;
                        rq.DynConditions.Add(dc);

                        rq.TableRender = null;


                        if (curQueries == null)
                        {
                            t.ViewSetting.Querys = new List<RelatedQuery>();
                            curQueries = t.ViewSetting.Querys;
                        }

                        t.ViewSetting.Querys.Add(rq);

                        flag = true;
                    }

                    // Dictionary.Add throws if two relations resolve to the same tag.
                    queries.Add(queryCode, curT.Name);
                    #endregion
                }

                // Only newly created queries trigger a template update and a refresh of the query
                // list.
                if (flag)
                {
                    Templets.Update(t);
                    BindQuerys(t.ViewSetting.Querys);
                    upq.Update();
                }

                if (queries.Count > 0)
                {
                    StringBuilder navis = new StringBuilder("<li><a href='#tabs-0'>基本信息</a></li>");
                    StringBuilder content = new StringBuilder("<div class='tab' id='tabs-0'>" + layout + "</div>");
                    foreach (KeyValuePair<string, string> item in queries)
                    {
                        // Tab ids use the navigation builder's growing length, so each is unique;
                        // each tab body is the tag followed by ".Table". This local tid hides the
                        // field of the same name inside the loop.
                        string tid = "tabs-" + navis.Length;
                        navis.AppendLine("<li><a href='#" + tid + "'>" + item.Value + "</a></li>");
                        content.AppendLine("<div class='tab' id='" + tid + "'>" + item.Key + ".Table</div>");
                    }
                    layout = "<div class='ui-tabs'><ul class='ui-tabs-nav ui-helper-clearfix'>" + navis.ToString() + "</ul>"
                          + content.ToString() + "</div>";
                }
            }
            #endregion

            // The title div with the FirstIdenField tag precedes the generated table or tab set,
            // as in the table-layout generator.
            this.ckHtml.Text = ("<div class='pageTitle'>[" + t.FirstIdenField + "]</div>" + layout);
            upEditor.Update();
        }

        private void addFieldCells(Field f, HtmlTableRow tr)
        {
            // Appends a right-aligned key cell with the HTML-converted name and a full-width
            // colon, then a value cell with the [FieldName] tag; fid is set only when
            // Fields.Editable allows it.
            HtmlTableCell kCell;
            kCell = new HtmlTableCell();

            kCell.InnerHtml = Util.ToHtml(f.Name) + "：";
            kCell.Attributes["class"] = "right";

            tr.Cells.Add(kCell);

            HtmlTableCell value;
            value = new HtmlTableCell();

            value.InnerText = "[" + f.FieldName + "]";
            if (Fields.Editable(f, false))
                value.Attributes["fid"] = f.ID.ToString();
            tr.Cells.Add(value);
        }

        /// <summary>
        /// Decides whether a rule applies to the record and the user's roles. With both a condition
        /// and roles, And needs both and Or needs either: condition false and role true gives false
        /// with And and true with Or. With only a condition, the filter result decides; otherwise
        /// role membership alone decides.
        /// </summary>
        private bool MatchRule(DefaultLayoutRule rule, ObjItem objItem, string[] roles)
        {
            // 主验证条件
            if (rule.Condition != null)
            {
                // 附加角色条件，优先级：Condition > Roles
                bool flag = Data.MatchFilter(objItem, rule.Condition);

                if (rule.Roles != null && rule.Roles.Length > 0)
                {
                    bool bRole = Users.InRoles(rule.Roles, roles);

                    if (rule.Operator == LogicOperator.And)
                    {
                        if (flag)
                            return bRole;
                        else
                            return false;
                    }
                    else
                    {
                        if (!flag)
                            return bRole;
                        else
                            return true;
                    }
                }
                else
                {
                    return flag;
                }

            }
            else
            {
                return Users.InRoles(rule.Roles, roles);
            }
        }
        #endregion
    }
}
