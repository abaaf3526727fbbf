/*
 * Code-behind logic for a template management page. It edits a template's stored attributes,
 * re-syncs a sub-template relation, and fills the sub-field list for a chosen child template. It
 * also builds and runs quick filters, and routes export or backup by page mode. Quick filtering
 * starts in ShowFastFilter, which saves the template id in curFilterTid and has BuildFilterUI
 * create one list item per eligible field plus a final "update time" item in ulFilter.
 * btnExec_Click turns one item into a filter, while doFilter/BuildFilter collect every checked
 * item; both hand the Filter to ExecFilter. ExecFilter runs the query and either shows a message,
 * opens the single record, or opens the list view. saveAttributes relies on Session["TempFilter"]
 * holding a filter for the same template when a range condition is checked.
 */
using System;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Collections.Generic;
using System.Dynamic;
using velleno.Model;
using velleno.DAL;
using System.Collections.Specialized;

namespace velleno.web
{
    public partial class templets : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        #region 供favor.ascx调用的函数
        /*因favor被view.ascx和detail.ascx调用，而templets.ascx又被favor.ascx调用，但这两个模块的privew事件不会被templets.ascx接收
         * 但是favor.ascx为准备模板列表向templets.ascx发出Sync事件，且favor将回传值存储在Request.Form[postEventArgumentID]中
         * 但是预览模板相关资源也需要被同步，因此这里提供Sync事件处理器响应favor发出的该事件
         */
        protected void Sync(object sender, EventArgs e)
        {
            // Filled through the out parameter of Data.SyncData and later shown to the user in a
            // popup script.
            string syncPrompt;
            Templet mt;
            // The relation name comes from the postback argument field filled by favor's Sync
            // event.
            string relString = Request.Form[postEventArgumentID];
            int tid = Convert.ToInt32(curTempletId.Value);

            // A template with no relation list and a relation name that is not found both end in
            // the same "relation no longer exists" exception.
            mt = Templets.getTempletById(tid);
            if (mt.Relations != null)
            {
                // Relations are matched by Name, and the first match wins.
                int ridx = mt.Relations.FindIndex(e2 => e2.Name == relString);
                if (ridx > -1)
                {
                    Relation r = mt.Relations[ridx];
                    Data.SyncData(mt, r, r.SynDelete, r.SynAdd,out syncPrompt);          //重新建立关联关系
                    // When the sync prompt carries the database's string-or-binary-truncation
                    // message, it is replaced with a hint that the child field must be at least as
                    // long as the main template's relation field.
                    if (syncPrompt.Contains("将截断字符串或二进制数据"))
                        syncPrompt = "操作失败：请检查该子模板关联字段长度，应不低于主模板关联字段实际长度。";
                }else
                    throw new Exception("操作失败：该关系已不存在！");
            }else
                throw new Exception("操作失败：该关系已不存在！");
            // Rebinds the sub-template list so the panel shows the state after the sync.
            BindSubTemplets(mt);
            // The script is registered against the upChildren update panel so it runs after the
            // partial postback. The prompt passes through Util.ReplaceLineChars before it is
            // embedded in a double-quoted JavaScript string.
            ScriptManager.RegisterStartupScript(upChildren, this.GetType(), "syncPrompt",
                "ShowMsgPop(\"" + Util.ReplaceLineChars(syncPrompt, "") + "\");", true);
        }
        #endregion

        #region 子模板关系设置
        /// <summary>
        /// Loads the user-created fields of the template chosen in ddlChildren into ddlSubFields,
        /// or explains why that template cannot be a child.
        /// </summary>
        protected void FillRelatedFields(object sender, EventArgs e)
        {
            string child = this.ddlChildren.SelectedValue;
            List<Field> fds = Fields.getFields(int.Parse(child), false, false);
            // Drops every field whose display Name equals its FieldName. For example, a field with
            // Name "X" and FieldName "X" is removed and never offered for the relation.
            fds.RemoveAll(item2 => item2.Name == item2.FieldName);                //清除自动附加而不是用户创建的字段
            // fok drives both panels, so exactly one of union and unionMsg is visible after this
            // call.
            bool fok = fds.Count > 0;
            if (fok)
            {
                this.ddlSubFields.DataSource = fds;
                this.ddlSubFields.DataTextField = "Name";
                this.ddlSubFields.DataValueField = "FieldName";
                this.ddlSubFields.DataBind();
                // Caps the dropdown's width at 150 after binding, since item texts come from field
                // names.
                Util.LimitDdlWidth(ddlSubFields, 150);
            }else
                unionMsg.InnerText = "该模板没有可用于关联的字段（要求：必填字段、长度不超过255、不使用编辑器），无法作为子模板。";
            union.Visible = fok;
            unionMsg.Visible = !fok;
        }
        #endregion

        #region 模板配置
                
        #region 基本属性管理

        /// <summary>
        /// Selects the item whose value matches. A null value is treated as "". When no item
        /// matches, a "-未设置-" placeholder with an empty value is inserted at the top and selected,
        /// once per call that misses.
        /// </summary>
        private void setSelectedItem(DropDownList ddl,string value)
        {
            if (value == null) value = "";
            ListItem li = ddl.Items.FindByValue(value);
            if (li != null)
            {
                ddl.SelectedIndex = ddl.Items.IndexOf(li);
            }else{
                li = new ListItem("-未设置-", "");
                ddl.Items.Insert(0, li);
                ddl.SelectedValue = "";
            }
        }

        /// <summary>
        /// Copies every attribute control into the template loaded from curTempletId and validates
        /// as it goes. It saves with Templets.Update, moves records when the directory assignment
        /// switches between none and some, and logs the change. Each validation exception is thrown
        /// before Update runs.
        /// </summary>
        protected void saveAttributes(object sender, EventArgs e)
        {
            int tid = Convert.ToInt32(this.curTempletId.Value);
            Templet t = Templets.getTempletById(tid);

            //模板目录：属于-1，已分到目录为其目录ID
            int defDir=t.DefaultDir;
            if(this.rbDir.Checked)
                t.DefaultDir = int.Parse(this.aDefaultDir.Attributes["dirid"]);
            else
            {
                t.DefaultDir = -1;
            }

            //更改默认排序
            SortSetting ss = t.ViewSetting.DefaultSort;
            string sortExpressiom = this.ddlSort.SelectedValue;
            // The three base attribute names map to SortAccording members of the same name. Any
            // other non-empty value is treated as a field expression, and an empty selection
            // throws. For example, "SecLevel" gives SortAccording.SecLevel, while a field name
            // gives ExpressionType.
            if(sortExpressiom=="LastModified" || sortExpressiom=="MainIdentification" || sortExpressiom=="SecLevel")
            {
                ss.According = (SortAccording)Enum.Parse(typeof(SortAccording), sortExpressiom);
                ss.SortExpression = sortExpressiom;
            }else if(sortExpressiom!=""){
                ss.According = SortAccording.ExpressionType;
                ss.SortExpression = sortExpressiom;
            }else
                throw new Exception("无效的默认排序设置！");
            // Only the exact value "ASC" gives ascending; any other value sorts descending.
            ss.SortDirection = (this.ddlfx.SelectedValue == "ASC" ? SortDirection.Ascending : SortDirection.Descending);
                        
            //先保存默认排序以避免修改子模板导致SessionState被清空
            t.ViewSetting.DefaultSort = ss;

            // Enum.Parse throws if the selected value is not a DataViews member name.
            DataViews dv = (DataViews)Enum.Parse(typeof(DataViews), this.ddlViews.SelectedValue);
            t.ViewSetting.DefaultView = dv;
            t.FirstIdenField = this.fieldList_m.SelectedValue;

            //设置电子商务功能
            if (Sys.EnableEShop)
            {
                t.EShop = this.cbEShop.Checked;
                if (t.EShop)
                {
                    t.PriceField = this.ddlPrice.SelectedValue;
                    if (string.IsNullOrEmpty(t.PriceField))
                        throw new Exception("没有有效的价格字段，无法启用电子商务功能！");
                }
            }

            //设置模板管理选项
            t.SecOptions.DisRead = this.cbDisRead.Checked;
            t.SecOptions.DisEdit = this.cbDisEdit.Checked;
            t.SecOptions.DisDel = this.cbDisDel.Checked;
            t.SecOptions.DisAdd = this.cbDisAdd.Checked;
            t.SecOptions.DisExport = this.cbDisExport.Checked;
            // A range condition needs a filter in Session["TempFilter"] whose TempletID, compared
            // as text, equals curTempletId. A missing filter and a mismatched template give the
            // same exception.
            if (cbRange.Checked)
            {
                if (Session["TempFilter"] != null)
                {
                    int tmpTid = ((Filter)Session["TempFilter"]).TempletID;
                    if (tmpTid.ToString() != curTempletId.Value)
                        throw new Exception("未设置条件，或操作已超时，请重新设置！");
                }else
                    throw new Exception("未设置条件，或操作已超时，请重新设置！");

                t.SecOptions.Condition = (Filter)Session["TempFilter"];
            }
            else
                t.SecOptions.Condition = null;
            
            // A fresh collection replaces the stored roles, so roles that are not selected are
            // removed.
            t.SecOptions.ExceptiveRoles = new StringCollection();
            //获取例外角色
            foreach (ListItem li in this.cblRoles.Items)
                if(li.Selected)
                    t.SecOptions.ExceptiveRoles.Add(li.Value);

            //缩略图显示设置
            t.ViewSetting.ThumbSetting.ThumbFieldName = this.ddlThumb.SelectedValue;
            StringCollection hs = new StringCollection();
            // When cblViews is hidden, hs stays empty, which clears any earlier HoverShowing list.
            if(this.cblViews.Visible)
                foreach (ListItem li in this.cblViews.Items)
                    if (li.Selected)
                        hs.Add(li.Value);
            t.ViewSetting.ThumbSetting.HoverShowing = hs;

            //设置联合主键
            StringCollection uk = new StringCollection();
            foreach (ListItem li in this.uKeys.Items)
                if (li.Selected)
                    uk.Add(li.Value);
            // No union key is allowed. Otherwise the count must be 2 to 5: one selected key
            // throws, three are accepted.
            if (uk.Count > 0)       //联合主键不是必须的
            {
                if (uk.Count < 2 || uk.Count > 5)
                    throw new Exception("联合主键字段的数量必须多于1个且不超过5个！");
            }
            t.UnionKeys = uk;

            //设置评论功能
            t.CommentSetting = new CommentSetting
            {
                Enabled = this.cbComment.Checked,
                AllowSelfAdmin = this.cbAdminBySelf.Checked,
                AllowAuthorAdmin = this.cbAdminOwn.Checked
            };

            Templets.Update(t);
            // Records are moved only when the template switches between -1 and a directory. Going
            // from 5 to -1 moves them to -1, and going from -1 to 7 moves them to 7. Going from 5
            // to 7 calls no move.
            if (defDir >= 0 && t.DefaultDir < 0)
            {
                Data.MoveToDir(t.ID, -1, null);
            }else if (defDir < 0 && t.DefaultDir >= 0)
            {
                Data.MoveToDir(t.ID, t.DefaultDir, null);
            }
            Users.OperaLog("修改《" + t.Name + "》的属性设置");
            // Closes the attributes dialog once saving and logging have succeeded.
            attr.Hide();
        }

        /// <summary>
        /// Clears the current template's records through Data.ClearObjItem, rebinds the template
        /// list, and refreshes the objsDiv update panel before showing the success popup.
        /// </summary>
        protected void ClearAll(object sender, EventArgs e)
        {
            Data.ClearObjItem(int.Parse(curTempletId.Value));
            BindTemplets(null);
            objsDiv.Update();

            attr.RegisterScript("ShowMsgPop('操作已成功完成！');");
        }

        protected void ShowData(object sender, EventArgs e)
        {
            // Opens the data view for the current template by passing its id as tid.
            Response.Redirect("View.aspx?tid=" + curTempletId.Value);
        }

        #endregion
        #endregion

        #region 筛选器

        /// <summary>
        /// 弹出快捷筛选界面
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void ShowFastFilter(object sender, EventArgs e)
        {
            // Later filter steps read curFilterTid, not curTempletId, so the filter stays tied to
            // the template this dialog was opened for.
            this.curFilterTid.Value = this.curTempletId.Value;
            Templet t = Templets.getTempletById(int.Parse(curFilterTid.Value));
            BuildFilterUI(t);
            this.ff.Title = "筛选 " + t.Name;
            this.ff.Show();
        }


        /// <summary>
        /// 根据选中的模板创建快捷筛选界面
        /// </summary>
        /// <param name="t"></param>
        private void BuildFilterUI(Templet t)
        {
            // Clearing first keeps repeated calls from stacking items on top of earlier ones.
            ulFilter.Controls.Clear();
            List<Field> fields = Fields.getFields(t.ID, true, true);
            int count = 0;
            // Keeps memo fields without an editor and photo fields, and skips any field whose Name
            // equals its FieldName.
            List<Field> cs = fields.FindAll(item => (((item.DataType == DataType.MEmo && !item.EnEditor) || item.DataType == DataType.Photo) && item.FieldName != item.Name));
            // Fields are ordered by comparing their FieldName values with each other.
            cs.Sort(delegate(Field f1, Field f2) { return f1.FieldName.CompareTo(f2.FieldName); });                  //自动附加字段在后
            //少于11个字段时无限制，否则只有不使用编辑器的字段平铺显示
            foreach (Field f in cs)
            {
                // && binds tighter than ||, so a field passes if fewer than 11 were added or it is
                // neither an editor memo nor a photo. With cs as filtered above, after 11 fields
                // further photo fields are skipped while non-editor memo fields still appear.
                if (count < 11 || (f.DataType != DataType.MEmo || !f.EnEditor) && f.DataType != DataType.Photo)
                {
                    HtmlGenericControl li = new HtmlGenericControl("li");
                    CheckBox cb = new CheckBox();
                    // Control ids are a three-character prefix plus the field id.
                    // getFilterCondition takes Controls[0].ID.Substring(3), so "cb_17" gives field
                    // 17, which only works while the checkbox is the item's first child.
                    cb.ID = "cb_" + f.ID;
                    cb.Text = Util.TrimStr(f.Name, 20) + "：";
                    li.Controls.Add(cb);
                    TextBox tb = new TextBox();
                    tb.ID = "tb_" + f.ID;
                    li.Controls.Add(tb);
                    ulFilter.Controls.Add(li);

                    //设置输入提示
                    if (f.DataType == DataType.SpecialText)
                    {
                        // SpecialText fields get autocomplete names from their SpecialText
                        // argument through ui.SetAutoCompleteNames.
                        ui.SetAutoCompleteNames(tb, (SpecialText)f.Argument);
                    }
                    // acfid is written only if nothing set it already, in the form
                    // "templetId|fieldId", for example "4|17".
                    if (string.IsNullOrEmpty(tb.Attributes["acfid"]))       //筛选中针对附加字段的联合查询无须设置此属性
                        tb.Attributes["acfid"] = f.TempletId + "|" + f.ID;  //设置该属性以便于ajax方式的自动完成器定位

                    // Each item gets its own execute button, so one condition can be run without
                    // ticking checkboxes.
                    addExecButton(li, "btn_" + f.ID);
                    count++;
                }
            }

            //再动态生成，添加时间设置选项
            var fid = "m";      //及时间字段（一般是更新字段）
            HtmlGenericControl ll = new HtmlGenericControl("li");
            CheckBox cb2 = new CheckBox();
            cb2.ID = "cb_" + fid;
            cb2.Text = "更新时间：";
            ll.Controls.Add(cb2);
            DropDownList ddl = new DropDownList();
            ddl.ID = "ddl3_" + fid;
            // The first dropdown holds only LatestDays and is disabled. The handlers set
            // LatestDays themselves instead of reading it.
            ddl.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.LatestDays), DatePart.LatestDays.ToString()));
            ddl.SelectedIndex = 0;
            ddl.Enabled = false;
            ll.Controls.Add(ddl);
            TextBox tb2 = new TextBox();
            tb2.ID = "tb3_" + fid;
            // Defaults to 1 and allows at most three characters. The handlers reject values below
            // 1 and throw on non-numeric text.
            tb2.Text = "1";
            tb2.MaxLength = 3;
            tb2.Attributes["style"] = "width:24px;margin-right:1px";
            tb2.Attributes["enchars"] = "numeric()";
            ll.Controls.Add(tb2);
            ddl = new DropDownList();
            ui.GenerateDateSectionList(ddl);
            ddl.ID = "ddl4_" + fid;
            ll.Controls.Add(ddl);
            addExecButton(ll, "btn3_" + fid);
            // This item is added last, and BuildFilter treats the last control in ulFilter as the
            // update-time item.
            ulFilter.Controls.Add(ll);
        }

        /// <summary>
        /// Creates an image button wired to btnExec_Click and appends it to the given container.
        /// Its id must be unique across ulFilter.
        /// </summary>
        private void addExecButton(Control ctl, string ctlid)
        {
            ImageButton btn = new ImageButton();
            btn.ID = ctlid;
            btn.ImageUrl = "images/right.png";
            btn.CssClass = "exec";
            btn.Click += new ImageClickEventHandler(btnExec_Click);
            btn.ToolTip = "按该条件筛选";
            ctl.Controls.Add(btn);
        }

        /// <summary>
        /// 单次筛选
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void btnExec_Click(object sender, ImageClickEventArgs e)
        {
            // Finds the item holding the clicked button. If the parent's tag is not "li", it steps
            // one level up. The cast to HtmlGenericControl throws if the parent is another kind of
            // control.
            Control li = ((ImageButton)sender).Parent;
            if (((HtmlGenericControl)li).TagName.ToLower() != "li")
                li = li.Parent;     //对于时间条件，父容器不是li，而是ul元素

            Filter f = new Filter();
            f.TempletID = int.Parse(curFilterTid.Value);
            FilterCondition fc;
            // A first child with id "cb_m" marks the update-time item, which is built here by hand
            // because it has no Field record.
            if (li.Controls[0].ID == "cb_m")        //自动附加的时间字段更新时间
            {
                TextBox tb = (TextBox)li.FindControl("tb3_m");
                DropDownList ddl = (DropDownList)li.FindControl("ddl4_m");
                DateSpan ds = new DateSpan();
                ds.DatePart = DatePart.LatestDays;
                ds.DateSection = (DateSection)Enum.Parse(typeof(DateSection), ddl.SelectedValue);
                // int.Parse throws on non-numeric text, and values below 1, such as "0", are
                // rejected next.
                ds.SectionNum = int.Parse(tb.Text.Trim());
                if(ds.SectionNum < 1)
                    throw new Exception("“更新时间”条件设置不合逻辑！");
                fc = new FilterCondition();
                fc.FieldName = BaseAttribute.LastModified.ToString();
                fc.DataType = DataType.DateTime;
                fc.Operator = CondOperator.Included;
                fc.Value1 = Util.JsonSerialiaze(ds);
            }
            else
                fc = getFilterCondition(li);
            // A single condition gets index 1 and needs no logic operators.
            fc.CondIndex = 1;
            f.Filters.Add(fc);
            ExecFilter(f);
        }

        /// <summary>
        /// 执行系统操作，即保存筛选设置为快捷方式、启用第三方筛选方案
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void ExeOpera(object sender, EventArgs e)
        {
            // The argument has the form "action_arg" and is split on '_' with empty parts dropped;
            // exactly two parts are required. "SaveSc_Weekly" gives action SaveSc and arg Weekly,
            // while a name such as "a_b" makes three parts and throws.
            string args = Request.Form[this.postEventArgumentID];
            string[] arr = args.Split(new char[] { '_' }, StringSplitOptions.RemoveEmptyEntries);
            if (arr.Length != 2)
                throw new Exception("参数错误！");
            string action = arr[0];
            string arg = arr[1];
            switch (action)
            {
                case ("SaveSc"):
                    // The shortcut captures the checkboxes as they currently stand in the filter
                    // dialog.
                    Filter filter = BuildFilter();
                    string scname = arg;
                    // The name is normalized as a single text line. If nothing is left, it is
                    // rejected.
                    scname = Util.SpecificCharsProcess(scname, Util.SpecificChars.SingleTextLine, Util.SpecificCharsProcessMode.None);
                    if (string.IsNullOrEmpty(scname))
                        throw new Exception("请输入有效的快捷方式名称！");
                    filter.Name = scname;
                    getData_setting d2s = new getData_setting(GettingDataWay.Filter, filter);
                    d2s.SortSetting = Templets.getDefaultSort(filter.TempletID);
                    d2s.Description = "《" + Templets.getAttribute(filter.TempletID, "Name") + "》- " + scname;
                    try
                    {
                        // The query runs only to prove the filter works. Its result is discarded,
                        // and any error is re-thrown with a filter-error prefix.
                        Data.GetObjIndexes(d2s, false);            //用于验证此次设置的快捷筛选的合理性
                    }
                    catch (Exception e2)
                    {
                        throw new Exception("筛选条件设置错误：" + e2.Message);
                    }
                    Shortcut sc = new Shortcut(scname, d2s);
                    ui.AddShortcut(sc);
                    break;
                case("ListPower"):
                    int fid;
                    // The argument must parse as an integer before it is passed to ListPower.
                    if (!int.TryParse(arg, out fid))
                        throw new Exception("参数错误！");
                    ListPower(fid);
                    break;
                // Unknown actions are ignored without error.
                default:
                    break;
            }
        }

        /// <summary>
        /// 将筛选控件转换为筛选项
        /// </summary>
        /// <param name="li"></param>
        /// <returns></returns>
        private FilterCondition getFilterCondition(Control li)
        {
            // Turns one filter item into a condition, choosing its controls and operator first by
            // the field's DbType and then, for other types, by its DataType. Controls are found by
            // prefix plus field id, so the item must hold controls with those ids.
            FilterCondition cond = new FilterCondition();
            int fid = int.Parse(li.Controls[0].ID.Substring(3));
            Field f = Fields.getFieldById(fid);
            cond.FieldName = f.FieldName;
            cond.DataType = Fields.getDataType(f);
            switch (Fields.getDbtype(f))
            {
                case (DbType.Boolean):
                    // Boolean fields always use Nop, and the value travels in BoolValue, parsed
                    // from the rbl_ selection.
                    cond.Operator = CondOperator.Nop;
                    RadioButtonList rbl = (RadioButtonList)li.FindControl("rbl_" + fid);
                    cond.BoolValue = Boolean.Parse(rbl.SelectedValue);
                    break;
                case (DbType.Double):
                    // Double fields keep both range ends as trimmed text with no numeric check
                    // here. When both are empty, the operator drops to Nop.
                    cond.Operator = CondOperator.Included;
                    TextBox tb = (TextBox)li.FindControl("tb1_" + fid);
                    TextBox tb2 = (TextBox)li.FindControl("tb2_" + fid);
                    cond.Value1 = tb.Text.Trim();
                    cond.Value2 = tb2.Text.Trim();
                    if (cond.Value1 == "" && cond.Value2 == "")
                        cond.Operator = CondOperator.Nop;
                    break;
                case (DbType.DateTime):
                    // DateTime fields have three modes chosen by radio buttons: rb1 for an
                    // explicit range, rb2 for a DatePart/DateSection span, and otherwise a counted
                    // span.
                    cond.Operator = CondOperator.Included;
                    RadioButton rb = (RadioButton)li.FindControl("rb1_" + fid);
                    RadioButton rb2 = (RadioButton)li.FindControl("rb2_" + fid);
                    if (rb.Checked)
                    {
                        TextBox tbe1 = (TextBox)li.FindControl("tb1_" + fid);
                        TextBox tbe2 = (TextBox)li.FindControl("tb2_" + fid);
                        string v1 = tbe1.Text.Trim();
                        string v2 = tbe2.Text.Trim();
                        DateTime dt;
                        // Two empty ends give Nop. A non-empty end must pass DateTime.TryParse,
                        // yet the original text, not the parsed value, is stored.
                        if (v1 == "" && v2 == "")
                        {
                            cond.Value1 = "";
                            cond.Operator = CondOperator.Nop;
                        }
                        else
                        {
                            if (v1 != "")
                            {
                                if (DateTime.TryParse(v1, out dt))
                                    cond.Value1 = v1;
                                else
                                    throw new Exception("字段“" + f.Name + "”中条件设置有误：输入的起始时间不是有效的日期时间值！");
                            }
                            if (v2 != "")
                            {
                                if (DateTime.TryParse(v2, out dt))
                                    cond.Value2 = v2;
                                else
                                    throw new Exception("字段“" + f.Name + "”中条件设置有误：输入的截止时间不是有效的日期时间值！");
                            }
                        }
                    }
                    else if (rb2.Checked)
                    {
                        
                        DropDownList ddl = (DropDownList)li.FindControl("ddl1_" + fid);
                        DropDownList ddl1 = (DropDownList)li.FindControl("ddl2_" + fid);
                        DateSpan ds = new DateSpan();
                        ds.DatePart = (DatePart)Enum.Parse(typeof(DatePart), ddl.SelectedValue);
                        ds.DateSection = (DateSection)Enum.Parse(typeof(DateSection), ddl1.SelectedValue);
                        // The span is stored as JSON in Value1 and keeps the Included operator.
                        cond.Value1 = Util.JsonSerialiaze(ds);
                    }
                    else
                    {                      
                        DropDownList ddl = (DropDownList)li.FindControl("ddl3_" + fid);
                        DropDownList ddl1 = (DropDownList)li.FindControl("ddl4_" + fid);
                        TextBox tbe = (TextBox)li.FindControl("tb3_" + fid);
                        DateSpan ds = new DateSpan();
                        ds.DatePart = (DatePart)Enum.Parse(typeof(DatePart), ddl.SelectedValue);
                        ds.DateSection = (DateSection)Enum.Parse(typeof(DateSection), ddl1.SelectedValue);
                        ds.SectionNum = int.Parse(tbe.Text.Trim());
                        // A count below 1 is rejected, and non-numeric text makes int.Parse throw
                        // first.
                        if (ds.SectionNum < 1)
                            throw new Exception("字段“" + f.Name + "”条件设置不合逻辑！");
                        cond.Value1 = Util.JsonSerialiaze(ds);
                    }
                    break;
                default:
                    DataType dt2;
                    switch (dt2 = Fields.getDataType(f))
                    {
                        // YesNo uses Nop while still carrying the chosen value in Value1.
                        case DataType.YesNo:
                            cond.Operator = CondOperator.Nop;
                            DropDownList ddl = (DropDownList)li.FindControl("ddl_" + fid);
                            cond.Value1 = ddl.SelectedValue;
                            break;
                        case DataType.SingleList:
                            // An empty list choice gives Nop; any other choice gives
                            // NotNullOrEmpty, with the value in Value1.
                            DropDownList ddl1 = (DropDownList)li.FindControl("ddl_" + fid);
                            cond.Value1 = ddl1.SelectedValue;
                            if (string.IsNullOrEmpty(cond.Value1))
                                cond.Operator = CondOperator.Nop;
                            else
                                cond.Operator = CondOperator.NotNullOrEmpty;
                            break;
                        case DataType.MEmo:
                        case DataType.Photo:
                        case DataType.SpecPath:
                        case DataType.SpecialText:
                        case DataType.HyperLink:
                            TextBox tbe1 = (TextBox)li.FindControl("tb_" + fid);
                            cond.Value1 = tbe1.Text.Trim();
                            // SpecPath fields require a keyword. For the other text-like types, an
                            // empty box just gives Nop.
                            if (f.DataType == DataType.SpecPath && cond.Value1 == "")
                                throw new Exception("字段“" + f.Name + "”中条件设置有误：需要输入关键字！");
                            if (cond.Value1 == "")
                                cond.Operator = CondOperator.Nop;
                            else
                                cond.Operator = CondOperator.NotNullOrEmpty;
                            break;
                        default:
                            // Every other data type is rejected with an exception.
                            throw new Exception("不支持筛选的字段类型！");
                    }
                    break;
            }
            return cond;
        }

        /// <summary>
        /// 多条件筛选
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void doFilter(object sender, EventArgs e)
        {
            // Collects every checked condition in the dialog and runs them as one filter.
            Filter f = BuildFilter();
            ExecFilter(f);
        }

        /// <summary>
        /// 采集筛选设置
        /// </summary>
        /// <returns></returns>
        private Filter BuildFilter()
        {
            Filter f = new Filter();
            f.TempletID = int.Parse(curFilterTid.Value);
            // ci starts at 1 and grows by one per added condition, so after both parts it equals
            // the condition count plus one.
            byte ci = 1;        //条件编号，最小为1
            // The loop stops before the last control, which is the update-time item handled below.
            for (int i = 0; i < ulFilter.Controls.Count - 1; i++)       //不包括更新时间项
            {
                Control li = ulFilter.Controls[i];
                // Only generic controls whose first child is a checked CheckBox become conditions.
                if (li is HtmlGenericControl && li.Controls[0] is CheckBox && ((CheckBox)li.Controls[0]).Checked)
                {
                    FilterCondition fc = getFilterCondition(li);
                    fc.CondIndex = ci;
                    f.Filters.Add(fc);
                    ci++;
                }
            }

            //添加自动附加的字段的筛选项，更新时间
            HtmlGenericControl li1 = (HtmlGenericControl)ulFilter.Controls[ulFilter.Controls.Count - 1];
            var cb1 = (CheckBox)li1.Controls[0];
            if (cb1.Checked)
            {
                var tb = (TextBox)li1.FindControl("tb3_m");
                var ddl = (DropDownList)li1.FindControl("ddl4_m");
                DateSpan ds = new DateSpan();
                ds.DatePart = DatePart.LatestDays;
                ds.DateSection = (DateSection)Enum.Parse(typeof(DateSection), ddl.SelectedValue);
                ds.SectionNum = int.Parse(tb.Text.Trim());
                if (ds.SectionNum < 1)
                    throw new Exception("“更新时间”条件设置不合逻辑！");
                FilterCondition fc = new FilterCondition();
                fc.FieldName = BaseAttribute.LastModified.ToString();
                fc.DataType = DataType.DateTime;
                fc.Operator = CondOperator.Included;
                fc.Value1 = Util.JsonSerialiaze(ds);
                fc.CondIndex = ci;
                f.Filters.Add(fc);
                ci++;
            }
            // Adds ci-2 And operators, one between each pair of conditions. For example, 3
            // conditions leave ci at 4 and add 2 operators; with no conditions ci is 1 and none
            // are added.
            for (int i = 0; i < ci - 2; i++)
                f.LogicOperators.Add(LogicOperator.And);
            return f;
        }

        /// <summary>
        /// 执行筛选，显示筛选结果
        /// </summary>
        /// <param name="filter"></param>
        private void ExecFilter(Filter filter)
        {
            // The query uses the template's default sort and a description built from the template
            // name.
            getData_setting gs = new getData_setting(GettingDataWay.Filter, filter);
            gs.SortSetting = Templets.getDefaultSort(filter.TempletID);
            Templet t = Templets.getTempletById(filter.TempletID);
            gs.Description = "《" + t.Name + "》- 筛选结果";
            List<ObjIndex> indexes = null;
            // Query errors are re-thrown with a prefix saying the filter settings are wrong.
            try
            {
                indexes = Data.GetObjIndexes(gs, false);
            }
            catch (Exception e)
            {
                throw new Exception("筛选条件设置错误：" + e.Message);
            }
            // No match shows an info message. One match caches the indexes and opens detail.aspx
            // with that record's tid and rid. More matches cache them and open the template's
            // default view.
            switch (indexes.Count)
            {
                case (0):
                    ToShowMsg("没有匹配的结果！", PromptType.Info);
                    break;
                case (1):
                    Data.CacheObjIndexes(indexes,gs);
                    Response.Redirect("detail.aspx?tid=" + indexes[0].TempletID + "&rid=" + indexes[0].RecordID);
                    break;
                default:
                    Data.CacheObjIndexes(indexes,gs);
                    ui.ToViewPage(t.ViewSetting.DefaultView);
                    break;
            }

        }
        #endregion

        #region 模板导出备份
        /// <summary>
        /// Administration mode exports the template. Every other page mode runs the data backup
        /// instead.
        /// </summary>
        protected void ExportOrBackupAll(Object sender, EventArgs e)
        {
            switch (this.curPageMode)
            {
                case (PageMode.Administration):
                    this.ExportTemplet(sender, e);
                    break;
                default:        //data_management
                    this.DataBackup(sender, e);
                    break;
            }
        }
        #endregion
    }
}
