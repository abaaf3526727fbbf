/*
 * Builds and handles a grid for entering many records of one template at once. On each request
 * Page_Load reads tid and the optional parent-link field (fid) from the query, then loads the
 * template and the user's power over it. On first load BuildForm draws a header row, a template
 * row for the client to clone, and any rows being edited: existing records, rows mapped from a
 * GeneratorContext held in session, or a list handed over in session under a key. Postbacks pass
 * their data in the event-argument form field, either as JSON or as colon-separated text. Save
 * writes the rows, LoadOrImport appends rows from a spreadsheet or from picked source records, and
 * the advanced autocomplete popup lists up to 50 filtered source records. The field list is cached
 * in Session["Rows_Fields"], and ViewState carries the original record IDs, the generator's source
 * template and the current autocomplete field between postbacks.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno
{
    public partial class rows : MyPage, IRequiresSessionState
    {
        /// <summary>
        /// tid comes from the query on every request. fidAssigned is the ID of the field that links
        /// each row to a parent record, or 0 when "fid" is missing or not a number. BuildForm
        /// leaves that column out of the grid, and Save fills it from keyValue instead.
        /// </summary>
        int tid, fidAssigned;
        /// <summary>
        /// Reloaded by ID on every request, postbacks included, so the settings handlers at the end
        /// can change its ViewSetting and pass it straight to Templets.Update.
        /// </summary>
        Templet t;
        /// <summary>
        /// Set from Power.getTempletPower(tid). MainPower == All unlocks layout management, scan
        /// setup, column hiding and initial row count; WritableField decides column by column
        /// whether a cell can be edited.
        /// </summary>
        TempletPower tp;

        readonly int maxRecords = 500;

        protected void Page_Load(object sender, EventArgs e)
        {
            // Response.Redirect(string) ends the response, so a missing or non-numeric tid never
            // reaches the template lookup below.
            if (!int.TryParse(Request["tid"], out tid)) Response.Redirect("select.aspx");
            t = Templets.getTempletById(tid);
            if (t == null) ToShowMsg("该模板已被删除！", PromptType.Alert);
            // Puts the template ID into the page's context items, where later code running in the
            // same request can read it.
            Items["tid"] = tid;

            // A missing or non-numeric fid becomes 0, meaning the rows are not tied to a parent
            // record.
            if (!int.TryParse(Request["fid"], out fidAssigned)) fidAssigned = 0;
            tp = Power.getTempletPower(tid);

            if (!IsPostBack)
            {
                tname.InnerText = t.Name;

                // bybuild marks data generated from a source template. The check is skipped once
                // "load" is present, because the to.htm link built below adds load=all so that a
                // large set is loaded for editing after all.
                var bybuild = Request["bybuild"];
                if (!string.IsNullOrEmpty(bybuild) && string.IsNullOrEmpty(Request["load"]))
                {
                    // bybuild "1" reads the context stored under the session key "ToBuild"; any
                    // other value is itself the session key. A missing entry gives null and skips
                    // the size checks.
                    var gc = (GeneratorContext)Session[bybuild == "1" ? "ToBuild" : bybuild];
                    if (gc != null)
                        if (Request["n2n"] == "1")
                        {
                            // In the n2n case the page only warns about a large set and still goes
                            // on to build the form.
                            if (gc.Count > maxRecords) ToShowMsg("记录太多，不能加载到编辑状态！", PromptType.Info);
                        }
                        else
                        {
                            if (gc.Count > maxRecords) ToShowMsg($"记录太多，将自动生成…", PromptType.Info);
                            // From 101 rows up, the form is hidden and replaced by a link that
                            // reopens this URL with load=all, and the return skips the rest of the
                            // first-load build. For example, 250 rows gives no warning but shows
                            // the link; 80 rows builds the grid normally.
                            if (gc.Count > 100)
                            {
                                body.Attributes["class"] = "inIfr";
                                body.Attributes.Remove("onbeforeunload");
                                loadLink.InnerHtml = $"将自动生成。<a href='to.htm?{HttpUtility.HtmlAttributeEncode(ui.getRequestedRelUrl())}&load=all' title='加载自动生成的{HttpUtility.HtmlAttributeEncode(t.Name)}'>载入编辑</a>";
                                loadLink.Visible = true;
                                form1.Visible = false;
                                return;
                            }
                        }
                }

                // The parent key value is kept in a hidden field so that Save can read it on a
                // later asynchronous postback, when the query-based lookups in getValueOfArg may
                // not be usable.
                keyValue.Value = getValueOfArg();

                // A template with a workflow cannot start a flow in multi-row mode; only the edit
                // page subclass may use mode=flow here.
                if (t.WorkFlow != null && Request["mode"] == "flow" && !(this is edit)) ToShowMsg("不允许以多行录入模式发起流程！", PromptType.Alert); // edit.aspx: a flow's record
                // When the licence has expired or its limit is reached, one of two messages is
                // shown depending on the licence type.
                if (Data.RightExpired() || Data.RightRout())
                    if (Sys.LicenseType == RightType.盗版)
                        ToShowMsg("经检查，本系统为盗版，不能继续使用！<br />请访问https://valberex.example购买正版，获取注册码后进入“系统管理-关于本系统”重新注册。", PromptType.Info);
                    else ToShowMsg("根据系统授权状态，不能添加更多数据！请注册或升级授权以解除此限制。", PromptType.Info);

                Page.Title = "添加 > " + t.Name;
                var bodyClass = "waiting";
                // Embedded pages get the "embed" body class and no pop-up help; otherwise help is
                // offered only on non-mobile clients whose user setting allows it.
                if (Request["embed"] == "1") bodyClass += " embed"; else if (!IsMobile && ui.My.AllowPopHelper) ui.ProcessPopHelp("rows");
                // The assigned field is looked up again here so that an fid pointing to no field
                // falls back to 0 before BuildForm runs.
                var f = Fields.getFieldById(fidAssigned);
                if (f == null) fidAssigned = 0; //参数指定的关联字段无效
                // Only one row is entered when the link field forbids repeats, which means one
                // child per parent, or when the query asks for it. For example, with fid=12 and
                // field 12 set to AllowRepeat false, the body gets the "onlyone" class.
                bool onlyOne = (f != null && !f.AllowRepeat) || Request["onlyone"] == "1";
                if (onlyOne) bodyClass += " onlyone";
                body.Attributes["class"] = bodyClass;
                body.Attributes["tname"] = t.Name;

                // The layout menu appears for full-power users or when the template lets users
                // change layouts; otherwise both the menu and its button are hidden.
                if (tp.MainPower == OperatePower.All || t.ViewSetting.EditSetting.LayoutChangable) layouts.InnerHtml = getLayoutsMenuHtml();
                else ui.SetVisible(false, layouts, btnLayout);
                scan.Visible = (tp.MainPower == OperatePower.All);

                // DisabledCssClass is a static property, so clearing it affects every WebControl
                // rendered afterwards in the application, not only this page.
                WebControl.DisabledCssClass = null; // 取消按钮禁用效果
                // BuildForm needs t, tp and fidAssigned set above, and may add more messages of
                // its own.
                BuildForm();
                InitAdvAcPop();

                // 绑定生成目标按钮
                if (t.Generators != null && !onlyOne)
                {
                    // Each generator whose source template exists and which the user can at least
                    // open adds a link to that template's table in select mode, used to pick
                    // source records for LoadOrImport.
                    foreach (Generator gen in t.Generators)
                    {
                        var targetTemplet = Templets.getTemplet(gen.SourceTemplet);
                        if (targetTemplet != null && Power.getTempletPower(targetTemplet.ID).MainPower > OperatePower.None)
                        {
                            var a = new HtmlAnchor();

                            a.InnerText = "选取 " + targetTemplet.Name;
                            a.HRef = "table.aspx?tid=" + targetTemplet.ID + "&mode=select";
                            // A generator with a condition passes this template's ID as "to", so
                            // the target template is known when rows are picked.
                            if (gen.Condition != null) a.HRef += "&to=" + t.ID;

                            a.Attributes["onclick"] = "return tryOpen(this.href);";
                            phGen.Controls.Add(a);
                        }
                    }
                    // 分隔符
                    if (phGen.Controls.Count > 0) phGen.Controls.AddAt(0, new HtmlGenericControl("div"));
                }

                // Batch tools such as upload, generation and loading make no sense when only one
                // row is allowed, so they are hidden in that case.
                ui.SetVisible(!onlyOne, upLoad, genMenu, tdGet, btnLoad);
            }
            // This runs outside the first-load block, so these registrations are repeated on every
            // request, postbacks included.
            sm.RegisterAsyncPostBackControl(btnLoad);
            sm.RegisterAsyncPostBackControl(btnAdvac);
            sm.RegisterAsyncPostBackControl(initcount);
        }

        /// <summary>
        /// Returns the HTML for the layout menu, and as a side effect fills the scan-setting
        /// dropdowns for full-power users. Every layout link starts from edit.aspx with the current
        /// query string. For example, ?tid=5&amp;fid=9&amp;layout=A becomes
        /// edit.aspx?tid=5&amp;fid=9, which then gets &amp;layout= plus a name.
        /// </summary>
        private string getLayoutsMenuHtml()
        {
            string urlQuery = "edit.aspx?tid=" + tid;
            string[] excludeKeys = { "layout", "tid", };
            NameValueCollection nvc = Request.QueryString;
            foreach (string key in nvc.Keys)
            {
                // tid and layout are left out, case-insensitively, because tid is already at the
                // front of the URL and layout is appended separately for each menu item.
                if (excludeKeys.Contains(key, StringComparer.OrdinalIgnoreCase)) continue;
                urlQuery += "&" + HttpUtility.UrlEncode(key) + "=" + HttpUtility.UrlEncode(nvc[key]);
            }

            var sb = new System.Text.StringBuilder();
            if (tp.MainPower == OperatePower.All)
            {
                sb.AppendLine("<a href=\"#\" onclick=\"return ShowPop('scan_popup');\">扫码设置</a>");
                if (Request["embed"] != "1")
                    sb.AppendLine("<div></div><a href=\"#\" onclick=\"return ShowPop('p_popup');\" class=\"f-eyeclose\">显示/隐藏列</a>");
                sb.AppendLine("<div></div>");
                // The management link is the same URL with edit.aspx swapped for editLayout.aspx,
                // matched case-insensitively.
                sb.AppendLine("<a class=\"manage\" href=\"" + Regex.Replace(urlQuery, @"edit\.aspx", "editLayout.aspx", RegexOptions.IgnoreCase) + "\">版式管理</a>");

                var columns = Fields.getFields(tid, false, false);
                // Only plain text fields without a rich editor can take scanned codes; count,
                // price and coefficient must be numeric fields. Each list gets an empty first item
                // meaning "not set".
                Util.BindList(ddlScan, columns.FindAll(f => f.DataType == DataType.Text && f.EnEditor == false), "Name", "FieldName");
                ddlScan.Items.Insert(0, new ListItem("-未设置-", ""));

                var numFields = columns.FindAll(f => f.DataType == DataType.Numeric);
                foreach (var ddl in (new[] { ddlCount, ddlPrice, ddlCoeff }))
                {
                    Util.BindList(ddl, numFields, "Name", "FieldName");
                    ddl.Items.Insert(0, new ListItem("-未设置-", ""));
                }
                // Saved scan settings, if any, preselect the dropdowns and the default-enabled
                // checkbox. SaveScanset reads them back from the same controls.
                var rs = t.ViewSetting.EditSetting.RowsScan;
                if (rs != null)
                {
                    Util.TrySetListValue(ddlScan, rs.ScanField);
                    Util.TrySetListValue(ddlCount, rs.CountField);
                    Util.TrySetListValue(ddlPrice, rs.PriceField);
                    Util.TrySetListValue(ddlCoeff, rs.CoeffField);
                    cbDefault.Checked = rs.InitEnabled;
                }
            }

            // The empty layout= stays on the classic-layout link; each named layout link appends
            // its URL-encoded name.
            urlQuery += "&layout=";
            if ((t.ViewSetting.EditSetting.Layouts != null) && (t.ViewSetting.EditSetting.Layouts.Count > 0))
            {
                // A divider between the management items and the layout list is needed only when
                // the management items were written.
                if (tp.MainPower == OperatePower.All) sb.AppendLine("<div></div>");
                foreach (var l in t.ViewSetting.EditSetting.Layouts)
                    sb.AppendLine("<a href=\"" + urlQuery + HttpUtility.UrlEncode(l.Name) + "\">" + Util.ToHtml(l.Name) + "</a>");
            }
            // The divider before the last two items is added only when something stands above
            // them.
            if (sb.Length > 0) sb.AppendLine("<div></div>");
            // The multi-row item points to rows.aspx, carries the current-item class and is marked
            // disabled, because it is the page already open.
            sb.AppendLine("<a href=\"" + Regex.Replace(urlQuery, @"edit\.aspx", "rows.aspx", RegexOptions.IgnoreCase) + "\" class=\"curItem\" disabled=\"disabled\">多行录入</a>");
            sb.AppendLine("<a href=\"" + urlQuery + "\">经典版式</a>");
            return sb.ToString();
        }

        /// <summary>
        /// Decides whether the user may write through a workflow even without write power on the
        /// template; BuildForm, Save and LoadOrImport use the result as an override. On the edit
        /// subclass in flow mode with a rid it checks that flow instance. For a child template
        /// (RefFrom set) it checks either the parent template's flow start (flowtid) or a parent
        /// flow instance (flowid). Every other case returns false.
        /// </summary>
        private bool EditSubFromFlow()
        {
            int frid;
            if (this is edit && Request["mode"] == "flow" && int.TryParse(Request["rid"], out frid)) // edit.aspx: the flow's own record
            {
                var fi = wf.getFlowInstance(tid, frid);
                // && binds tighter than ||, so this is true for a draft (state None or Inited)
                // created by the current user, or when the user may edit the flow in any state. A
                // null instance gives false.
                return fi != null && ((fi.State == FlowState.None || fi.State == FlowState.Inited) && fi.Creator.UserName == ui.My.UserInfo.UserName // its draft, filled by its starter
                    || Power.FlowOperable(fi, ui.My.UserInfo, FlowOperate.Edit));
            }
            if (tp.RefFrom != null) // 子模板
            {
                int ftid;
                if (int.TryParse(Request["flowtid"], out ftid))
                {
                    var ft = Templets.getTempletById(ftid);
                    // The flowtid template must be exactly the parent named by RefFrom; any other
                    // template returns false even when its flow could be started.
                    if (ft != null && ft.ID == tp.RefFrom.Value)
                        return wf.Startable(ft.WorkFlow, ui.My.UserInfo);
                    return false;
                }
                else
                {
                    int fid;
                    if (int.TryParse(Request["flowid"], out fid))
                    {
                        var fi = wf.getFlowInstance(fid);
                        if (fi != null && fi.TempletID == tp.RefFrom.Value)
                            if (fi.State == FlowState.Running)
                                return fi.Creator.UserName == ui.My.UserInfo.UserName && fi.FlowDefine.StartNode.Power.SubTempletWritable(t.TableName);
                            else return Power.FlowOperable(fi, ui.My.UserInfo, FlowOperate.Edit);
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Finds which field the autocomplete fills from the key field, so a key change can refresh
        /// this cell. It only applies to an auto-fill autocomplete with no named filter, exactly
        /// one equality dynamic condition and a single top result. The condition must match the
        /// keyfid and fid request fields by field name. Returns the ID of the field named
        /// ac.FieldName in the key field's template, or -1 when any check fails.
        /// </summary>
        private int getKeyFid(AutoComplete ac)
        {
            if (ac.AutoFill && string.IsNullOrEmpty(ac.Filter)
                && ac.DynConditions.Count == 1 && ac.ResultMode == QueryResultMode.Top1 && ac.TopN == 1)
            {
                var dc = ac.DynConditions[0];
                if (dc.Operator == CondOperator.等于)
                {
                    string keyfid = Request["keyfid"], afid = Request["fid"];
                    int ikeyfid, iafid;
                    if (int.TryParse(keyfid, out ikeyfid) && int.TryParse(afid, out iafid))
                    {
                        var keyfield = Fields.getFieldById(ikeyfid);
                        var afield = Fields.getFieldById(iafid);
                        if (keyfield != null && afield != null && dc.SourceField == keyfield.FieldName && dc.TargetField == afield.FieldName)
                        {
                            var result = Fields.getField(keyfield.TempletId, ac.FieldName);
                            if (result != null) return result.ID;
                        }
                    }
                }
            }
            return -1;
        }

        private void SetAutoComplete(TextBox tb, Field f, AutoComplete ac, HtmlTableCell td)
        {
            // A source template that cannot be found leaves the text box unchanged.
            var templet = Templets.getTemplet(ac.TempletTable);
            if (templet == null) return;
            if (ac.AutoFill)
            {
                // Auto-fill marks the text box with the list of related fields it fills. A
                // non-editable auto-fill makes it read-only and gives the cell the "notb" class.
                var acfids = ui.getRelatedFieldsString(tid, f.ID, ac);
                tb.Attributes.Add("AutoFill", acfids);
                if (!ac.Editable)
                {
                    tb.ReadOnly = true;
                    td.Attributes["class"] = "notb";
                }
                // 自动完成时修改关键字段会更新
                var keyFid = getKeyFid(ac);
                // pfid ties this cell to the key field found by getKeyFid; -1 means there is no
                // such link and the attribute is not set.
                if (keyFid > 0) tb.Attributes["pfid"] = keyFid.ToString();
            }
            // Plain input hints, and editable auto-fill, both need the source field to exist
            // before the autocomplete is wired to the text box.
            if (!ac.AutoFill || ac.Editable) // 要求不自动完成，或自动完成且支持编辑
            {
                var targetField = Fields.getField(templet.ID, ac.FieldName);
                if (targetField != null)
                {
                    ui.SetAutoComplete(tb, f, true);
                    if (!ac.AutoFill) // 只有输入提示时才可以设置高级
                    {
                        // ti is the argument that ShowAdvAc splits on '_'. It is "entry field
                        // ID_source_DbType", where source is "templetID|FieldName" for attribute
                        // fields and the numeric field ID otherwise. For example, entry field 12
                        // reading numeric source field 34 of type String gives "12_34_String".
                        var ti = targetField.DataType == DataType.Attribute ?
                            templet.ID + "|" + targetField.FieldName : targetField.ID.ToString();
                        ti = string.Format("{0}_{1}_{2}", f.ID, ti, Fields.getDbtype(f));
                        var needfids = getNeedFids(tid, ac);
                        // needfids tells the client which entry fields feed the dynamic
                        // conditions, so their values can be sent in condvals.
                        if (!string.IsNullOrEmpty(needfids)) tb.Attributes["needfids"] = needfids;
                        tb.Attributes["ondblclick"] = "advac(this,'" + ti + "');";
                    }
                }
            }
        }

        /// <summary>
        /// Returns a comma-joined list of the IDs of the entry fields that dynamic conditions read,
        /// skipping missing, dynamic, Query and File fields. For example, IDs 3 and 8 give "3,8,",
        /// trimmed to "3,8". Null conditions, or none that qualify, give "".
        /// </summary>
        private string getNeedFids(int tid, AutoComplete ac)
        {
            string r = "";
            if (ac.DynConditions != null)
                foreach (var dc in ac.DynConditions)
                {
                    var f = Fields.getField(tid, dc.TargetField);
                    if (f != null && !f.IsDynamicType
                        && f.DataType != DataType.Query && f.DataType != DataType.File) r += f.ID.ToString() + ",";
                }
            return r.TrimEnd(',');
        }

        private void InitAdvAcPop()
        {
            // Every template the user can read becomes a possible source; BuildFilterUI then
            // selects and locks the one the autocomplete uses.
            var templets = Templets.getTemplets(OperatePower.Read, false);
            ddlTemplets.DataSource = templets;
            ddlTemplets.DataTextField = "Name";
            ddlTemplets.DataValueField = "ID";
            ddlTemplets.DataBind();
            ddlTemplets.Items.Insert(0, new ListItem("-来源-", "")); // the source chosen loads its fields and records (ddlTempletsChanged)
        }

        /// <summary>
        /// Opens the advanced autocomplete popup for the argument built by SetAutoComplete. It
        /// requires exactly three '_' parts with a defined DbType name as the last part.
        /// Enum.IsDefined with a string matches the exact member name, so a wrongly cased type
        /// fails too.
        /// </summary>
        protected void ShowAdvAc(object sender, EventArgs e)
        {
            var s = Request.Form[postEventArgumentID];
            var args = s.Split('_');
            if (args.Length != 3 || !Enum.IsDefined(typeof(DbType), args[2])) throw new Exception("意外错误，请与软件开发商联系！");
            int acfid;
            if (!int.TryParse(args[0], out acfid)) throw new Exception("意外错误，请与软件开发商联系！");

            // Kept in ViewState because GenerateValuesList and ddlTempletsChanged run on later
            // postbacks and need the entry field and the type to match against.
            ViewState["Fid_CurAc"] = acfid; //因源字段和来源字段可能是文本类型，目标字段可能是数值，因此不能从源字段获取类型
            ViewState["DataType_CurAC"] = (DbType)Enum.Parse(typeof(DbType), args[2]); //来源字段类型可能为文本类型，以便过滤来源表格

            BuildFilterUI(args[1], acfid);
            ff.Title = null; //不显示编辑提示
            conditions.Attributes["class"] = null; //显示筛选区
            ff.Show();
        }

        //UI: 条件输入框
        private void BuildFilterUI(string strField, int acfid)
        {
            Field field = null;
            int fid; string[] ss; int tid;

            if (int.TryParse(strField, out fid)) field = Fields.getFieldById(fid);
            else
            {
                ss = strField.Split('|');
                if (ss.Length == 2 && int.TryParse(ss[0], out tid) && Fields.IsAttrField(ss[1]))
                    field = Fields.getField(tid, ss[1]);
            }
            if (field == null) throw new Exception("指定的字段不存在！");

            // Condition rows 2 and 3 and every condition input start hidden; the two add buttons
            // bring rows 2 and 3 back through AddCond.
            ui.SetVisible(false, cond2, cond3, l1, ddl1, rbl1, tb1_1, span1, l2, ddl2, rbl2, tb1_2, span2, l3, ddl3, rbl3, tb1_3, span3);
            ui.SetVisible(true, ibAddCond1, ibAddCond2);

            // Selecting the template fails when it is missing from the readable list that
            // InitAdvAcPop built, so both that and an unreadable field end in the same power
            // error.
            if (!Util.TrySetListValue(ddlTemplets, field.TempletId.ToString()) || !Power.FieldReadable(field))
                throw new Exception("您的权限不足以读取输入提示的数据源！");
            bool isSourceTemplet = true;
            // The template and source-field lists are locked to the autocomplete's own source, so
            // the user can only narrow the records with conditions.
            ddlTemplets.Enabled = !isSourceTemplet; // 对于源表格，不能换表格

            // Passing a null sender loads the field lists without building the values list, which
            // is built once at the end of this method instead.
            ddlTempletsChanged(null, null); // 装载筛选字段

            // Attribute fields are listed by their FieldName and other fields by ID. In the
            // attribute case fid is 0, but that branch does not read it.
            Util.TrySetListValue(srcFields, field.DataType == DataType.Attribute ? field.FieldName : fid.ToString());
            srcFields.Enabled = !isSourceTemplet;
            srcFields.Visible = true;
            ViewState["acfid"] = acfid;

            // Passing ddlTemplets as the sender makes GenerateValuesList skip the condition rows,
            // so the first list uses only the autocomplete's filter and dynamic conditions.
            GenerateValuesList(ddlTemplets, null);
        }
        /// <summary>
        /// Loads the field lists for the chosen source template. The source-field list holds fields
        /// whose type matches the stored DbType (String when none is stored) plus the base
        /// attributes other than LastModified. The three condition dropdowns get the visible,
        /// non-Query fields.
        /// </summary>
        protected void ddlTempletsChanged(object sender, EventArgs e)
        {
            if (ddlTemplets.SelectedValue != "")
            {
                var tid = int.Parse(ddlTemplets.SelectedValue);
                var fields = Fields.getFields(tid, true, false);

                DbType srcType = DbType.String;
                if (ViewState["DataType_CurAC"] != null) srcType = (DbType)ViewState["DataType_CurAC"];
                bool matchesSrcType(Field f) { return f.MatchType(srcType); }
                // FindAll makes a new list, so the RemoveAll below changes only what the condition
                // dropdowns receive; the source list keeps hidden and Query fields that match the
                // type.
                var list = fields.FindAll(matchesSrcType);
                srcFields.DataSource = list;
                srcFields.DataTextField = "Name";
                srcFields.DataValueField = "ID";
                srcFields.DataBind();
                foreach (BaseAttribute ba in ui.BaseAttributes)
                    if (ba != BaseAttribute.LastModified)
                        srcFields.Items.Add(new ListItem(Fields.getBaseAttrName(ba), ui.AttrName(ba)));
                srcFields.SelectedIndex = 0;

                fields.RemoveAll((f) => !f.Visible || f.DataType == DataType.Query);
                foreach (var ddlFields in new[] { ddlFields1, ddlFields2, ddlFields3 })
                {
                    ddlFields.DataSource = fields;
                    ddlFields.DataTextField = "Name";
                    ddlFields.DataValueField = "ID";
                    ddlFields.DataBind();
                    ddlFields.Items.Insert(0, new ListItem("-筛选-", ""));
                    ddlFields.SelectedIndex = 0;
                    // Each condition dropdown starts at the empty "-筛选-" item, and its width is
                    // capped at 132.
                    Util.LimitDdlWidth(ddlFields, 132);
                }
                ui.SetVisible(false, l1, ddl1, rbl1, tb1_1, span1, cond2, cond3);
                ui.SetVisible(true, ibAddCond1, ibAddCond2);
            }
            // Both the source list and the condition area are shown only once a template is
            // selected.
            srcFields.Visible = conditions.Visible = (ddlTemplets.SelectedValue != "");
            // A null sender means the call came from BuildFilterUI, which builds the list itself.
            if (sender != null) GenerateValuesList(ddlTemplets, null);
        }

        /// <summary>
        /// Shows the input that fits the field chosen in one condition row, then refreshes the
        /// list. The last character of the dropdown's ID picks the row's controls: for ddlFields2
        /// it looks up l2, ddl2, rbl2, tb1_2, tb2_2 and span2.
        /// </summary>
        protected void ddlFieldsChanged(object sender, EventArgs e)
        {
            DropDownList ddlFields = (DropDownList)sender;
            string sIndex = ddlFields.ID.Substring(ddlFields.ID.Length - 1, 1);
            Label l = (Label)conditions.FindControl("l" + sIndex);
            DropDownList ddl = (DropDownList)conditions.FindControl("ddl" + sIndex);
            RadioButtonList rbl = (RadioButtonList)conditions.FindControl("rbl" + sIndex);
            TextBox tb1 = (TextBox)conditions.FindControl("tb1_" + sIndex), tb2 = (TextBox)conditions.FindControl("tb2_" + sIndex);
            HtmlGenericControl span = (HtmlGenericControl)conditions.FindControl("span" + sIndex);
            ui.SetVisible(false, l, ddl, rbl, tb1, span);
            if (ddlFields.SelectedValue != "")
            {
                l.Visible = true;
                tb1.Text = "";
                int fid = int.Parse(ddlFields.SelectedValue);
                Field f = Fields.getFieldById(fid);
                DbType type = Fields.getDbtype(f);
                // Dates and decimals get a range with two text boxes, booleans get a radio list,
                // single-choice lists get a dropdown of the field's options with "equals", and
                // everything else gets a "contains" text box.
                switch (type)
                {
                    case DbType.DateTime:
                    case DbType.Decimal:
                        l.Text = "介于：";
                        tb1.Visible = span.Visible = true;
                        tb2.Text = "";
                        break;
                    case DbType.Boolean:
                        l.Text = "等于：";
                        rbl.Visible = true;
                        break;
                    default:
                        l.Text = (f.DataType == DataType.SingleList) ? "等于：" : "包含：";
                        if (f.DataType == DataType.SingleList || f.DataType == DataType.SingleList)
                        {
                            ddl.Visible = true;
                            ddl.DataSource = f.Options;
                            ddl.DataBind();
                        }
                        else tb1.Visible = true;
                        break;
                }
                // Date fields open the date picker with the field's own format on focus; for other
                // types the handler is removed, because the same text boxes are reused when the
                // row's field changes.
                if (type == DbType.DateTime)
                    tb1.Attributes["onfocus"] = tb2.Attributes["onfocus"] =
                        "WdatePicker({el:this,dateFmt:'" + Time.getFormat(f.DateTimeType, false) + "',onpicked:function(){this.blur();}})";
                else
                {
                    tb1.Attributes.Remove("onfocus");
                    tb2.Attributes.Remove("onfocus");
                }
            }
            // A null sender makes GenerateValuesList apply the row conditions as well.
            GenerateValuesList(null, null);
        }

        /// <summary>
        /// Fills the values table with up to 50 records of the source template. It picks columns,
        /// combines the autocomplete's filter and dynamic conditions with the user's condition
        /// rows, then renders a header row and one row per record. Any exception hides the table
        /// and shows its message instead.
        /// </summary>
        protected void GenerateValuesList(object sender, EventArgs e)
        {
            try
            {
                values.Rows.Clear();
                // An empty template selection makes int.Parse throw, and the catch below then
                // shows the message in place of the table.
                int tid = int.Parse(ddlTemplets.SelectedValue);
                var templet = Templets.getTempletById(tid);
                if (templet == null) return;

                string selectedValue = srcFields.SelectedValue;
                int fid;
                Field f;
                if (int.TryParse(selectedValue, out fid)) f = Fields.getFieldById(fid);
                else if (Fields.IsAttrField(selectedValue)) f = Fields.getField(tid, selectedValue);
                else return;

                // Columns are the source field, the template's preview field and its hover fields,
                // each added only if the user can read it; hover fields are skipped when already
                // present.
                var valFields = new List<Field>();
                if (f != null && Power.FieldReadable(f)) valFields.Add(f);
                Field valueField = Templets.getPreviewField(templet);
                if (valueField != null && Power.FieldReadable(valueField)) valFields.Add(valueField);
                StringCollection list = templet.ViewSetting.ThumbSetting.HoverShowing;
                if (list != null)
                    foreach (string fname in list)
                    {
                        f = Fields.getField(tid, fname);
                        if (f != null && !valFields.Contains(f) && Power.FieldReadable(f)) valFields.Add(f);
                    }
                var ts = templet.ViewSetting.TableSetting;
                string layoutName = ui.GetDefaultLayout(ts.DefaultLayoutRules, ts.DefaultLayout);
                var layout = ts.GetLayout(layoutName);
                // With fewer than two columns besides the preview field, the list is padded up to
                // five with short plain fields that are not hidden in the default table layout.
                // For example, source and preview fields alone give 2 < 3, so three more are
                // added.
                if (valFields.Count < 2 + ((valueField == null) ? 0 : 1))
                {
                    var hiddenFields = layout.HiddenCols;
                    var fields = Fields.getFields(tid, true, true);
                    foreach (Field field in fields)
                        if (!field.IsDynamicType && field.DataType != DataType.File)
                            if (field.DataType != DataType.Text || (!field.EnEditor && field.ContentLen >= 1 && field.ContentLen <= 100))
                                if (!hiddenFields.Contains(field.FieldName) && !valFields.Contains(field))
                                {
                                    valFields.Add(field);
                                    if (valFields.Count >= 5) break;
                                }
                }
                if (valFields.Count == 0) return;

                SortSetting acss = null;
                Filter acf = null, f1 = null;
                Filter currentFilter = null;
                LogicOperator lo = LogicOperator.And;
                // acfid is set only by BuildFilterUI, so the autocomplete's own sort, filter and
                // dynamic conditions apply only in the advanced popup.
                if (ViewState["acfid"] is int) //高级
                {
                    var af = Fields.getFieldById((int)ViewState["acfid"]);
                    if (af != null && af.AutoComplete.HasValue)
                    {
                        var ac = af.AutoComplete.Value;
                        acss = new SortSetting(SortAccording.Field, ac.SortField, ac.SortDirection);
                        // The first logic operator is kept apart as lo and passed to
                        // SelectObjItems on its own.
                        if (Util.Have(ac.LogicOperators)) lo = ac.LogicOperators[0];

                        var existsFilter = !string.IsNullOrEmpty(ac.Filter);
                        if (existsFilter)
                        {
                            bool isAcFilter(Filter x) { return x.Name == ac.Filter; }
                            acf = templet.Filters.Find(isAcFilter);
                            // The template's named filter is deep-cloned, because dynamic
                            // conditions are appended to it below and must not change the stored
                            // filter.
                            if (acf != null) acf = Util.FullClone(acf);
                        }
                        if (Util.Have(ac.DynConditions))
                        {
                            if (ac.GroupDynConds)
                            {
                                // Grouped dynamic conditions go into a separate filter whose
                                // operators are the autocomplete's list without the first one,
                                // which is already held in lo.
                                f1 = new Filter(tid);
                                f1.LogicOperators.AddRange(ac.LogicOperators);
                                f1.LogicOperators.RemoveAt(0);
                            }
                            else if (acf == null) acf = new Filter(tid);
                            //处理动态条件
                            var condVals = condvals.Value;
                            // condvals holds the client's JSON of entry field ID to value. A null
                            // parse result becomes an empty dictionary, and then every condition
                            // is skipped.
                            var vars = Util.ParseJson<Dictionary<string, object>>(condVals, false) ?? new Dictionary<string, object>();
                            for (int i = 0; i < ac.DynConditions.Count; i++)
                            {
                                var dc = ac.DynConditions[i];
                                // this.tid is the entry template, not the local source tid,
                                // because dynamic targets are fields of the row being typed in.
                                f = Fields.getField(this.tid, dc.TargetField);
                                if (f == null) continue;
                                object dcv;
                                // 优先批量匹配，尝试 fid 到 值的字典
                                if (!vars.TryGetValue(f.ID.ToString(), out dcv))
                                    if (!vars.TryGetValue("ID", out dcv)) continue;
                                    else dcv = Data.getValue(this.tid, f.FieldName, Convert.ToInt32(dcv)); // value中包含主ID
                                string dcvalue = Util.AsText(dcv);
                                if (!string.IsNullOrEmpty(dcvalue))
                                {
                                    FilterCondition fc = new FilterCondition();
                                    fc.FieldName = dc.SourceField;
                                    fc.Operator = dc.Operator;
                                    fc.Value1 = dcvalue;
                                    if (ac.GroupDynConds) f1.Filters.Add(fc);
                                    else
                                    {
                                        acf.Filters.Add(fc);
                                        int lindex = i;
                                        // Without a named filter the first added condition needs
                                        // no operator, so condition i takes operator i-1. With a
                                        // filter, condition 0 takes operator 0 to join it to the
                                        // filter. For example, two conditions and no filter add
                                        // only LogicOperators[0].
                                        if (!existsFilter) lindex--;
                                        if (lindex >= 0) acf.LogicOperators.Add(ac.LogicOperators[lindex]);
                                    }
                                }
                            }
                        }
                    }
                }
                // Sender ddlTemplets means the first list for the source, so the condition rows
                // are ignored then.
                if (sender != ddlTemplets)
                {
                    currentFilter = new Filter(tid);
                    for (byte ci = 1; ci <= 3; ci++)
                    {
                        var ddlFields = (DropDownList)conditions.FindControl("ddlFields" + ci);
                        if (ddlFields.SelectedValue == "") continue;
                        // Rows 2 and 3 count only while shown, so hiding a row drops its condition
                        // even when a field is still selected in it.
                        if (ci == 2 && !cond2.Visible) continue;
                        if (ci == 3 && !cond3.Visible) continue;
                        fid = int.Parse(ddlFields.SelectedValue);
                        Field fl = Fields.getFieldById(fid);
                        var ddl = (DropDownList)conditions.FindControl("ddl" + ci);
                        var rbl = (RadioButtonList)conditions.FindControl("rbl" + ci);
                        var tb1 = (TextBox)conditions.FindControl("tb1_" + ci); var tb2 = (TextBox)conditions.FindControl("tb2_" + ci);
                        FilterCondition fc = new FilterCondition();
                        fc.FieldName = fl.FieldName;
                        fc.DataType = fl.DataType;
                        fc.CondIndex = ci;
                        DbType type = Fields.getDbtype(fl);
                        // The old acfid is removed first. Non-date fields get "templetID|fieldID"
                        // when the SpecialText step has left the attribute empty.
                        tb1.Attributes.Remove("acfid");
                        if (fl.DataType == DataType.SpecialText) ui.SetAutoCompleteNames(tb1, (SpecialTexts)fl.Argument, fl.ID);
                        if (string.IsNullOrEmpty(tb1.Attributes["acfid"]) && type != DbType.DateTime)
                            tb1.Attributes["acfid"] = (fl.TempletId.ToString() + "|" + fl.ID.ToString());
                        switch (type)
                        {
                            case DbType.DateTime:
                            case DbType.Decimal:
                                fc.Operator = CondOperator.介于;
                                fc.Value1 = tb1.Text;
                                fc.Value2 = tb2.Text;
                                break;
                            case DbType.Boolean:
                                fc.Operator = CondOperator.等于;
                                fc.BoolValue = bool.Parse(rbl.SelectedValue);
                                break;
                            default:
                                fc.Operator = fl.DataType == DataType.SingleList ? CondOperator.等于 : CondOperator.包含;
                                if (fl.DataType == DataType.SingleList || fl.DataType == DataType.SingleList)
                                    fc.Value1 = ddl.SelectedValue;
                                else fc.Value1 = tb1.Text;
                                break;
                        }
                        // Empty "contains" values, and ranges with both ends empty, add no
                        // condition. Each condition after the first is joined with And.
                        if (fc.Operator == CondOperator.包含 && string.IsNullOrEmpty(fc.Value1)) continue;
                        if (fc.Operator == CondOperator.介于 && string.IsNullOrEmpty(fc.Value1) && string.IsNullOrEmpty(fc.Value2)) continue;
                        currentFilter.Filters.Add(fc);
                        if (currentFilter.Filters.Count > 1) currentFilter.LogicOperators.Add(LogicOperator.And);
                    }
                }

                // The autocomplete's sort is used when there is one, otherwise the template's
                // default sort; 50 caps the rows returned.
                var objItems = Data.SelectObjItems(templet, acf, f1, currentFilter, lo, acss ?? templet.ViewSetting.DefaultSort, valFields, 50);

                if (objItems.Count > 0)
                {
                    var colpos = layout.Fields;
                    var tr0 = new HtmlTableRow();
                    tr0.ID = "trHeader";
                    values.Rows.Add(tr0);
                    foreach (var valField in valFields)
                    {
                        HtmlTableCell th = new HtmlTableCell("th");
                        th.InnerHtml = valField.Name;
                        if (Fields.getDataType(valField) == DataType.Photo)
                            th.Style["width"] = "76px";
                        else th.Style["width"] = Math.Ceiling(Fields.getFieldWidth(valField, true, colpos) * 0.92).ToString() + "px";
                        tr0.Cells.Add(th);
                    }

                    DateTimeType? dateTimeType = null;
                    // Dates are written in the format of the entry field being filled when it is
                    // known, so the value the client copies fits that cell; otherwise the source
                    // field's own format is used.
                    if (ViewState["Fid_CurAc"] is int)
                    {
                        int afid = (int)ViewState["Fid_CurAc"];
                        var afield = Fields.getFieldById(afid);
                        if (afield != null) dateTimeType = Fields.getDateTimeType(afield);
                    }
                    foreach (ObjItem objItem in objItems)
                    {
                        var tr = new HtmlTableRow();
                        tr.Attributes["rid"] = objItem.ID.ToString();
                        values.Rows.Add(tr);
                        foreach (Field valField in valFields)
                        {
                            var dataType = Fields.getDataType(valField);
                            HtmlTableCell td = new HtmlTableCell("td");
                            object value = objItem.Data[valField];
                            string text = ui.makeValueHtml(valField, objItem.ID, value, PhotoDisplay.Link);
                            // The value attribute holds the raw number or the formatted date for
                            // the client to copy, apart from the HTML shown in the cell.
                            if (dataType == DataType.Numeric) td.Attributes["value"] = Util.AsText(value);
                            else if (dataType == DataType.DateTime)
                            {
                                DateTime dt;
                                if (Util.TryParseDateTime(value, out dt))
                                    td.Attributes["value"] = dateTimeType.HasValue
                                        ? Time.getTimeText(dt, dateTimeType.Value) : Time.getTimeText(dt, Fields.getDateTimeType(valField));
                                else td.Attributes["value"] = Util.AsText(value);
                            }
                            if (dataType == DataType.Photo && !string.IsNullOrEmpty(text))
                            {
                                // Only the first photo link is kept. For example,
                                // "<a>1</a><a>2</a>" is cut after the first "</a>".
                                int ia = text.IndexOf("</a>");
                                if (ia > -1 && text.Length > ia + 4) text = text.Substring(0, ia + 4);
                            }
                            td.InnerHtml = text;

                            tr.Cells.Add(td);
                        }
                    }
                }
                // The header row is always added with the data, so more than one row means at
                // least one record was found.
                bool b = values.Rows.Count > 1;
                values.Visible = b;
                divMsg.Visible = !b;
                if (!b) divMsg.InnerText = "无数据";
            }
            catch (Exception ex)
            {
                values.Visible = false;
                divMsg.Visible = true;
                divMsg.InnerText = ex.Message;
            }
        }

        protected void AddCond(object sender, EventArgs e)
        {
            // CommandArgument names the condition container to reveal. The button hides itself,
            // since each extra row can be added once.
            var ibAddCond = (LinkButton)sender;
            var c = conditions.FindControl(ibAddCond.CommandArgument);
            c.Visible = true;
            ibAddCond.Visible = false;
            GenerateValuesList(null, null);
        }

        /// <summary>
        /// Builds the grid on the first load and again on each postback, since the rows are plain
        /// HTML controls created in code. It decides between edit and add mode, loads the rows,
        /// keeps writable columns plus read-only ones in edit mode, and writes the header, template
        /// and data rows. It ends by registering the client variables.
        /// </summary>
        private void BuildForm()
        {
            bool subFromFlow = EditSubFromFlow();
            // The no-power message is shown only on first load, so postbacks still rebuild the
            // controls.
            if (!IsPostBack && tp.MainPower < OperatePower.Write && !subFromFlow)
                ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

            // getFields returns the list cached in session, so the RemoveAll calls below change
            // what later postbacks read back from it.
            var fields = getFields();
            int rid = 0, count = 0;
            int.TryParse(Request["rid"], out rid);
            string value = Request["srcvalue"];

            // Edit mode needs a record ID, or a link field together with a srcvalue naming the
            // parent. For example, rid=15 edits record 15, while fid=12&srcvalue=A001 edits the
            // rows linked to A001; continue=1 switches back to adding.
            bool editMode = rid > 0 || (fidAssigned > 0 && !string.IsNullOrEmpty(value));
            bool byBuild = false;

            if (Request["continue"] == "1") editMode = false;

            // 不编辑且无主表记录时条件并做提示，以免填写时不知道问题出在哪里
            if (!IsPostBack && !editMode && t.Relations != null)
            {
                var index = t.Relations.FindIndex(r => r.Required);
                if (index > -1)
                {
                    var rel = t.Relations[index];
                    var pt = Templets.getTemplet(rel.TempletTable);
                    if (pt != null)
                        if (tp.MainPower == OperatePower.All)
                            ToShowMsg($"<p>《{t.Name}》要求填写《{pt.Name}》，因此不能使用多行录入版式！</p>" +
                                $"<p><a href='editLayout.aspx?tid={tid}'>去修改默认版式</a></p>", PromptType.Info);
                        else
                            ToShowMsg($"《{t.Name}》要求填写《{pt.Name}》，因此不能使用多行录入版式。"
                                + " 请联系管理员修改默认版式。", PromptType.Info);
                }
            }

            List<ObjItem> objItems = null; // 编辑原始记录
            List<ObjItem> generated = null; //被请求生成或带入的数据
            // A template protected against editing skips loading the records and falls through to
            // the add or generation branches.
            if (editMode && !Power.Protected(t, Operate.Edit))
            {
                if (rid > 0)
                {
                    var item = Data.getObjItem(t.ID, rid, true);
                    if (item == null) ToShowMsg("该记录已被删除！", PromptType.Info);
                    // On the edit page in flow mode, a user allowed by the flow skips the
                    // per-record edit check.
                    if (!(subFromFlow && this is edit && Request["mode"] == "flow") && !Power.AllowOperate(item, Operate.Edit, tp, t)) ToShowMsg("没有权限编辑该记录！", PromptType.Info); // edit.aspx: the flow's own record
                    string bn;
                    if (Data.RelationProtected(t, item, out bn)) ToShowMsg("根据相应《" + bn + "》的状态，此记录已锁定，禁止编辑！", PromptType.Info);
                    objItems = new List<ObjItem> { item };
                    count = 1;
                }
                else
                {
                    var f = Fields.getFieldById(fidAssigned);
                    if (f == null) ToShowMsg("参数错误！", PromptType.Error);
                    var fs = fields.FindAll(delegate (Field field) { return !field.IsDynamicType; });
                    // Linked records are loaded up to maxRecords from the non-dynamic columns;
                    // count receives the full number, which the "more records" link checks below.
                    objItems = Data.getEditableObjItems(t, f, value, tp, maxRecords, fs, out count);
                }
                // The original IDs are kept for Save, which passes them to Data.saveObjItems along
                // with the posted rows.
                if (objItems.Count > 0) ViewState["OriRids"] = objItems.ConvertAll(delegate (ObjItem item) { return item.ID; });
            }
            // 从单据转至多行录入，生成模式
            else if (!string.IsNullOrEmpty(Request["bybuild"]))
            {
                string msg = null;
                string bybuild = Request["bybuild"];
                // As in Page_Load, "1" means the session key "ToBuild" and any other value is
                // itself the key.
                bool fromSess = bybuild != "1";
                try
                {
                    var gc = (GeneratorContext)Session[fromSess ? bybuild : "ToBuild"];
                    generated = Data.MapRecords(t, gc);
                    // The source template ID is stored for Save, which passes it on so that saved
                    // rows keep their generator source.
                    ViewState["gensrctid"] = gc.SourceTempletID;
                    if (generated.Count > maxRecords) msg = "记录超过" + maxRecords + "条，请自动生成后编辑！";
                    byBuild = true;
                }
                catch (Exception ex) { msg = ex.Message; }

                if (string.IsNullOrEmpty(msg))
                    ScriptManager.RegisterStartupScript(this, this.GetType(), "ignoreBuild",
                        "ignoreBuild(" + t.ID + ");", true);
                else ToShowMsg(msg, PromptType.Info);
                // Generated rows are new records, but edit mode is still set so the initial-row
                // controls stay hidden and the client treats the rows as loaded data.
                editMode = true;
            }
            else
            {
                var key = Request["src"]; //系统内从已打开的表格跳转过来
                if (!string.IsNullOrEmpty(key))
                {
                    generated = Session[key] as List<ObjItem>;
                    // The list is removed from session once read, so reloading the page does not
                    // add the same rows again.
                    Session.Remove(key);
                    editMode = true;
                }
            }

            bool hasFile = false;
            var dictReadonly = new Dictionary<int, Field>();
            // 删去没权限的列，收集只读的字段
            bool hasPower;
            // Drops the link field, dynamic and Query columns, and those the user cannot write. In
            // edit mode a column the user can only read is kept and recorded as read-only. hasFile
            // becomes true once a writable File column is found.
            fields.RemoveAll(field =>
            {
                if (field.ID == fidAssigned || field.IsDynamicType || field.DataType == DataType.Query)
                    return true;
                hasPower = subFromFlow || tp.WritableField(field.ID);
                if (hasPower && !hasFile && field.DataType == DataType.File) hasFile = true;
                if (!hasPower && editMode && Power.FieldReadable(field, tp))
                {
                    dictReadonly.Add(field.ID, field);
                    hasPower = true; // 只读也添加进去
                }
                return !hasPower;
            });

            // check 是否允许添加
            if (objItems == null || objItems.Count == 0)
            {
                if (!subFromFlow && !Power.Addable(tid, tp, true, t.WorkFlow)) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                if (Power.Protected(t, Operate.Add)) ToShowMsg("《" + t.Name + "》被设置为禁止添加记录！", PromptType.Alert);
            }
            else if ((!subFromFlow && !Power.Addable(tid, tp, true, t.WorkFlow)) || Power.Protected(t, Operate.Add))
            {
                form1.Attributes["addable"] = "0";
                ui.SetVisible(false, tools, helper, aCut, aDel, aInsert);
            }

            var hr = new HtmlTableRow(); //列头
            HtmlTableRow mr = new HtmlTableRow(); //模板行，克隆来添加数据行
            hr.ID = "headRow";
            if (tp.MainPower == OperatePower.All)
                hr.Attributes["title"] = "拖动列调整顺序，拖动列边界调整列宽";
            HtmlTableCell hcell = new HtmlTableCell("th");
            hcell.Attributes["class"] = "no";
            hcell.Attributes["onclick"] = "selectAllRows();";
            hcell.Attributes["title"] = "全选";
            hr.Controls.Add(hcell);

            mr = new HtmlTableRow();
            mr.Attributes["class"] = "dr";
            hcell = new HtmlTableCell();
            hcell.InnerText = "1";
            hcell.Attributes["class"] = "no";
            hcell.Attributes["onclick"] = "selectRow(this,event);";
            mr.Controls.Add(hcell);

            // For full-power users on a non-embedded page, each remaining field becomes an item
            // that is selected unless its FieldName is hidden; SaveCols later stores the
            // unselected ones.
            var hideCols = t.ViewSetting.EditSetting.RowsHiddenCols ?? new StringCollection();
            if (tp.MainPower == OperatePower.All && Request["embed"] != "1")
            {
                this.p.Visible = true;
                foreach (Field f in fields)
                {
                    ListItem li = new ListItem(f.Name, f.FieldName);
                    li.Selected = !hideCols.Contains(li.Value);
                    fs.Items.Add(li);
                }
            }
            // Hidden columns are removed only after the column list is filled, so hidden fields
            // can still be turned back on.
            if (hideCols.Count > 0) fields.RemoveAll(x => hideCols.Contains(x.FieldName));

            // On mobile, column widths are scaled by 1.154.
            var scale = IsMobile ? 1.154 : 1;
            foreach (Field f in fields)
            {
                bool readonly2 = dictReadonly.ContainsKey(f.ID);
                hcell = new HtmlTableCell("th");
                if (readonly2) hcell.Attributes["disabled"] = "disabled";
                hcell.InnerText = f.Name;
                // Every non-nullable field except YesNo is flagged as required, but the red
                // asterisk goes only on columns the user can edit.
                if (!f.AllowNull && f.DataType != DataType.YesNo)
                {
                    hcell.Attributes["required"] = "1";
                    if (!readonly2) hcell.InnerHtml += "<span class='red'>*</span>";
                }
                // disrpt holds the field ID so the client can check duplicate values in columns
                // that forbid repeats.
                if (!f.AllowRepeat) hcell.Attributes["disrpt"] = f.ID.ToString();
                hcell.Style["width"] = (Fields.getFieldWidth_Rows(f) * scale).ToString() + "px";
                hcell.Attributes["fid"] = f.ID.ToString();
                hr.Controls.Add(hcell);

                // Template-row cells take the field defaults and row number 1; the client clones
                // this row for new rows.
                hcell = MakeCell(f, Data.getDefaultValue(f), readonly2, 1);
                mr.Controls.Add(hcell);
            }
            hcell = new HtmlTableCell("th");
            hcell.Attributes["class"] = "deltd";
            hcell.Attributes["title"] = "删除所有行";
            hr.Controls.Add(hcell);
            tbody.Controls.Add(hr);
            hcell = new HtmlTableCell();
            hcell.Attributes["class"] = "deltd";
            hcell.Attributes["title"] = "删除该行";
            mr.Controls.Add(hcell);
            tbody.Controls.Add(mr);

            // 加载既有的记录
            var items = objItems ?? generated;
            if (items != null && items.Count > 0)
            {
                var rowIndex = 0;
                var gpFields = new List<Field>();
                if (byBuild)
                {
                    // In generation mode, mapped values for columns not shown (except the link
                    // field and Query fields) are listed as hidefids and stored on each row as
                    // "f<ID>" attributes. For example, field 17 is carried as f17.
                    foreach (var key in items[0].Data.Keys)
                        if (key.ID != fidAssigned && key.DataType != DataType.Query && !fields.Contains(key)) gpFields.Add(key);
                    if (gpFields.Count > 0) ClientScript.RegisterStartupScript(this.GetType(), "hidefids",
                        "var hidefids = " + Util.ToJson(gpFields.ConvertAll(x => x.ID), false) + ";", true);
                }
                foreach (ObjItem item in items)
                {
                    rowIndex++;
                    var row = new HtmlTableRow();
                    row.Attributes["class"] = "dr";
                    row.Attributes["rid"] = item.ID.ToString();

                    hcell = new HtmlTableCell();
                    hcell.InnerText = rowIndex.ToString();
                    hcell.Attributes["class"] = "no";
                    hcell.Attributes["onclick"] = "selectRow(this,event);";
                    row.Controls.Add(hcell);

                    foreach (Field f in fields)
                    {
                        object cellValue;
                        // A field absent from the record gets null.
                        if (!item.Data.TryGetValue(f, out cellValue)) cellValue = null;
                        hcell = MakeCell(f, cellValue, dictReadonly.ContainsKey(f.ID), rowIndex);
                        row.Controls.Add(hcell);
                    }
                    hcell = new HtmlTableCell();
                    hcell.Attributes["class"] = "deltd";
                    hcell.Attributes["title"] = "删除该行";
                    row.Controls.Add(hcell);
                    foreach (Field f in gpFields)
                        row.Attributes["f" + f.ID.ToString()] = Util.AsText(item.Data[f]);
                    tbody.Controls.Add(row);
                }
                //被请求的记录超过上限时提醒
                if (count > maxRecords && objItems != null)
                {
                    divMore.Visible = true;
                    string link2Table = "table.aspx?tid=" + t.ID + "&cache=no&fid=" + HttpUtility.UrlEncode(Request["fid"]) + "&value=" + HttpUtility.UrlEncode(value) +
                        "&addurl=" + Server.UrlEncode("rows.aspx?tid=" + t.ID + "&fid=" + Request["fid"] + "&value=" + Server.UrlEncode(value));
                    divMore.InnerHtml = "<a href=\"" + link2Table + "\" onclick=\"return toOpen(this.href);\">更多记录…</a>";
                }
            }

            // 扫码情况
            var vars = getScanVars();
            if (vars != null)
            {
                // The scan button shows only on HTTPS, including HTTPS reported by a proxy header,
                // or on a local request.
                btnScan.Visible = Request.IsSecureConnection || string.Equals(Request.Headers["X-Forwarded-Proto"], "https")
                    || Util.IsLocalRequest(Request);
                ClientScript.RegisterClientScriptBlock(this.GetType(), "setScanVars", "var myscan=" + Util.ToJson(vars, false) + ";", true);
            }
            // 初始行数，自动生成和被请求更新的场合不设置
            ui.SetVisible(tp.MainPower == OperatePower.All && !editMode && !Util.IsNumeric(Request["rows"]), sepInit, pInit);
            string initCount = t.ViewSetting.EditSetting.RowsInitCount.ToString();
            initcount.Value = initCount;
            // 脚本全局变量
            string scriptVars = "var editMode = " + editMode.ToString().ToLower() +
                ",defaultRows = " + initCount +
                ",Builder='" + Util.getUserName() +
                "',extPict='" + Comm.getUploadAllowedExts(true, true) + "';";
            // File extensions are sent only when a writable file column exists.
            if (hasFile) scriptVars += "var extFile='" + Comm.getUploadAllowedExts(false, true) + "';";
            ClientScript.RegisterClientScriptBlock(this.GetType(), "setVars", scriptVars, true);
        }

        /// <summary>
        /// Returns the scan settings as an object for JSON, or null when none are saved or the scan
        /// field no longer exists. scol is the scan field ID. ncol is set to it only when that
        /// field has a plain input-hint autocomplete. ncol2 and ncol3 are the count and price
        /// fields, and scol2 is the coefficient field, each used only if numeric. nofocus is the
        /// opposite of InitEnabled, and unit is the price field's number-format unit.
        /// </summary>
        private object getScanVars()
        {
            var rs = t.ViewSetting.EditSetting.RowsScan;
            if (rs != null)
            {
                var sf = Fields.getField(tid, rs.ScanField);
                if (sf != null)
                {
                    int scol = sf.ID;
                    int? ncol = null, ncol2 = null, ncol3 = null, scol2 = null;
                    if (sf.AutoComplete != null && !sf.AutoComplete.Value.AutoFill) ncol = sf.ID;
                    var cf = Fields.getField(tid, rs.CountField);
                    var pf = Fields.getField(tid, rs.PriceField);
                    var df = Fields.getField(tid, rs.CoeffField);
                    if (cf != null && cf.DataType == DataType.Numeric) ncol2 = cf.ID;
                    if (df != null && df.DataType == DataType.Numeric) scol2 = df.ID;
                    bool hasP = pf != null && pf.DataType == DataType.Numeric;
                    var unit = hasP ? Fields.getNumFormat(pf).Unit : null;
                    if (hasP) ncol3 = pf.ID;

                    return new { nofocus = !rs.InitEnabled, ncol, scol, ncol2, ncol3, scol2, unit, };
                }
            }
            return null;
        }

        /// <summary>
        /// Returns the parent key value for the link field. srcvalue comes first, then value. When
        /// both are empty and srctid is numeric, it looks in that source template for a relation to
        /// this table whose foreign key here is the assigned field, then reads the key field of
        /// source record srcrid.
        /// </summary>
        private string getValueOfArg()
        {
            string rt = Request["srcvalue"];
            string value = Request["value"];
            if (!string.IsNullOrEmpty(rt)) return rt; //无论什么编辑模式，这个最优先
            if (string.IsNullOrEmpty(value))
            {
                int srctid;
                if (int.TryParse(Request["srctid"], out srctid))
                    try
                    {
                        var st = Templets.getTempletById(srctid); //被修改模板
                        int index;
                        if (st != null)
                            index = st.Relations.FindIndex(item => item.TempletTable == t.TableName);
                        else index = -1;
                        if (index > -1)
                        {
                            var rel = st.Relations[index];
                            var ff = Fields.getField(tid, rel.ForeignKeyField);
                            // Only a relation that ends in the assigned link field is used;
                            // otherwise the value stays empty.
                            if (ff.ID == fidAssigned)
                            {
                                var o = Data.getValue(srctid, rel.KeyField, int.Parse(Request["srcrid"]));
                                value = Util.AsText(o);
                            }
                        }
                    }
                    catch { }
            }
            return value;
        }

        /// <summary>
        /// Saves the rows posted in the event argument as a JSON array of field-ID-to-value maps. A
        /// leading "_" means all the data came from session. Results go back to the client as a
        /// Saved(...) or showErr(...) startup script on upBtns.
        /// </summary>
        protected void Save(object sender, EventArgs e)
        {
            try
            {
                var id = ((Control)sender).ID;
                // Saved records are cached for display only on pages that are not embedded and
                // have no cache=no.
                bool cache = (Request["embed"] != "1") && !string.Equals(Request["cache"], "no", StringComparison.OrdinalIgnoreCase);

                var postValue = Request.Form[postEventArgumentID];
                var sessKey = postValue.StartsWith("_");
                if (sessKey) postValue = postValue.TrimStart(new[] { '_' });
                var objs = Util.ParseJson<Dictionary<string, object>[]>(postValue, false);
                // An empty array is a no-op only when no original records were loaded; with
                // originals it still goes to saveObjItems, which receives the original IDs.
                if ((objs.Length == 0) && (ViewState["OriRids"] == null))
                {
                    ScriptManager.RegisterStartupScript(upBtns, this.GetType(), "showResult", "Saved(false,'" + id + "',null," + cache.ToString().ToLower() + ");", true);
                    return;
                }

                KeyValuePair<int, string>? mainRec = null;
                string value;
                Field f;
                if (fidAssigned > 0)
                {
                    value = keyValue.Value; // AJAX异步加载隐藏域的值
                    // The hidden field is tried first; recomputing from the query is the fallback.
                    if (string.IsNullOrEmpty(value)) value = getValueOfArg();
                    if (string.IsNullOrEmpty(value))
                        throw new Exception("错误：子表单《" + t.Name + "》未接收到关联字段值！");
                    f = Fields.getFieldById(fidAssigned);
                    // The key must fit the link field's length. For example, ContentLen 10 and a
                    // 12-character value throw before anything is saved.
                    if (f != null && f.ContentLen > 0 && f.ContentLen < value.Length)
                        throw new Exception($"\"{f.Name}\"最多允许{f.ContentLen}字，不足以容纳参数指定的值！");
                    mainRec = new KeyValuePair<int, string>(fidAssigned, value);
                }
                var updateTime = DateTime.Now;
                //一对一关系时直接修改已有的子项目
                if (fidAssigned > 0 && Request["onlyone"] == "1")
                {
                    if (objs.Length != 1) throw new Exception("意外错误：当前正在录入一对一关系的子模板记录，但添加了不只一条记录！");
                    int fid = Data.getIdByKey(t, Fields.getFieldById(fidAssigned), mainRec.Value.Value);
                    if (fid > 0)
                    {
                        var item = Data.getObjItem(tid, fid, true);
                        if (item != null)
                        {
                            List<KeyValuePair<string, bool>> uploaded;
                            uploaded = new List<KeyValuePair<string, bool>>();
                            var o = objs[0];
                            object posted;
                            foreach (Field field in new List<Field>(item.Data.Keys))
                            {
                                if (o.TryGetValue(field.ID.ToString(), out posted))
                                {
                                    item.Data[field] = Util.IsNullOrEmpty(posted) ? null : posted;
                                    // Every posted value is queued with a photo flag. ProcessFiles
                                    // moves only those that split into "x#file", so other values
                                    // pass through it harmlessly.
                                    uploaded.Add(new KeyValuePair<string, bool>(posted as string, (field.DataType == DataType.Photo)));
                                }
                            }
                            fid = Data.saveObjItem(item, null, null, updateTime);
                            ProcessFiles(uploaded);
                            if (cache)
                            {
                                var indexes = new List<ObjIndex> { new ObjIndex(tid, fid), };
                                Data.CacheObjIndexes(indexes, new getData_setting(GettingDataWay.Indexes, indexes) { Description = t.Name });
                            }
                            ScriptManager.RegisterStartupScript(upBtns, this.GetType(), "showResult", "Saved(true,'" + id + "',null," + cache.ToString().ToLower() + ");", true);
                            return;
                        }
                    }
                }

                int? dirid = (Util.IsNumeric(Request["dirid"]) ? int.Parse(Request["dirid"]) : (int?)null);
                // undeledPrompted keeps the flag that saveObjItems sets through the ref parameter,
                // so the prompt it guards is not raised again on later saves from this page.
                bool deledPrompted = (ViewState["undeledPrompted"] is bool) && (bool)ViewState["undeledPrompted"];
                // With session data the original IDs no longer match what is posted, so they are
                // dropped and not passed to the save.
                if (sessKey) ViewState.Remove("OriRids"); //所有请求数据都是来自Session时，应禁用可能的Session数据
                var oriIDs = ViewState["OriRids"] as List<int>;
                // The parent record in Session["MainRecord"] is used only for linked rows.
                var main2 = (fidAssigned < 1) ? (CompactObj?)null : (CompactObj?)Session["MainRecord"];
                string msg;
                var results = Data.saveObjItems(t, mainRec, objs, oriIDs, ViewState["gensrctid"] as int?, main2, dirid,
                    false, ref deledPrompted, out msg, updateTime, EditSubFromFlow());
                if (deledPrompted) ViewState["undeledPrompted"] = true;

                // A TempletID below 1 means nothing was saved. When condvals is "true" and the
                // parent's relation requires this table, the just-created parent is deleted;
                // failures there are ignored.
                if (results.TempletID < 1)
                {
                    if (main2 != null && (condvals.Value == "true")) //子表格回滚时尝试删除关联的父项目
                        try
                        {
                            var maini = main2.Value.ObjIndex;
                            var pt = Templets.getTempletById(maini.TempletID);
                            if (pt != null && pt.Relations != null && pt.Relations.Exists(rel => rel.Required && rel.TempletTable == t.TableName))
                                Data.delObjItems(maini.TempletID, new DataIndexCache(new getData_setting(GettingDataWay.Indexes, new List<ObjIndex> { maini }), new List<ObjIndex> { maini }),
                                    true, true, (DbTransaction)null, true);
                        }
                        catch { }
                    if (!string.IsNullOrEmpty(msg))
                        ScriptManager.RegisterStartupScript(upBtns, this.GetType(), "showError", "showErr('" + ui.ProcessMsgForJs(msg) + "');", true);
                    else
                        ScriptManager.RegisterStartupScript(upBtns, this.GetType(), "showResult", "Saved(false,'" + id + "',null," + cache.ToString().ToLower() + ");", true);
                    return;
                }
                var inds = results.ToIndexes();
                // the files uploaded into photo and file cells go from Temp to their folders, as for the one-to-one record
                var uploadedFiles = new List<KeyValuePair<string, bool>>();
                // Every posted value of a file or photo column is queued, so uploaded files move
                // from Temp the same way as in the one-to-one branch.
                foreach (Field field in getFields())
                    if (field.IsFilePhoto)
                        foreach (var o in objs)
                            if (o.TryGetValue(field.ID.ToString(), out object posted))
                                uploadedFiles.Add(new KeyValuePair<string, bool>(posted as string, field.DataType == DataType.Photo));
                ProcessFiles(uploadedFiles);
                if (inds.Count > 0)
                {
                    if (cache) Data.CacheObjIndexes(inds, new getData_setting(GettingDataWay.Indexes, results) { Description = t.Name });
                }
                else if (oriIDs == null) msg = "未保存任何数据！";
                ScriptManager.RegisterStartupScript(upBtns, this.GetType(), "showResult", "Saved(" + (inds.Count > 0 ? "true" : "false") + ",'" + id + "','" + msg + "'," + cache.ToString().ToLower() + ");", true);
            }
            catch (Exception ex) { ScriptManager.RegisterStartupScript(upBtns, this.GetType(), "showErrors", "showErr('" + ui.ProcessMsgForJs(ex.Message) + "');", true); }
        }

        /// <summary>
        /// Moves uploaded files out of the Temp folder. Each value is a '|'-separated list of
        /// "name#stored file" items. An item is moved only when it has exactly two '#' parts and
        /// its file part has no directory in it, checked by comparing it with its own file name
        /// after turning '\' into '/'. For example, "a.jpg#x1.jpg" moves Temp\x1.jpg into
        /// UploadPicts\&lt;DatabaseType&gt;\ for a photo, or UploadFiles otherwise, while
        /// "a#..\x1.jpg" is skipped.
        /// </summary>
        private void ProcessFiles(List<KeyValuePair<string, bool>> uploaded)
        {
            foreach (KeyValuePair<string, bool> kvp in uploaded)
            {
                if (!string.IsNullOrEmpty(kvp.Key))
                    foreach (string value in kvp.Key.Split('|'))
                    {
                        string[] parts = value.Split('#');
                        if (parts.Length == 2 && parts[1] == Path.GetFileName(parts[1].Replace('\\', '/')))
                        {
                            FileInfo fi = new FileInfo(Sys.AppPath + @"Temp\" + parts[1]);
                            // A file that is no longer in Temp is skipped.
                            if (fi.Exists) fi.MoveTo(Sys.AppPath + (kvp.Value ? "UploadPicts" : "UploadFiles") + @"\" + Sys.DatabaseType + @"\" + parts[1]);
                        }
                    }
            }
        }

        /// <summary>
        /// Returns the template's fields in multi-row order, cached in Session["Rows_Fields"]. They
        /// are reloaded on every first load, and on a postback when the cache is empty or belongs
        /// to another tid, so a second template open in the same session forces a reload.
        /// </summary>
        private List<Field> getFields()
        {
            var fs = (List<Field>)Session["Rows_Fields"];
            if (!IsPostBack || fs == null || fs.Count == 0 || fs[0].TempletId != tid)
            {
                fs = Fields.getFields(tid, false, false);
                if (fs.Count == 0) ToShowMsg("模板“" + t.Name + "”中尚未" + (Power.getTempletPower(tid).MainPower == OperatePower.All ? "<a href='templet.aspx?tid=" + tid + "'>添加字段</a>"
                    : "添加字段") + "！", PromptType.Info);
                // a layout chosen from the menu (layout=name) draws the fields it places, as [FieldName,block,width,height]
                var layout = string.IsNullOrEmpty(Request["layout"]) ? null : t.ViewSetting.EditSetting.FindLayout(Request["layout"]);
                if (layout != null && !string.IsNullOrEmpty(layout.Html))
                    fs.RemoveAll(f => layout.Html.IndexOf("[" + f.FieldName + ",", StringComparison.OrdinalIgnoreCase) < 0);
                Fields.SortFields(fs, LayoutType.MultiRowEdit);
                Session["Rows_Fields"] = fs;
            }
            return fs;
        }

        /// <summary>
        /// Saves the scan columns chosen in the dropdowns, where an empty value means not set, into
        /// the template. It then sends the new settings to the client and re-runs the scan setup
        /// there without reloading the page.
        /// </summary>
        protected void SaveScanset(object sender, EventArgs e)
        {
            t.ViewSetting.EditSetting.RowsScan = new RowsScan
            {
                ScanField = ddlScan.SelectedValue,
                CountField = ddlCount.SelectedValue,
                PriceField = ddlPrice.SelectedValue,
                CoeffField = ddlCoeff.SelectedValue,
                InitEnabled = cbDefault.Checked,
            };
            Templets.Update(t);
            var vars = getScanVars();
            scan.RegisterScript("window.myscan=" + ((vars != null) ? Util.ToJson(vars, false) : "null") + ";UpdateColIndex();initScan();");
        }

        //从Temp加载xls文件，或由选取的源记录生成数据，以批量添加
        protected void LoadOrImport(object sender, EventArgs e)
        {
            var s = Request.Form[postEventArgumentID];
            if (s.StartsWith("getXlsTemplet:"))
            {
                s = Util.TrimStart(s, "getXlsTemplet:");
                var xlsTemplet = Util.getInts(s, ',');
                var fileInfo = Util.Have(xlsTemplet) ? ExcelHelper.MakeRowsXlsxHeader(t, xlsTemplet) : ExcelHelper.MakeExcelTemplet(tid);
                ScriptManager.RegisterStartupScript(this, this.GetType(), "DownloadXlsTemplet",
                    "down('" + fileInfo.Name + "',null,'TempData');", true);
                return;
            }
            var fromFile = s.StartsWith("_");
            if (fromFile) s = s.TrimStart('_');

            var ss = s.Split(':');
            var colfids = ss[2];

            List<ObjItem> objItems;
            int maxOrderBy, errOrderBy, deledCount;
            if (fromFile)
            {
                // Only the file name part is kept, so the path stays inside ~/Temp. A max that is
                // not a number falls back to 500 rows.
                var maxString = ss[0]; var filename = Path.GetFileName(ss[1]);
                var path = HttpContext.Current.Server.MapPath("~/Temp/" + filename);
                if (!Regex.IsMatch(path, @"\.(xls|xlsx|xml)$", RegexOptions.IgnoreCase))
                    throw new Exception("不支持的文件格式！");
                int max; if (!int.TryParse(maxString, out max)) max = 500;

                objItems = ExcelHelper.MapRecords(t, path, max, ui.My.UserInfo.UserName, out maxOrderBy, out errOrderBy);

                if (objItems.Count == 0) throw new Exception("未导入任何数据！");
            }
            else
            {
                var ttid = ss[0]; string rids = ss[1];
                rids = rids.Trim(',');
                // The number of picked IDs is the number of commas plus one. For example, "4,9,2"
                // gives 3.
                var generatedCount = rids.Length - rids.Replace(",", "").Length + 1;

                var gc = new GeneratorContext(); gc.SourceTempletID = int.Parse(ttid); gc.TargetTempletID = tid; gc.SourceData = rids; //用于检查筛选条件，至目标表格的生成
                objItems = Data.MapRecords(t, gc);
                maxOrderBy = objItems.Count;
                errOrderBy = 0;
                rids = "," + rids + ",";
                // Mapped rows are put back in the picked order by each ID's position in ",4,9,2,".
                // Rows that the generator's conditions dropped are counted and reported; for
                // example, 3 picked and 2 mapped reports 1.
                objItems.Sort((x, y) => rids.IndexOf("," + x.ID + ",").CompareTo(rids.IndexOf("," + y.ID + ",")));
                deledCount = generatedCount - objItems.Count;
                if (deledCount > 0) ScriptManager.RegisterStartupScript(upLoad, this.GetType(), "discard", "alert('选取的数据有 " + deledCount + " 行不符合条件，已丢弃。');", true);
            }
            int sourceCount = objItems.Count;
            var fs = getFields();
            var fs2 = new List<Field>();
            var isSubFromFlow = EditSubFromFlow();
            var dictReadonly = new Dictionary<int, string>();
            // colfids lists the grid's current columns in the client's order, so imported cells
            // line up with the existing rows.
            foreach (var fid in colfids.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries))
            {
                var f = fs.Find(item => item.ID.ToString() == fid);
                // Writable means the field exists, is not the link field, is not dynamic, Query or
                // File, and is writable through the flow or by field power. Other columns get
                // read-only empty cells, so imported values never appear in them.
                var writable = false; //子项目对应的字段总是只读
                if (f != null && f.ID != fidAssigned && !f.IsDynamicType && f.DataType != DataType.Query && f.DataType != DataType.File)
                    writable = isSubFromFlow || tp.WritableField(f.ID);
                if (!writable) dictReadonly.Add(f.ID, null);
                fs2.Add(f);
            }

            tbody1.Controls.Clear();
            foreach (ObjItem item in objItems)
            {
                var row = new HtmlTableRow();
                row.Attributes["class"] = "dr";
                // The row-number cell is left empty here.
                var hcell = new HtmlTableCell();
                hcell.Attributes["class"] = "no";
                hcell.Attributes["onclick"] = "selectRow(this,event);";
                row.Controls.Add(hcell);

                foreach (Field f in fs2)
                {
                    object value;
                    if (!item.Data.TryGetValue(f, out value)) value = null;
                    var readonly2 = dictReadonly.ContainsKey(f.ID);
                    if (!readonly2)
                        hcell = MakeCell(f, value, false, 0);
                    else hcell = MakeCell(f, null, true, 0);
                    row.Controls.Add(hcell);
                }
                hcell = new HtmlTableCell();
                hcell.Attributes["class"] = "deltd";
                hcell.Attributes["title"] = "删除该行";
                row.Controls.Add(hcell);

                tbody1.Controls.Add(row);
            }
            upLoad.Update();
            // maxOrderBy, sourceCount and errOrderBy tell the client how many rows came in and
            // where import errors begin; selection sets errOrderBy to 0.
            ScriptManager.RegisterStartupScript(upLoad, this.GetType(), "toAppendRows", $"appendSelected({maxOrderBy},{sourceCount},{errOrderBy});", true);
        }

        protected void SaveCols(object sender, EventArgs e)
        {
            StringCollection hcCols = new StringCollection();
            // Unselected items are the hidden columns. The new list replaces the old one, and
            // BuildForm applies it on the next load.
            foreach (ListItem li in fs.Items)
                if (!li.Selected) hcCols.Add(li.Value);

            t.ViewSetting.EditSetting.RowsHiddenCols = hcCols;

            Templets.Update(t);
            p.RegisterScript("ShowMsgPop('已保存，下次生效。');");
            p.Hide();
        }

        protected void SetInitRowCount(object sender, EventArgs e)
        {
            // int.Parse throws on an empty or non-numeric value.
            t.ViewSetting.EditSetting.RowsInitCount = int.Parse(initcount.Value);
            Templets.Update(t);
            ScriptManager.RegisterStartupScript(this, this.GetType(), "initCount", "ShowMsgPop('已修改页面初始加载行数！');", true);
        }
    }
}
