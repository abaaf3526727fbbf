/*
 * Lets a user with full power over a template (chosen by the "tid" query value) design its
 * data-entry form layouts, default-layout rules, after-save actions and scan settings. A stored
 * layout is HTML holding placeholders such as "[FieldName,block,width,height]". InitLayout turns
 * each placeholder into a non-editable span. Fields and child templates with no placeholder go to
 * side panels, and client script posts the edited HTML back to Save. Every handler works on the
 * template t that Page_Load reloads on each request. Changes are made on t.ViewSetting.EditSetting
 * and stored with Templets.Update(t), after which the drop-downs and the manage panel are rebound.
 * OperaLayout takes client commands of the form "operation_argument" and dispatches them, and
 * layout names travel in Base64.
 */
using System;
using System.Collections.Generic;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Text;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Linq;
using System.Web.Security;
using System.Web;

namespace velleno
{
    public partial class editLayout : MyPage
    {
        /// <summary>
        /// Template id from the query string, parsed again on every request; every handler and
        /// every Fields or Power lookup uses it.
        /// </summary>
        int tid;
        /// <summary>
        /// Template loaded in Page_Load on every request. Handlers change its ViewSetting in place
        /// and then store it with Templets.Update(t).
        /// </summary>
        Model.Templet t;
        protected void Page_Load(object sender, EventArgs e)
        {
            // Redirect with one argument ends the response, so the code below never runs with an
            // unparsed tid.
            if (!int.TryParse(Request["tid"], out tid))
                Response.Redirect("select.aspx");
            t = Templets.getTempletById(tid);
            // A missing template is reported through ToShowMsg before any of t's settings are read
            // below.
            if (t == null) ToShowMsg("该模板已被删除！", PromptType.Alert);
            Model.TempletPower tpower = Power.getTempletPower(tid);
            // Only a user whose MainPower is All may manage layouts; SaveRule repeats this check
            // because it writes rules.
            if (tpower.MainPower != Model.OperatePower.All) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
            // Controls are filled only on the first GET; postbacks rely on the state the controls
            // already hold.
            if (!IsPostBack)
            {
                this.Title = t.Name + " > 录入 > 版式管理";

                layoutTitle.InnerHtml = string.Format("{0} > 表单版式", t.Name);

                // An explicit "layout" query value wins. Otherwise ui.GetDefaultLayout picks one
                // from the default-layout rules and the template's DefaultLayout.
                string layoutName = Request["layout"];
                if (string.IsNullOrEmpty(Request["layout"]))
                {
                    layoutName = ui.GetDefaultLayout(t.ViewSetting.EditSetting.DefaultLayoutRules, t.ViewSetting.EditSetting.DefaultLayout);
                }

                Model.EditLayout el = t.ViewSetting.EditSetting.GetLayout(layoutName);
                // An unknown or system layout name falls back to the first saved layout. el stays
                // null only when no layouts exist, and then InitLayout puts every field in the
                // side panel.
                if (el == null && Util.Have(t.ViewSetting.EditSetting.Layouts)) el = t.ViewSetting.EditSetting.Layouts[0];

                InitScanSet();
                BindLayouts(el == null ? (string)null : el.Name);
                InitLayout(el);
                InitSavedAction();
            }

            // Registered on every request so clicks on btnOpera post back asynchronously through
            // the ScriptManager sm.
            sm.RegisterAsyncPostBackControl(btnOpera);
        }

        /// <summary>
        /// Offers as scan targets only plain Text fields without a rich editor, shown by Name with
        /// FieldName as the value. The inserted first item has an empty value, meaning no scan
        /// field is set.
        /// </summary>
        void InitScanSet()
        {
            var fields = Fields.getFields(tid, false, false);
            Util.BindList(ddlScan, fields.FindAll(f => f.DataType == Model.DataType.Text && !f.EnEditor), "Name", "FieldName");
            ddlScan.Items.Insert(0, new ListItem("-未设置-", ""));
            var scanSet = t.ViewSetting.EditSetting.ScanSet;
            if (scanSet != null)
            {
                // Restores the saved scan field and the auto-save flag only when a ScanSet has
                // been stored.
                Util.TrySetListValue(ddlScan, scanSet.ScanField);
                cbScan.Checked = scanSet.AutoSave;
            }
        }

        /// <summary>
        /// Selects the after-save actions by the enum's byte value as a string; an action with
        /// value 2 selects the item whose value is "2".
        /// </summary>
        void InitSavedAction()
        {
            Model.AfterSaved act = t.ViewSetting.EditSetting.AfterSaved;
            Util.TrySetListValue(actsAdd, ((byte)act.Action_Add).ToString());
            Util.TrySetListValue(actsEdit, ((byte)act.Action_Edit).ToString());
            tbUrlAdd.Text = act.RedirectUrl_Add;
            tbUrlEdit.Text = act.RedirectUrl_Edit;
            // For templates with a workflow, only the first list item's label is changed; the item
            // values stay the same.
            if (t.WorkFlow != null)
            {
                actsAdd.Items[0].Text = "自动";
                actsEdit.Items[0].Text = "自动";
            }
        }

        /// <summary>
        /// Renders one layout into the editor. For each field, system field and other template, it
        /// searches the layout HTML for "[Name,block,width,height]" and replaces the first match
        /// with that element's span. Elements with no match go to divFields (fields) or tabTemplets
        /// (templates). Example: html "[Title,1,300,0]" with a field Title gives found=true and
        /// block "1", so asBlock=true, width=300 and height=0. The span then gets class "field blk"
        /// and style "width:300px;".
        /// </summary>
        private void InitLayout(Model.EditLayout el)
        {
            string html = el == null ? "" : el.Html;
            StringBuilder sb = new StringBuilder();
            StringBuilder sbTabs = new StringBuilder();

            var fields = Fields.getFields(tid, false, false);
            if (fields.Count == 0)
                ToShowMsg("模板《" + t.Name + "》中尚未添加字段！", PromptType.Info);
            Fields.SortFields(fields, Model.LayoutType.DisplayDetail);
            foreach (var f in fields)
            {
                // Dynamic-type and Attribute fields are never offered in the layout editor.
                if (f.IsDynamicType || f.DataType == Model.DataType.Attribute || f.DataType == Model.DataType.Attribute) continue;
                // Case-insensitive, and block, width and height must all be plain digits, so
                // "[Title,1,300]" does not match.
                Regex r = new Regex(@"\[" + f.FieldName + @",(?<block>\d+),(?<width>\d+),(?<height>\d+)\]", RegexOptions.IgnoreCase);
                Match match = string.IsNullOrEmpty(html) ? null : r.Match(html);
                bool found = match != null && match.Success;
                // && binds tighter than ||, so this reads as (found and block flag "1") or (not
                // found and the field is a photo or rich text); unplaced photo and rich-text
                // fields start as blocks.
                bool asBlock = found && match.Groups["block"].Value == "1" || !found && (f.IsFilePhoto || f.IsRichText);
                int width = found ? int.Parse(match.Groups["width"].Value) : 0;
                int height = found ? int.Parse(match.Groups["height"].Value) : 0;
                string fhtml = getFieldHtml(f, asBlock, width, height);
                // "$" is doubled because Regex.Replace treats "$" in the replacement as a group
                // reference. The count of 1 replaces only the first placeholder, and any repeat is
                // later removed by the catch-all pattern.
                if (found) html = r.Replace(html, fhtml.Replace("$", "$$"), 1);
                else sb.AppendLine(fhtml);
            }

            // 系统字段
            Regex sysFieldReg = new Regex(@"\[SecLevel,(?<block>\d+),(?<width>\d+),(?<height>\d+)\]", RegexOptions.IgnoreCase);
            // SecLevel is always rendered, either in place or in the side panel. Its height value
            // is parsed by the pattern but never used.
            Match sysMatch = string.IsNullOrEmpty(html) ? null : sysFieldReg.Match(html);
            bool foundSys = sysMatch != null && sysMatch.Success;
            bool asBlockSys = foundSys && sysMatch.Groups["block"].Value == "1";
            int widthSys = foundSys ? int.Parse(sysMatch.Groups["width"].Value) : 0;
            string fhtmlSys = getFieldHtml("SecLevel", "保密级别", asBlockSys, widthSys);
            if (foundSys) html = sysFieldReg.Replace(html, fhtmlSys, 1);
            else sb.AppendLine(fhtmlSys);

            // The save-directory field DirID is offered only when the template has a DefaultDir of
            // 0 or more.
            if (t.DefaultDir > -1)
            {
                Regex sysFieldReg2 = new Regex(@"\[DirID,(?<block>\d+),(?<width>\d+),(?<height>\d+)\]", RegexOptions.IgnoreCase);
                Match sysMatch2 = string.IsNullOrEmpty(html) ? null : sysFieldReg2.Match(html);
                bool foundSys2 = sysMatch2 != null && sysMatch2.Success;
                bool asBlockSys2 = foundSys2 && sysMatch2.Groups["block"].Value == "1";
                int widthSys2 = foundSys2 ? int.Parse(sysMatch2.Groups["width"].Value) : 0;
                string fhtmlSys2 = getFieldHtml("DirID", "保存目录", asBlockSys2, widthSys2);
                if (foundSys2) html = sysFieldReg2.Replace(html, fhtmlSys2, 1);
                else sb.AppendLine(fhtmlSys2);
            }

            // 子模板
            foreach (var templet in Templets.getTemplets())
            {
                // The template being edited is skipped, so it cannot be embedded in itself.
                if (templet.ID == tid) continue;
                Regex r = new Regex(@"\[" + templet.TableName + @",(?<block>\d+),(?<width>\d+),(?<height>\d+)\]", RegexOptions.IgnoreCase);
                Match match = string.IsNullOrEmpty(html) ? null : r.Match(html);
                bool found = match != null && match.Success;
                // For a template placeholder, the height slot holds the initial row count given to
                // getTempletHtml rather than a pixel size.
                int height = found ? int.Parse(match.Groups["height"].Value) : 0;
                string fhtml = getTempletHtml(templet, height);
                if (found) html = r.Replace(html, fhtml, 1);
                else sbTabs.AppendLine(fhtml);
            }
            // Removes every placeholder still left, such as repeats or names that no longer match
            // a field or template. Any word of 2 to 20 characters followed by three numbers
            // counts.
            Regex reg = new Regex(@"\[\w{2,20},(?<block>\d+),(?<width>\d+),(?<height>\d+)\]", RegexOptions.IgnoreCase);
            html = reg.Replace(html, "");

            ui.UpdatePanelContent(content, html);
            ui.UpdatePanelContent(divFields, sb);
            ui.UpdatePanelContent(tabTemplets, sbTabs);
            // Runs the client Init() after the partial update so it can wire up the newly rendered
            // spans.
            ScriptManager.RegisterStartupScript(content, GetType(), "init", "Init();", true);
        }

        /// <summary>
        /// Builds the span for an embedded template: a drop-down of initial row counts followed by
        /// the template name. Its element id is the table name, the same name its placeholder uses.
        /// </summary>
        private string getTempletHtml(Model.Templet templet, int initRows)
        {
            // Clamps the row count to 0..50. Only the counts listed in nos have items, so other
            // values such as 4 match no item.
            if (initRows < 0) initRows = 0;
            else if (initRows > 50) initRows = 50;

            DropDownList ddl = new DropDownList();
            ddl.ToolTip = "初始行数";
            string[] nos = new string[] { "0", "1", "2", "3", "5", "9", "20", "30", "50" };
            for (int i = 0; i < nos.Length; i++)
            {
                string no = nos[i];
                ddl.Items.Add(new ListItem(no + "行", no));
            }
            Util.TrySetListValue(ddl, initRows.ToString());
            HtmlGenericControl span = new HtmlGenericControl("span");
            span.ID = templet.TableName;
            span.Attributes["contenteditable"] = "false";
            span.Attributes["class"] = "field templet";
            Literal l = new Literal();
            l.Text = templet.Name;
            span.Controls.Add(ddl);
            span.Controls.Add(l);
            return Util.RenderControlHTML(span);
        }

        // width: style.width = 20px
        private string getFieldHtml(Model.Field f, bool asBlock, int width, int height)
        {
            // A Text field counts as multi-line when it uses an editor, has a length over 50, or
            // has a length of 0 or less (no limit); the same test picks the full-width rows in
            // autoLayout.
            bool isRowsText = f.DataType == Model.DataType.Text && (f.EnEditor || f.ContentLen > 50 || f.ContentLen <= 0);
            string id = "cb" + f.ID;
            string name = Util.ToHtml(f.Name);
            string style = "";
            string cssClass = isRowsText ? "field rows" : "field";
            if (asBlock) cssClass += " blk";
            // The span's id is the FieldName, the same name the placeholder pattern in InitLayout
            // searches for, while the checkbox id uses the numeric field ID.
            StringBuilder sb = new StringBuilder("<span contenteditable=\"false\" id=\"" + f.FieldName + "\" class=\"" + cssClass + "\"");
            // A tooltip is added only for names longer than two characters.
            if (f.Name.Length > 2)
                sb.Append(" title=\"" + name + "\"");
            if (width > 0) style += "width:" + width.ToString() + "px;";
            if (height > 0) style += "height:" + height.ToString() + "px";
            if (style.Length > 0) sb.Append(" style=\"" + style + "\"");
            sb.Append("><input type=\"checkbox\" id=\"" + id + "\"");
            // The checkbox is ticked exactly when the span is a block, so the block flag is shown
            // as the checkbox state.
            if (asBlock) sb.Append(" checked=\"checked\"");
            sb.Append(" /><label for=\"" + id + "\">");
            sb.Append(name);
            sb.Append("</label></span>");
            return sb.ToString();
        }

        /// <summary>
        /// Same markup for system fields (SecLevel, DirID), whose id and label are passed in
        /// directly. It takes no height and always gets class "field".
        /// </summary>
        private string getFieldHtml(string id, string name, bool asBlock, int width)
        {
            string checkboxid = "cb" + id;
            string cssClass = asBlock ? "field blk" : "field";
            StringBuilder sb = new StringBuilder("<span contenteditable=\"false\" id=\"" + id + "\" class=\"" + cssClass + "\"");
            if (name.Length > 2)
                sb.Append(" title=\"" + name + "\"");
            if (width > 0) sb.Append(" style=\"width:" + width.ToString() + "px;\"");
            sb.Append("><input type=\"checkbox\" id=\"" + checkboxid + "\"");
            if (asBlock) sb.Append(" checked=\"checked\"");
            sb.Append(" /><label for=\"" + checkboxid + "\">");
            sb.Append(name);
            sb.Append("</label></span>");
            return sb.ToString();
        }

        protected void ddlLayoutsChanged(object sender, EventArgs e)
        {
            // Re-renders the editor for the layout picked in ddlLayouts; a null result renders
            // every field into the side panel.
            Model.EditLayout el = t.ViewSetting.EditSetting.FindLayout(ddlLayouts.SelectedValue);
            InitLayout(el);
        }

        protected void Save(object sender, EventArgs e)
        {
            // When no layout exists yet the drop-down is empty, so the name comes from the hidden
            // field hfName instead.
            string layoutName = ddlLayouts.SelectedValue;
            if (string.IsNullOrEmpty(layoutName)) layoutName = hfName.Value;
            if (string.IsNullOrEmpty(layoutName)) throw new Exception("请输入版式名称！");
            // The edited layout HTML arrives as the postback event argument, sent by the client
            // script.
            string html = Request.Form[postEventArgumentID];
            Model.EditLayout editLayout = t.ViewSetting.EditSetting.FindLayout(layoutName);
            if (editLayout == null)
            {
                if (t.ViewSetting.EditSetting.Layouts == null)
                    t.ViewSetting.EditSetting.Layouts = new List<Model.EditLayout>();
                t.ViewSetting.EditSetting.Layouts.Add(new Model.EditLayout(layoutName, html));
                // The first layout ever created becomes the template's default layout.
                if (t.ViewSetting.EditSetting.Layouts.Count == 1)
                    t.ViewSetting.EditSetting.DefaultLayout = layoutName;
            }
            else editLayout.Html = html;
            Templets.Update(t);
            BindLayouts(layoutName);

            // Runs the client saved() callback after the button panel refreshes.
            ScriptManager.RegisterStartupScript(upBtns, GetType(), "saved", "saved();", true);        
        }

        /// <summary>
        /// Creates an empty layout under a unique name built from the posted name. If "Form" and
        /// "Form1" both exist, the loop tries "Form1" and then uses "Form2". This method does not
        /// call Templets.Update.
        /// </summary>
        protected void AddNew(object sender, EventArgs e)
        {
            string layoutName = Request.Form[postEventArgumentID];            
            string baseName = layoutName;
            int num = 1;
            while (t.ViewSetting.EditSetting.FindLayout(layoutName) != null)
            {
                layoutName = baseName + num;
                ++num;
            }
            Model.EditLayout layout = new Model.EditLayout(layoutName, "");
            t.ViewSetting.EditSetting.Layouts.Add(layout);
            InitLayout(layout);
            BindLayouts(layoutName);
            BindLayoutsAndRules();
        }

        /// <summary>
        /// Binds both layout lists from the saved layouts. ddlAll also gets the two system choices:
        /// the classic layout, with an empty value, and "MutliRows". Rules use these same values.
        /// </summary>
        private void BindLayouts(string selectedValue)
        {
            ddlLayouts.DataSource = t.ViewSetting.EditSetting.Layouts;
            ddlLayouts.DataTextField = "Name";
            ddlLayouts.DataValueField = "Name";
            ddlLayouts.DataBind();
            if (!string.IsNullOrEmpty(selectedValue))
                Util.TrySetListValue(ddlLayouts, selectedValue);
            // The layout picker and the add button are shown only when at least one layout exists.
            ui.SetVisible(ddlLayouts.Items.Count > 0, spanddl, btnAdd);

            ddlAll.DataSource = t.ViewSetting.EditSetting.Layouts;
            ddlAll.DataTextField = "Name";
            ddlAll.DataValueField = "Name";
            ddlAll.DataBind();
            ddlAll.Items.Add(new ListItem("经典版式", ""));
            ddlAll.Items.Add(new ListItem("多行录入", "MutliRows"));
            // During async postbacks the UpdatePanels must be refreshed by hand so the rebound
            // lists reach the browser.
            if (IsPostBack)
            {
                layoutList.Update();
                upBtns.Update();
                this.rule.Update();
            }
        }

        protected void toManage(object sender, EventArgs e)
        {
            BindLayoutsAndRules();
            // The checkbox shows the opposite of LayoutChangable; OperaLayout's "SwitchChange"
            // inverts it back when saving.
            cbDisChange.Checked = !t.ViewSetting.EditSetting.LayoutChangable;
            manage.Show();
        }

        /// <summary>
        /// Rebuilds the manage dialog's table. Two fixed rows come first for the system layouts,
        /// with layoutid "" and "MutliRows". Each saved layout then gets a row whose layoutid is
        /// its Base64 name; the client sends that id back to OperaLayout. The radio for the current
        /// default is pre-checked.
        /// </summary>
        protected void BindLayoutsAndRules()
        {
            phLayouts.Controls.Clear();
            string defaultLayoutName = t.ViewSetting.EditSetting.DefaultLayout;
            StringBuilder sb = new StringBuilder("<tr layoutid=''><td class='left gray' title='系统版式'>经典版式</td><td><input id='l0' type='radio'" + (string.IsNullOrEmpty(defaultLayoutName) ? "checked='checked'" : "") + " name='layouts' onclick='setDefault(this);' /></td><td class='gray'>/</td><td onclick='alert(this.title);' title='请在编辑页面切换为经典版式，拖动字段顺序进行排版。' class='f-write green fb1 pointer'></td><td class='gray'>/</td></tr>");
            sb.AppendLine("<tr layoutid='MutliRows'><td class='left gray' title='系统版式'>多行录入</td><td><input id='l1' type='radio'" + (defaultLayoutName == "MutliRows" ? "checked='checked'" : "") + " name='layouts' onclick='setDefault(this);' /></td><td class='gray'>/</td><td onclick='alert(this.title);' title='请在编辑页面切换为多行录入版式，拖动调整列顺序和列宽度来排版。' class='f-write green fb1 pointer'></td><td class='gray'>/</td></tr>");
            if(t.ViewSetting.EditSetting.Layouts != null)
            foreach (var layout in t.ViewSetting.EditSetting.Layouts)
            {
                // Names are Base64-encoded in the attribute so that any character, including "_",
                // survives the "operation_argument" format that OperaLayout splits.
                sb.AppendLine("<tr layoutid='" + Util.EncodeBase64(layout.Name) + "'><td class='left'>" + Server.HtmlEncode(layout.Name) + "</td><td><input type='radio'" + (layout.Name == defaultLayoutName ? "checked='checked'" : "") + " name='layouts' onclick='setDefault(this);' /></td><td><a href='###' onclick='rename(this);'>更名</a></td><td onclick='edit(this);' title='编辑版式' class='f-write green fb1 pointer'></td><td onclick='delLayout(this);' title='删除版式' class='del pointer'></td></tr>");				
            }
            phLayouts.Controls.Add(new LiteralControl(sb.ToString()));
            BindDefaultRules();
            // SortableLayouts() is registered so the rows can be dragged; the new order comes back
            // through OperaLayout's "Sort" command.
            manage.RegisterScript("SortableLayouts();");
            manage.Update();
        }

        /// <summary>
        /// Lists each rule as a clickable item that calls editRule or delRule with the rule ID. The
        /// roles text is cut to 13 characters. The And/Or operator appears only when both roles and
        /// a device are set.
        /// </summary>
        private void BindDefaultRules()
        {
            var rules = t.ViewSetting.EditSetting.DefaultLayoutRules;
            StringBuilder sb = new StringBuilder();
            if (rules != null && rules.Count > 0)
            {
                foreach (var rule in rules)
                {
                    string str = "<li><a href='#' title='点击查看或编辑' onclick='return editRule(\"" + rule.ID + "\");'>";
                    if (rule.Roles != null && rule.Roles.Length > 0)
                    {
                        str += "角色\"" + Server.HtmlEncode(Util.TrimStr(Util.ListToString(rule.Roles, "、", false), 13)) + "\"";
                        if(rule.ForMobile.HasValue)
                        {
                            str += rule.MobOperator == Model.LogicOperator.And ? "，且" : "，或";
                            str += "使用" + (rule.ForMobile.Value ? "移动设备" : "电脑");
                        }
                    }
                    else
                    {
                        // A rule with neither roles nor a device condition is left out of the
                        // list; SaveRule refuses to create one.
                        if (!rule.ForMobile.HasValue) continue;
                        str += "使用" + (rule.ForMobile.Value ? "移动设备" : "电脑");
                    }
                    str += "：";
                    // An empty DefaultLayout means the classic layout and "MutliRows" means the
                    // multi-row layout; any other value is shown as the layout name.
                    if (string.IsNullOrEmpty(rule.DefaultLayout)) str += "经典版式";
                    else if (rule.DefaultLayout == "MutliRows") str += "多行录入";
                    else str += Server.HtmlEncode(rule.DefaultLayout);
                    sb.Append(str + "</a><a href='#' onclick='return delRule(\"" + rule.ID + "\");' title='删除' class='del'></a></li>");
                }
            }
            olRules.InnerHtml = sb.ToString();
        }

        protected void SaveRule(object sender, EventArgs e)
        {
            var p = Power.getTempletPower(tid);
            if (p.MainPower != Model.OperatePower.All) throw new Exception("没有权限！");
            // ViewState "RuleID" is set by ShowRule and cleared by ToAddRule. An empty value means
            // this save creates a new rule.
            string ruleid = this.ViewState["RuleID"] as string;
            bool isnew = string.IsNullOrEmpty(ruleid);

            if (t.ViewSetting.EditSetting.DefaultLayoutRules == null)
                t.ViewSetting.EditSetting.DefaultLayoutRules = new List<Model.DefaultLayoutRule>();
            else if(isnew && t.ViewSetting.EditSetting.DefaultLayoutRules.Count >= 100)
                throw new Exception("不允许添加更多的规则！");

            Model.DefaultLayoutRule rule;
            if (string.IsNullOrEmpty(ruleid)) rule = new Model.DefaultLayoutRule();
            else
            {
                rule = t.ViewSetting.EditSetting.DefaultLayoutRules.Find(item => item.ID == ruleid);
                if (rule == null) throw new Exception("找不到正在编辑的规则！");
            }

            if (cbRoles.Checked)
            {
                string rolestr = tbRoles.Text.Trim();                
                // Roles are split on Comm.SplitChrs with empty entries dropped. Each must exist in
                // the role provider, except the literal "匿名用户", which is accepted without lookup.
                string[] roles = rolestr.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);                
                foreach (string role in roles)
                    if (role != "匿名用户" && !Roles.RoleExists(role))
                        throw new Exception(string.Format("角色\"{0}\"不存在！", role));
                rule.Roles = roles;
            }
            else rule.Roles = null;

            // ForMobile stays null when the device condition is off; otherwise it is true for
            // "Mobile" and false for any other choice.
            if (cbDevice.Checked)
                rule.ForMobile = ddlDevice.SelectedValue == "Mobile";
            else
                rule.ForMobile = null;

            // A rule must have at least one condition: roles, a device, or both.
            if(!rule.ForMobile.HasValue)
                if (rule.Roles == null || rule.Roles.Length == 0)
                    throw new Exception("请指定角色或/和设备！");

            rule.MobOperator = (Model.LogicOperator)Enum.Parse(typeof(Model.LogicOperator), rblOpera.SelectedValue);
            string versionstr = ddlAll.SelectedValue;            
            // The value comes from ddlAll, so it can be "" (classic), "MutliRows" or a saved
            // layout name.
            rule.DefaultLayout = versionstr;
            
            // An edited rule is the instance already in the list and was changed in place, so only
            // new rules are added.
            if(isnew) t.ViewSetting.EditSetting.DefaultLayoutRules.Add(rule);
            Templets.Update(t);
            BindLayoutsAndRules();
            this.rule.Hide();
        }

        protected void ToAddRule(object sender, EventArgs e)
        {
            // Clears the rule id so the next SaveRule creates a new rule, and resets the dialog to
            // its defaults.
            this.ViewState["RuleID"] = null;
            cbRoles.Checked = cbDevice.Checked = false;
            tbRoles.Text = "";            
            rblOpera.SelectedValue = Model.LogicOperator.Or.ToString();
            ddlDevice.SelectedValue = "Mobile";
            BindLayoutsAndRules();
            rule.Show();
        }

        /// <summary>
        /// Loads a rule into the dialog and remembers its id in ViewState so SaveRule updates that
        /// rule; an unknown id throws.
        /// </summary>
        private void ShowRule(List<Model.DefaultLayoutRule> rules, string ruleid)
        {
            this.ViewState["RuleID"] = ruleid;
            Model.DefaultLayoutRule rule = null;
            if (rules != null && rules.Count > 0) rule = rules.Find(item => item.ID == ruleid);
            if (rule == null) throw new Exception("找不到指定的规则！");
            Util.TrySetListValue(ddlAll, rule.DefaultLayout);

            if (rule.Roles != null && rule.Roles.Length > 0)
            {
                cbRoles.Checked = true;
                tbRoles.Text = Util.ListToString(rule.Roles, "、", false);
            }
            else
            {
                cbRoles.Checked = false;
                tbRoles.Text = "";
            }

            if (rule.ForMobile.HasValue)
            {
                cbDevice.Checked = true;
                ddlDevice.SelectedValue = rule.ForMobile.Value ? "Mobile" : "PC";
            }
            else
            {
                cbDevice.Checked = false;
                ddlDevice.SelectedValue = "Mobile";
            }

            rblOpera.SelectedValue = rule.MobOperator.ToString();
            this.rule.Show();
        }

        /// <summary>
        /// Removes every rule with that id and stores the template only when the rule list exists;
        /// the dialog is rebound either way.
        /// </summary>
        private void DelRule(string ruleid)
        {
            if (t.ViewSetting.EditSetting.DefaultLayoutRules != null)
            {
                t.ViewSetting.EditSetting.DefaultLayoutRules.RemoveAll(item => item.ID == ruleid);
                Templets.Update(t);
            }
            BindLayoutsAndRules();
        }

        /// <summary>
        /// Dispatches client commands posted as "operation_argument". Only "default" breaks out of
        /// the switch to the common code at the end. The other named cases return, and an unknown
        /// operation name is treated as a rename.
        /// </summary>
        protected void OperaLayout(object sender, EventArgs e)
        {
            string rawArg = Request.Form[postEventArgumentID];//操作名_参数
            string[] args = rawArg.Split('_');
            string operaName = args[0];
            string argValue = args.Length > 1 ? args[1] : ""; // base64 Encoded
            // The argument is a Base64 layout name except for "MutliRows", rule ids and the Sort
            // list. The Sort list is a comma-separated set of Base64 names that are decoded one by
            // one.
            if (!string.IsNullOrEmpty(argValue) && argValue != "MutliRows"
                && operaName!="editRule" && operaName != "delRule" && operaName != "Sort") //版式名称
                argValue = Util.DecodeBase64(argValue);

            switch (operaName)
            {
                case "default":
                    // A workflow template may not use the multi-row layout as its default.
                    if (t.WorkFlow != null && argValue == "MutliRows")
                        throw new Exception("多行录入版式不能作为流程模板的默认版式！请修改。");
                    break;
                case "editRule": //编辑规则
                    ShowRule(t.ViewSetting.EditSetting.DefaultLayoutRules, argValue);
                    return;
                case "delRule":
                    DelRule(argValue);
                    return;
                case "SwitchChange":
                    // The new LayoutChangable value is the opposite of the checkbox; nothing is
                    // stored when it already equals the saved value.
                    bool disChange = !cbDisChange.Checked;
                    if (disChange == t.ViewSetting.EditSetting.LayoutChangable) return;
                    t.ViewSetting.EditSetting.LayoutChangable = disChange;
                    Templets.Update(t);
                    manage.RegisterScript("ShowMsgPop('选项更改已保存！');");
                    return;
                // Deletes a layout. If it was the default, the first remaining layout becomes the
                // default, or "" (classic) when none remain. Rules pointing at it are removed as
                // well.
                case "delete":
                    var editSetting = t.ViewSetting.EditSetting;
                    var el = editSetting.FindLayout(argValue);
                    if (el != null)
                    {
                        editSetting.Layouts.Remove(el);
                        if (editSetting.DefaultLayout == argValue)
                        {
                            if (editSetting.Layouts.Count > 0)
                            {
                                editSetting.DefaultLayout = editSetting.Layouts[0].Name;
                            }
                            else editSetting.DefaultLayout = "";
                        }
                        if (editSetting.DefaultLayoutRules != null)
                            editSetting.DefaultLayoutRules.RemoveAll(item => item.DefaultLayout == argValue);
                        Templets.Update(t);
                        // The current selection is read before the lists are rebound; if the
                        // deleted layout was open in the editor, the editor switches to the first
                        // layout or to the empty state.
                        string layoutnameInUI = ddlLayouts.SelectedValue;
                        BindLayoutsAndRules();
                        BindLayouts(layoutnameInUI);
                        if (argValue == layoutnameInUI)
                        {
                            if (ddlLayouts.Items.Count > 0)
                            {
                                ddlLayouts.SelectedIndex = 0;
                                layoutnameInUI = ddlLayouts.SelectedValue;
                                el = editSetting.FindLayout(layoutnameInUI);
                                InitLayout(el);
                            }
                            else
                            {
                                InitLayout(null);
                            }
                        }
                        Users.OperaLog("删除《" + t.Name + "》的表单版式“" + argValue + "”");
                    }
                    // The name is HTML-encoded and then JavaScript-string-encoded because it ends
                    // up in a script string that shows HTML.
                    manage.RegisterScript("ShowMsgPop('已删除版式“" + HttpUtility.JavaScriptStringEncode(Server.HtmlEncode(argValue)) + "”！');");
                    return;
                case "auto0":
                    // auto1 and auto2 rebuild the editor contents and register Init(); they do not
                    // call Templets.Update, so the result is stored only through Save.
                    autoFlexLayout();
                    return;
                case "auto1":
                    autoLayout();
                    return;
                case "auto2":
                    autoLayout_Mobile();
                    return;
                case "Sort":
                    string[] names = argValue.Split(new char[]{','}, StringSplitOptions.RemoveEmptyEntries);
                    var list = new List<string>();
                    foreach(var name in names)
                    {
                        list.Add(Util.DecodeBase64(name));
                    }
                    // Orders layouts by their position in the posted list. IndexOf gives -1 for
                    // names not posted, so those sort first. Example: list ["B","A"] puts B (0)
                    // before A (1).
                    t.ViewSetting.EditSetting.Layouts.Sort(delegate(Model.EditLayout x, Model.EditLayout y)
                    {
                        return list.IndexOf(x.Name).CompareTo(list.IndexOf(y.Name));
                    });
                    Templets.Update(t);
                    return;
                default://修改版式名称                                      
                    // For a rename, the part before "_" is the new Base64 name and the argument is
                    // the old name.
                    string newName = Util.DecodeBase64(operaName);
                    var editSetting1 = t.ViewSetting.EditSetting;
                    var el1 = editSetting1.FindLayout(newName);                    
                    if (el1 == null) //新版式名称不重复
                    {
                        el1 = editSetting1.FindLayout(argValue);
                        // If the old layout is already gone, the rename silently does nothing.
                        if (el1 != null)  //旧版式名称未被删除
                        {
                            el1.Name = newName;  //修改为新版式名称
                            // The default layout and every rule pointing at the old name follow
                            // the rename, so no reference is left on the old name.
                            if (editSetting1.DefaultLayout == argValue)
                                editSetting1.DefaultLayout = newName;
                            if (editSetting1.DefaultLayoutRules != null)
                            {
                                foreach (var rule in editSetting1.DefaultLayoutRules)
                                    if (rule.DefaultLayout == argValue)
                                        rule.DefaultLayout = newName;
                            }
                            Templets.Update(t);
                            string ddllayoutsSelectedValue = ddlLayouts.SelectedValue;
                            BindLayoutsAndRules();
                            if (argValue == ddllayoutsSelectedValue)//更改的是正在编辑的版式名称
                                BindLayouts(newName);
                            else BindLayouts(ddllayoutsSelectedValue);
                        }
                        return;
                    }
                    else throw new Exception("该版式名称已被使用！");
            }

            // Reached only from "default". Multi-row entry cannot be the default while any related
            // child table is required.
            if (argValue == "MutliRows" && Util.Have(t.Relations))
                if (t.Relations.Exists(rel => rel.Required))
                    throw new Exception("存在必填子表，多行录入版式不能作为默认版式！请修改。");
            t.ViewSetting.EditSetting.DefaultLayout = argValue;
            Templets.Update(t);
            manage.RegisterScript("ShowMsgPop('默认表单版式设置成功！');");
        }

        /// <summary>
        /// Generates a two-column table layout. Each ordinary field adds a name cell and a control
        /// cell, with up to two fields per row (four cells). Multi-line text fields get their own
        /// rows, which are collected in specialRows and placed after all ordinary rows.
        /// </summary>
        private void autoLayout()
        {
            var fields = Fields.getFields(tid, false, false);
            double maxNameLen = 0;

            Fields.SortFields(fields, Model.LayoutType.Design);
            HtmlTable tbl = new HtmlTable();
            tbl.Attributes["class"] = "hr";
            tbl.CellSpacing = 1;
            HtmlTableRow row = null;
            List<HtmlTableRow> normalRows = new List<HtmlTableRow>();
            List<HtmlTableRow> specialRows = new List<HtmlTableRow>(); //渲染在最后的行
            foreach (var f in fields)
            {
                if (f.IsDynamicType || f.DataType == Model.DataType.Attribute || f.DataType == Model.DataType.Attribute) continue;
                maxNameLen = Math.Max(maxNameLen, Util.getEmWidth(f.Name + (f.AllowNull ? "" : "*")));

                if (f.DataType == Model.DataType.Text && (f.EnEditor || f.ContentLen > 50 || f.ContentLen <= 0))
                {
                    row = new HtmlTableRow();
                    addFieldCells(f, row);
                    specialRows.Add(row);
                }
                else
                {
                    // A new ordinary row starts when none exists yet or the current one already
                    // holds four cells.
                    if (row == null || row.Cells.Count > 3)
                    {
                        row = new HtmlTableRow();
                        normalRows.Add(row);
                    }
                    else//处理长文本
                    {
                        // If the previous field was multi-line, row points at a special row. The
                        // loop returns to the last ordinary row, or starts a new one when that row
                        // is full or none exists. Example: A short, B long, C short, D short gives
                        // rows [A,C], [D], [B].
                        if (specialRows.Contains(row))                        
                            if (normalRows.Count > 0)
                            {
                                row = normalRows[normalRows.Count - 1];
                                if (row.Cells.Count > 3)
                                {
                                    row = new HtmlTableRow();
                                    normalRows.Add(row);
                                }                                
                            }
                            else
                            {
                                row = new HtmlTableRow();
                                normalRows.Add(row);
                            }
                    }
                    addFieldCells(f, row);
                }
            }
            normalRows.AddRange(specialRows);
            // When any row is full, two-cell rows stretch their control cell over three columns so
            // they line up with four-cell rows.
            bool fourCells = normalRows.Exists(r => r.Cells.Count >= 4);
            foreach (var r in normalRows)
            {
                tbl.Rows.Add(r);
                if (fourCells && r.Cells.Count == 2) r.Cells[1].ColSpan = 3;
            }
            if (tbl.Rows.Count > 0)
            {
                var cells = tbl.Rows[0].Cells;
                // The label width is the widest name in em (a required "*" included) plus 0.2,
                // capped at 10em. Example: 4.5 gives "4.7em". It is set only on the first row's
                // label cells.
                maxNameLen = Math.Min(10, maxNameLen + 0.2);
                cells[0].Style["width"] = maxNameLen.ToString("0.###") + "em";
                if (cells.Count > 2)
                    cells[2].Style["width"] = maxNameLen.ToString("0.###") + "em";
            }
            content.ContentTemplateContainer.Controls.Clear();
            content.ContentTemplateContainer.Controls.Add(tbl);

            var templets = Templets.getTemplets();
            var dictRelTemplets = new Dictionary<Model.Templet, bool>(); //关联的子模板            
            if (t.Relations != null)
            {
                foreach (var r in t.Relations)
                {
                    var templet = Templets.getTemplet(r.TempletTable);
                    if(templet!=null)
                        dictRelTemplets.Add(templet, r.Required);
                }
            }

            if (dictRelTemplets.Count > 0)
            {
                StringBuilder sbTabHead = new StringBuilder();
                StringBuilder sbTabs = new StringBuilder();
                foreach (var pair in dictRelTemplets)
                {
                    // Inside this loop t is the related template, not the page's template field.
                    Model.Templet t = pair.Key;
                    string tabname = "tab_" + t.ID;
                    sbTabHead.AppendLine("<li id=\"tag_" + t.ID.ToString() + "\"><a href=\"#" + tabname + "\">" + Util.ToHtml(t.Name) + (pair.Value ? "<span class=\"red\">*</span>" : "") + "</a></li>");
                    sbTabs.AppendLine("<div class=\"tab\" id=\"" + tabname + "\">");
                    sbTabs.AppendLine(getTempletHtml(t, 0));
                    sbTabs.AppendLine("</div>");
                }
                string relstr = "<div class=\"ui-tabs simple mtop_l\"><ul class=\"ui-tabs-nav ui-helper-clearfix\">" + sbTabHead.ToString() + "</ul>" + sbTabs.ToString() + "</div>";
                content.ContentTemplateContainer.Controls.Add(new LiteralControl(relstr));
            }
            content.Update();

            // In the generated layout the system fields are not placed, so they start in the side
            // panel.
            string sfields = getFieldHtml("SecLevel", "保密级别", false, 0);
            if(t.DefaultDir>-1) sfields += getFieldHtml("DirID", "保存目录", false, 0);
			ui.UpdatePanelContent(divFields, sfields);

            StringBuilder sb = new StringBuilder();
            // Templates that are not related are offered in the side panel, so they can still be
            // placed by hand.
            foreach (var templet in templets)
            {
                if (templet.ID == tid) continue;
                if (dictRelTemplets.ContainsKey(templet)) continue;
                sb.AppendLine(getTempletHtml(templet, 0));
            }
			ui.UpdatePanelContent(tabTemplets, sb);

            // isDirty is set to true on the client after Init().
            manage.RegisterScript("Init();isDirty=true;");
        }

        /// <summary>
        /// Generates a single-column layout for mobile. For each field it adds a name div, then a
        /// value div holding that field's span as a block with a ticked checkbox. Related templates
        /// follow, each under a heading.
        /// </summary>
        private void autoLayout_Mobile()
        {
            var fields = Fields.getFields(tid, false, false);            
            Fields.SortFields(fields, Model.LayoutType.Design);

            var mpContent = content.ContentTemplateContainer.Controls;
            mpContent.Clear();
            foreach (var f in fields)
            {
                if (f.IsDynamicType || f.DataType == Model.DataType.Attribute || f.DataType == Model.DataType.Attribute) continue;
                HtmlGenericControl div = new HtmlGenericControl("div");
                div.Attributes["class"] = "in-name";
                string fname = f.Name;
                // Numeric fields with a unit show it in brackets after the name; required fields
                // other than YesNo get a red star.
                if (f.DataType == Model.DataType.Numeric && !string.IsNullOrEmpty(f.NumberFormat.Unit))
                    fname += "(" + f.NumberFormat.Unit + ")";
                if(!f.AllowNull && f.DataType!=Model.DataType.YesNo)
                    fname += "<span class=\"red\">*</span>";
                div.InnerHtml = fname;
                mpContent.Add(div);
                bool isRowsText = f.DataType == Model.DataType.Text && (f.EnEditor || f.ContentLen > 50 || f.ContentLen <= 0);
                HtmlGenericControl c = new HtmlGenericControl("div");
                c.Attributes["contenteditable"] = "false";
                c.ID = f.FieldName;
                c.Attributes["class"] = isRowsText ? "field rows blk" : "field blk";
                if (f.Name.Length > 2) c.Attributes["title"] = f.Name;
                CheckBox cb = new CheckBox();
                cb.ID = "cb" + f.ID;
                cb.Checked = true;
                cb.Text = f.Name;
                c.Controls.Add(cb);
                HtmlGenericControl innerDiv = new HtmlGenericControl("div");
                innerDiv.Attributes["class"] = "in-value";
                innerDiv.Controls.Add(c);
                mpContent.Add(innerDiv);
            }

            var templets = Templets.getTemplets();
            var dictRelTemplets = new Dictionary<Model.Templet, bool>(); //关联的子模板
            if (t.Relations != null)
            {
                foreach (var r in t.Relations)
                {
                    var templet = Templets.getTemplet(r.TempletTable);
                    if (templet != null)
                        dictRelTemplets.Add(templet, r.Required);
                }
            }

            if (dictRelTemplets.Count > 0)
            {
                foreach (var pair in dictRelTemplets)
                {
                    var tps = pair.Key;
                    HtmlGenericControl div = new HtmlGenericControl("div");
                    div.Attributes["class"] = "in-subTitle";
                    div.InnerText = tps.Name;
                    mpContent.Add(div);
                    HtmlGenericControl c = new HtmlGenericControl("div");
                    c.ID = "div_" + tps.ID;
                    c.Attributes["class"] = "in-subArea";
                    c.InnerHtml = getTempletHtml(tps, 0);
                    mpContent.Add(c);
                }
            }
            content.Update();

            var htm = getFieldHtml("SecLevel", "保密级别", false, 0);
            if(t.DefaultDir > -1) htm += getFieldHtml("DirID", "保存目录", false, 0);
            ui.UpdatePanelContent(divFields, htm);

            StringBuilder sb = new StringBuilder();
            foreach (var templet in templets)
            {
                if (templet.ID == tid) continue;
                if (dictRelTemplets.ContainsKey(templet)) continue;
                sb.AppendLine(getTempletHtml(templet, 0));
            }
            ui.UpdatePanelContent(tabTemplets, sb);

            manage.RegisterScript("Init();isDirty=true;");
        }

        /// <summary>
        /// Adds a name cell and a control cell to the row. Photo and rich-text fields render as
        /// blocks; YesNo fields never get the required star.
        /// </summary>
        private void addFieldCells(Model.Field f, HtmlTableRow tr)
        {
            HtmlTableCell tdName = new HtmlTableCell();
            tdName.InnerHtml = Util.ToHtml(f.Name) + (f.AllowNull || f.DataType == Model.DataType.YesNo ? "" : "<span class=\"red\">*</span>");
            tr.Cells.Add(tdName);
            HtmlTableCell tdControl = new HtmlTableCell();
            tdControl.InnerHtml = getFieldHtml(f, f.IsFilePhoto || f.IsRichText, 0, 0);
            tr.Cells.Add(tdControl);
        }


        protected void SaveActionSetting(object sender, EventArgs e)
        {
            // A new AfterSaved replaces the old one, so a redirect URL is kept only for actions
            // set to Redirect.
            Model.AfterSaved saved = new Model.AfterSaved();
            Model.ActionSaved actadd = (Model.ActionSaved)byte.Parse(actsAdd.SelectedValue);
            Model.ActionSaved actedit = (Model.ActionSaved)byte.Parse(actsEdit.SelectedValue);
            // A Redirect action requires a non-empty URL; the check runs before any setting is
            // stored.
            if (actadd == Model.ActionSaved.Redirect)
            {
                saved.RedirectUrl_Add = tbUrlAdd.Text.Trim();
                if (string.IsNullOrEmpty(saved.RedirectUrl_Add))
                    throw new Exception("请指定要跳转到的目标页面地址！");
            }
            if (actedit == Model.ActionSaved.Redirect)
            {
                saved.RedirectUrl_Edit = tbUrlEdit.Text.Trim();
                if (string.IsNullOrEmpty(saved.RedirectUrl_Edit))
                    throw new Exception("请指定要跳转到的目标页面地址！");
            }
            saved.Action_Add = actadd;
            saved.Action_Edit = actedit;
            t.ViewSetting.EditSetting.AfterSaved = saved;
            Templets.Update(t);
            act.Hide();
        }

        protected void SaveScanset(object sender, EventArgs e)
        {
            // Replaces the whole scan setting; an empty ScanField comes from the unset first item
            // that InitScanSet inserts.
            t.ViewSetting.EditSetting.ScanSet = new Model.ScanSet()
            {
                ScanField = ddlScan.SelectedValue,
                AutoSave = cbScan.Checked
            };
            Templets.Update(t);
        }
    }
}
