/*
 * Serves a page for designing the edit-form layouts of one template, chosen by the "tid" request
 * value. Page_Load loads that template into t and checks the user's power over it; on the first
 * request it picks a layout and renders it through InitLayout. A layout is stored as HTML holding
 * placeholders like [Name,block,width,height], which InitLayout turns into field spans, while
 * unplaced fields and other templates go to side panels. Client script posts back through btnOpera
 * with an argument in the postEventArgumentID form value, and OperaLayout dispatches on it. Save,
 * OperaLayout and the rule handlers change t.ViewSetting.EditSetting and persist it with
 * Templets.Update.
 */
namespace velleno.web
{
    using velleno.DAL;
    using velleno.Model;
    using velleno.Utility;
    using System;
    using System.Collections.Generic;
    using System.Text;
    using System.Text.RegularExpressions;
    using System.Web;
    using System.Web.SessionState;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;

    /// <summary>
    /// Members used here but not declared, such as postEventArgumentID and ToShowMsg, come from the
    /// base class velleno.web.MyPage.
    /// </summary>
    public class editLayout : velleno.web.MyPage, IRequiresSessionState
    {
        /// <summary>
        /// Dialog that lists layouts and default-layout rules; it is shown with Show, refreshed
        /// with Update, and also used to run client script after an operation.
        /// </summary>
        protected velleno.web.pop manage;
        protected HtmlInputButton btnManage;
        protected Button btnOpera;
        protected CheckBox cbDisChange;
        protected DropDownList ddlAll;
        protected DropDownList ddlLayouts;
        protected UpdatePanel divFields;
        protected UpdatePanel upBtns;
        protected UpdatePanel tabTemplets;
        protected Button btnAdd;
        protected Button btnSave;
        protected HtmlForm form1;
        protected PlaceHolder phLayouts;
        protected RadioButton rbDrag;
        protected RadioButton rbEdit;
        /// <summary>
        /// Dialog for adding or editing one default-layout rule; SaveRule hides it after saving.
        /// </summary>
        protected velleno.web.pop rule;
        protected HtmlGenericControl spanddl;
        protected UpdatePanel content;
        protected System.Web.UI.ScriptManager sm;
        /// <summary>
        /// Template ID parsed from the query in Page_Load; it stays 0 when parsing fails.
        /// </summary>
        private int tid;
        /// <summary>
        /// Template loaded on each request in Page_Load; every handler reads or changes its
        /// ViewSetting.EditSetting.
        /// </summary>
        private velleno.Model.Templet t;
        protected TextBox tbRoles;
        protected HiddenField hfName;
        protected HtmlGenericControl layoutTitle;
        protected UpdatePanel layoutList;
        protected HtmlGenericControl olRules;
        protected HtmlAnchor aAddRule;

        /// <summary>
        /// Adds exactly two cells to tr, a label cell and an input cell, and autoLayout's row
        /// packing counts on that. The label is the encoded name, plus the unit in parentheses for
        /// a Double field that has one, plus a red asterisk for a required non-file field. Example:
        /// a required Double field "Price" with unit "kg" gives "Price(kg)*：".
        /// </summary>
        private void addFieldCells(Field f, HtmlTableRow tr)
        {
            HtmlTableCell item = new HtmlTableCell();
            string str = "";
            if ((f.DataType == DataType.Double) && !string.IsNullOrEmpty(f.NumberFormat.Unit))
            {
                str = "(" + f.NumberFormat.Unit + ")";
            }
            string str2 = "";
            if (!f.AllowNull && (f.DataType != DataType.File))
            {
                str2 = "<span class=\"red\">*</span>";
            }
            item.InnerHtml = Util.ToHtml(f.Name) + str + str2 + "：";
            item.Attributes["class"] = "right";
            tr.Cells.Add(item);
            item = new HtmlTableCell();
            // Photo files and rich text are shown as blocks; width and height 0 leave the span
            // without an inline style.
            item.InnerHtml = this.getFieldHtml(f, f.IsFilePhoto || f.IsRichText, 0, 0);
            tr.Cells.Add(item);
        }

        /// <summary>
        /// The posted argument is the name the user asked for. If that name is taken, the suffixes
        /// 1, 2, … are tried on the original name, not stacked. Example: with "Form" and "Form1"
        /// present, the result is "Form2". Nothing here calls Templets.Update; the layout is added
        /// to t and shown, and Save stores its HTML later.
        /// </summary>
        protected void AddNew(object sender, EventArgs e)
        {
            string str = base.Request.Form[this.postEventArgumentID];
            string str2 = str;
            for (int i = 1; this.t.ViewSetting.EditSetting.FindLayout(str2) != null; i++)
            {
                str2 = str + i.ToString();
            }
            EditLayout item = new EditLayout(str2, "");
            this.t.ViewSetting.EditSetting.Layouts.Add(item);
            this.InitLayout(item);
            this.BindLayouts(str2);
            this.BindLayoutsAndRules();
        }

        /// <summary>
        /// Builds a layout automatically instead of from stored HTML. Short fields are packed two
        /// per table row, and a row with more than 3 cells counts as full. Long text fields get a
        /// row each and are placed after all packed rows. Related templates become tabs below the
        /// table. SecLevel and DirID go to divFields and the other templates go to tabTemplets.
        /// </summary>
        private void autoLayout()
        {
            List<Field> fields = velleno.DAL.Fields.getFields(this.tid, false, false);
            velleno.DAL.Fields.SortFields(fields, LayoutType.AutoLayout);
            HtmlTable table = new HtmlTable();
            table.Attributes["class"] = "hr";
            table.CellSpacing = 1;
            HtmlTableRow row = null;
            List<HtmlTableRow> list = new List<HtmlTableRow>();
            List<HtmlTableRow> list2 = new List<HtmlTableRow>();
            foreach (Field field in fields)
            {
                // Dynamic, Photo and JavaScript fields never appear in the layout; InitLayout
                // skips the same kinds.
                if (!field.IsDynamicType && ((field.DataType != DataType.Photo) && (field.DataType != DataType.JavaScript)))
                {
                    if (field.DataType == DataType.Text)
                    {
                        // Long text means an editor is enabled or the length is outside 1..50.
                        // getFieldHtml uses the same rule to add the "rows" class.
                        if (field.EnEditor || ((field.ContentLen <= 0) || (field.ContentLen > 50)))
                        {
                            row = new HtmlTableRow();
                            this.addFieldCells(field, row);
                            list2.Add(row);
                        }
                        else
                        {
                            // row may still point at a long-text row from list2. In that case
                            // packing goes back to the last packed row in list. Example: short A,
                            // long L, short B. A opens row1 with 2 cells, L gets its own row, then
                            // B finds row is L's row, returns to row1 and fills it to 4 cells.
                            if ((row == null) || (row.Cells.Count > 3))
                            {
                                row = new HtmlTableRow();
                                list.Add(row);
                            }
                            else if (list2.Contains(row))
                            {
                                if (list.Count <= 0)
                                {
                                    row = new HtmlTableRow();
                                    list.Add(row);
                                }
                                else
                                {
                                    row = list[list.Count - 1];
                                    if (row.Cells.Count > 3)
                                    {
                                        row = new HtmlTableRow();
                                        list.Add(row);
                                    }
                                }
                            }
                            this.addFieldCells(field, row);
                        }
                    }
                    else
                    {
                        // Non-text fields are always short and are packed the same way as short
                        // text.
                        if ((row == null) || (row.Cells.Count > 3))
                        {
                            row = new HtmlTableRow();
                            list.Add(row);
                        }
                        else if (list2.Contains(row))
                        {
                            if (list.Count <= 0)
                            {
                                row = new HtmlTableRow();
                                list.Add(row);
                            }
                            else
                            {
                                row = list[list.Count - 1];
                                if (row.Cells.Count > 3)
                                {
                                    row = new HtmlTableRow();
                                    list.Add(row);
                                }
                            }
                        }
                        this.addFieldCells(field, row);
                    }
                }
            }
            // Long-text rows are appended last, so they render at the bottom whatever their sort
            // position.
            list.AddRange(list2);
            // If any row holds two fields (4 cells), each single-field row's input cell spans 3
            // columns. One label plus a span of 3 matches the 4-column width.
            bool flag = list.Exists(r => r.Cells.Count >= 4);
            foreach (HtmlTableRow row2 in list)
            {
                table.Rows.Add(row2);
                if (flag && (row2.Cells.Count == 2))
                {
                    row2.Cells[1].ColSpan = 3;
                }
            }
            // Only the first row's label cells, index 0 and 2, get the 102px width.
            if (table.Rows.Count > 0)
            {
                HtmlTableCellCollection cells = table.Rows[0].Cells;
                cells[0].Style["width"] = "102px";
                if (cells.Count > 2)
                {
                    cells[2].Style["width"] = "102px";
                }
            }
            this.content.ContentTemplateContainer.Controls.Clear();
            this.content.ContentTemplateContainer.Controls.Add(table);
            List<velleno.Model.Templet> templets = velleno.DAL.Templets.getTemplets();
            List<velleno.Model.Templet> list4 = new List<velleno.Model.Templet>();
            // Related templates are those whose TableName equals some relation's TempletTable;
            // they are shown as tabs in the content panel.
            if ((this.t.Relations != null) && (this.t.Relations.Count > 0))
            {
                List<string> names = this.t.Relations.ConvertAll<string>(r => r.TempletTable);
                list4 = templets.FindAll(templet => names.Contains(templet.TableName));
            }
            if (list4.Count > 0)
            {
                StringBuilder builder = new StringBuilder();
                StringBuilder builder2 = new StringBuilder();
                foreach (velleno.Model.Templet templet2 in list4)
                {
                    // A random id links each tab header's href to its div.
                    string str = "T" + Util.RanCode(3);
                    builder.AppendLine("<li><a href=\"#" + str + "\">" + Util.ToHtml(templet2.Name) + "</a></li>");
                    builder2.AppendLine("<div class=\"tab\" id=\"" + str + "\">");
                    builder2.AppendLine(this.getTempletHtml(templet2, 0));
                    builder2.AppendLine("</div>");
                }
                string text = "<div class=\"ui-tabs mtop_l\"><ul class=\"ui-tabs-nav ui-helper-clearfix\">" + builder.ToString() + "</ul>" + builder2.ToString() + "</div>";
                this.content.ContentTemplateContainer.Controls.Add(new LiteralControl(text));
            }
            this.content.Update();
            // SecLevel and DirID are not placed by the auto layout. They are offered in divFields,
            // and DirID is offered only when DefaultDir is above -1, as in InitLayout.
            string html = this.getFieldHtml("SecLevel", "保密级别", false, 0);
            if (this.t.DefaultDir > -1)
            {
                html = html + this.getFieldHtml("DirID", "保存目录", false, 0);
            }
            ui.UpdatePanelContent(this.divFields, html);
            StringBuilder builder3 = new StringBuilder();
            // The current template and the templates already shown as tabs are left out of the
            // side list.
            foreach (velleno.Model.Templet templet3 in templets)
            {
                if ((templet3.ID != this.tid) && !list4.Contains(templet3))
                {
                    builder3.AppendLine(this.getTempletHtml(templet3, 0));
                }
            }
            ui.UpdatePanelContent(this.tabTemplets, builder3);
            // Runs the client Init again and sets the client isDirty flag.
            this.manage.RegisterScript("Init();isDirty=true;");
        }

        protected void ddlLayoutsChanged(object sender, EventArgs e)
        {
            // FindLayout may return null; InitLayout then treats the layout as empty.
            EditLayout el = this.t.ViewSetting.EditSetting.FindLayout(this.ddlLayouts.SelectedValue);
            this.InitLayout(el);
        }

        /// <summary>
        /// Removes every rule with this ID, and saves only when a rule list exists. The rules view
        /// is rebound either way.
        /// </summary>
        private void DelRule(string ruleid)
        {
            if (this.t.ViewSetting.EditSetting.DefaultLayoutRules != null)
            {
                this.t.ViewSetting.EditSetting.DefaultLayoutRules.RemoveAll(item => item.ID == ruleid);
                velleno.DAL.Templets.Update(this.t);
            }
            this.BindLayoutsAndRules();
        }

        /// <summary>
        /// Renders layout el for editing. Each field's first placeholder
        /// [FieldName,block,width,height] is replaced by its span, and fields without a placeholder
        /// are listed in divFields. SecLevel, DirID (when DefaultDir is above -1) and the other
        /// templates are handled the same way. Leftover placeholders are then stripped. Example:
        /// "[Title,1,300,0]" becomes a span with id Title, class "field blk" and style
        /// "width:300px;".
        /// </summary>
        private void InitLayout(EditLayout el)
        {
            string str = (el == null) ? "" : el.Html;
            StringBuilder builder = new StringBuilder();
            StringBuilder builder2 = new StringBuilder();
            List<Field> fields = velleno.DAL.Fields.getFields(this.tid, false, false);
            if (fields.Count == 0)
            {
                this.ToShowMsg("模板《" + this.t.Name + "》中尚未添加字段！", PromptType.Info);
            }
            // The Classic sort decides the order of unplaced fields in divFields.
            velleno.DAL.Fields.SortFields(fields, LayoutType.Classic);
            foreach (Field field in fields)
            {
                if (!field.IsDynamicType && ((field.DataType != DataType.Photo) && (field.DataType != DataType.JavaScript)))
                {
                    // Matching ignores case, so "[title,…]" also matches a field named Title.
                    Regex regex = new Regex(@"\[" + field.FieldName + @",(?<block>\d+),(?<width>\d+),(?<height>\d+)\]", RegexOptions.IgnoreCase);
                    Match match = string.IsNullOrEmpty(str) ? null : regex.Match(str);
                    bool asBlock = (match != null) && match.Success;
                    // Block state comes from the placeholder when one exists. Without one, photo
                    // files and rich text default to block.
                    bool flag2 = ((asBlock && (match.Groups["block"].Value == "1")) || (!asBlock && (field.IsFilePhoto || field.IsRichText)));
                    int width = asBlock ? int.Parse(match.Groups["width"].Value) : 0;
                    int height = asBlock ? int.Parse(match.Groups["height"].Value) : 0;
                    string fieldHtml = this.getFieldHtml(field, flag2, width, height);
                    if (asBlock)
                    {
                        // "$" is doubled because Regex.Replace reads "$" in a replacement as a
                        // group reference. Only the first occurrence is replaced, and later
                        // duplicates fall to the cleanup regex below.
                        str = regex.Replace(str, fieldHtml.Replace("$", "$$"), 1);
                    }
                    else
                    {
                        builder.AppendLine(fieldHtml);
                    }
                }
            }
            // SecLevel is always present. Its height group is read but unused, because this
            // getFieldHtml overload takes only a width.
            Regex re = new Regex(@"\[SecLevel,(?<block>\d+),(?<width>\d+),(?<height>\d+)\]", RegexOptions.IgnoreCase);
            Match m = string.IsNullOrEmpty(str) ? null : re.Match(str);
            bool bBlock = (m != null) && m.Success;
            bool flag4 = bBlock && (m.Groups["block"].Value == "1");
            int num3 = bBlock ? int.Parse(m.Groups["width"].Value) : 0;
            string newValue = this.getFieldHtml("SecLevel", "保密级别", flag4, num3);
            if (bBlock)
            {
                str = re.Replace(str, newValue, 1);
            }
            else
            {
                builder.AppendLine(newValue);
            }
            if (this.t.DefaultDir > -1)
            {
                re = new Regex(@"\[DirID,(?<block>\d+),(?<width>\d+),(?<height>\d+)\]", RegexOptions.IgnoreCase);
                m = string.IsNullOrEmpty(str) ? null : re.Match(str);
                bBlock = (m != null) && m.Success;
                flag4 = bBlock && (m.Groups["block"].Value == "1");
                num3 = bBlock ? int.Parse(m.Groups["width"].Value) : 0;
                newValue = this.getFieldHtml("DirID", "保存目录", flag4, num3);
                if (bBlock)
                {
                    str = re.Replace(str, newValue, 1);
                }
                else
                {
                    builder.AppendLine(newValue);
                }
            }
            // For a template placeholder, the height group holds the initial row count, which
            // getTempletHtml clamps to 0..9.
            foreach (velleno.Model.Templet templet in velleno.DAL.Templets.getTemplets())
            {
                if (templet.ID != this.tid)
                {
                    re = new Regex(@"\[" + templet.TableName + @",(?<block>\d+),(?<width>\d+),(?<height>\d+)\]", RegexOptions.IgnoreCase);
                    m = string.IsNullOrEmpty(str) ? null : re.Match(str);
                    bBlock = (m != null) && m.Success;
                    int initRows = bBlock ? int.Parse(m.Groups["height"].Value) : 0;
                    newValue = this.getTempletHtml(templet, initRows);
                    if (bBlock)
                    {
                        str = re.Replace(str, newValue, 1);
                    }
                    else
                    {
                        builder2.AppendLine(newValue);
                    }
                }
            }
            // Must run after all specific replacements, or it would erase nothing useful but also
            // nothing placed. It removes placeholders of 2 to 20 word characters that are still
            // unreplaced: duplicates, fields now filtered out or gone, and the current template's
            // own name.
            re = new Regex(@"\[\w{2,20},(?<block>\d+),(?<width>\d+),(?<height>\d+)\]", RegexOptions.IgnoreCase);
            str = re.Replace(str, "");
            velleno.Utility.ui.UpdatePanelContent(this.content, str);
            velleno.Utility.ui.UpdatePanelContent(this.divFields, builder);
            velleno.Utility.ui.UpdatePanelContent(this.tabTemplets, builder2);
            // The panels were replaced, so the client Init script is registered to run again.
            System.Web.UI.ScriptManager.RegisterStartupScript(this.content, base.GetType(), "init", "Init();", true);
        }

        /// <summary>
        /// Builds a non-editable span with id FieldName. It gets the "rows" class for long text
        /// (same test as autoLayout), the "blk" class when asBlock is set, a title when the name is
        /// longer than 2 characters, and pixel width and height when they are positive. Inside is a
        /// checkbox "cb"+ID, checked for a block, with a label. Example: ID 7, "Memo", long text,
        /// block, width 400 gives class "field rows blk", style "width:400px;" and checkbox cb7
        /// checked.
        /// </summary>
        private string getFieldHtml(Field f, bool asBlock, int width, int height)
        {
            bool flag = ((f.DataType == DataType.Text) && (f.EnEditor || (f.ContentLen <= 0) || (f.ContentLen > 50)));
            string str = "cb" + f.ID.ToString();
            string text = Util.ToHtml(f.Name);
            StringBuilder builder = new StringBuilder(string.Concat(new object[] { @"<span contenteditable=""false"" id=""", f.FieldName, @""" class=""", flag ? "field rows" : "field", asBlock ? " blk" : "", @"""" }));
            if (f.Name.Length > 2)
            {
                builder.Append(" title=\"" + text + "\"");
            }
            string str2 = "";
            if (width > 0)
            {
                str2 = str2 + "width:" + width.ToString() + "px;";
            }
            if (height > 0)
            {
                str2 = str2 + "height:" + height.ToString() + "px";
            }
            if (str2.Length > 0)
            {
                builder.Append(" style=\"" + str2 + "\"");
            }
            builder.Append(@"><input type=""checkbox"" id=""" + str + @"""");
            if (asBlock)
            {
                builder.Append(@" checked=""checked""");
            }
            builder.Append(@" /><label for=""" + str + @""">");
            builder.Append(text);
            builder.Append(@"</label></span>");
            return builder.ToString();
        }

        /// <summary>
        /// Overload for the built-in entries SecLevel and DirID. The id serves as both the span id
        /// and the placeholder name InitLayout looks for, and no height is written.
        /// </summary>
        private string getFieldHtml(string id, string name, bool asBlock, int width)
        {
            string str = "cb" + id;
            StringBuilder builder = new StringBuilder(string.Concat(new object[] { @"<span contenteditable=""false"" id=""", id, @""" class=""", asBlock ? "field blk" : "field", @"""" }));
            if (name.Length > 2)
            {
                builder.Append(" title=\"" + name + "\"");
            }
            if (width > 0)
            {
                builder.Append(" style=\"width:" + width.ToString() + "px;\"");
            }
            builder.Append(@"><input type=""checkbox"" id=""" + str + @"""");
            if (asBlock)
            {
                builder.Append(@" checked=""checked""");
            }
            builder.Append(@" /><label for=""" + str + @""">");
            builder.Append(name);
            builder.Append(@"</label></span>");
            return builder.ToString();
        }

        /// <summary>
        /// Renders another template as a span with id TableName and class "field templet". It holds
        /// a dropdown of initial row counts (0, 1, 3, 5, 9) and the encoded template name. initRows
        /// is clamped to 0..9 first; a clamped value that is not an option, such as 4, is still
        /// passed to TrySetListValue as is.
        /// </summary>
        private string getTempletHtml(velleno.Model.Templet templet, int initRows)
        {
            if (initRows < 0)
            {
                initRows = 0;
            }
            else if (initRows > 9)
            {
                initRows = 9;
            }
            DropDownList list = new DropDownList {
                ToolTip = "初始行数"
            };
            foreach (string str in new string[] { "0", "1", "3", "5", "9" })
            {
                list.Items.Add(new ListItem(str + "行", str));
            }
            Util.TrySetListValue(list, initRows.ToString());
            HtmlGenericControl control1 = new HtmlGenericControl("span");
            HtmlGenericControl child = control1;
            child.ID = templet.TableName;
            child.Attributes["contenteditable"] = "false";
            child.Attributes["class"] = "field templet";
            Literal literal = new Literal {
                Text = templet.Name,
                Mode = LiteralMode.Encode
            };
            child.Controls.Add(list);
            child.Controls.Add(literal);
            return Util.RenderControlHTML(child);
        }

        /// <summary>
        /// Fills olRules with one list item per rule. Only rules with at least one role are listed.
        /// Roles are joined with "、" and trimmed to 13, then the target layout follows: "" for
        /// classic, "MutliRows", or the layout name. The edit and delete links pass the raw rule ID
        /// to client editRule and delRule, which OperaLayout receives without Base64.
        /// </summary>
        private void BindDefaultRules()
        {
            List<DefaultLayoutRule> defaultLayoutRules = this.t.ViewSetting.EditSetting.DefaultLayoutRules;
            StringBuilder builder = new StringBuilder();
            if ((defaultLayoutRules != null) && (defaultLayoutRules.Count > 0))
            {
                foreach (DefaultLayoutRule rule in defaultLayoutRules)
                {
                    string text = "<li><a href='#' title='点击查看或编辑' onclick='return editRule(\"" + rule.ID + "\");'>";
                    if ((rule.Roles != null) && (rule.Roles.Length > 0))
                    {
                        text = text + Util.ToHtml(Util.TrimStr(Util.ListToString((ICollection<string>) rule.Roles, "、", false, false), 13)) + "：";
                        if (string.IsNullOrEmpty(rule.DefaultLayout))
                        {
                            text = text + "经典版式";
                        }
                        else if (rule.DefaultLayout == "MutliRows")
                        {
                            text = text + "多行录入";
                        }
                        else
                        {
                            text = text + Util.ToHtml(rule.DefaultLayout);
                        }
                        builder.Append(text + "</a> <a href='#' onclick='return delRule(\"" + rule.ID + "\");' title='删除' class='del'>×</a></li>");
                    }
                }
            }
            this.olRules.InnerHtml = builder.ToString();
        }

        /// <summary>
        /// Binds ddlLayouts (the layout being designed) and ddlAll (a rule's target layout) to the
        /// custom layouts by Name. ddlAll also gets the two built-in targets, value "" and
        /// "MutliRows". spanddl and btnAdd are shown only when custom layouts exist. On postback
        /// the affected update panels are refreshed so the new items reach the browser.
        /// </summary>
        private void BindLayouts(string selectedValue)
        {
            this.ddlLayouts.DataSource = this.t.ViewSetting.EditSetting.Layouts;
            this.ddlLayouts.DataTextField = "Name";
            this.ddlLayouts.DataValueField = "Name";
            this.ddlLayouts.DataBind();
            if (!string.IsNullOrEmpty(selectedValue))
            {
                Util.TrySetListValue(this.ddlLayouts, selectedValue);
            }
            bool visibility = this.ddlLayouts.Items.Count > 0;
            velleno.Utility.ui.SetVisibility(visibility, new Control[] { this.spanddl, this.btnAdd });
            this.ddlAll.DataSource = this.t.ViewSetting.EditSetting.Layouts;
            this.ddlAll.DataTextField = "Name";
            this.ddlAll.DataValueField = "Name";
            this.ddlAll.DataBind();
            this.ddlAll.Items.Add(new ListItem("经典版式", ""));
            this.ddlAll.Items.Add(new ListItem("多行录入", "MutliRows"));
            if (base.IsPostBack)
            {
                this.layoutList.Update();
                this.upBtns.Update();
                this.rule.Update();
            }
        }

        /// <summary>
        /// Rebuilds the management table. Two built-in rows come first, with layoutid '' and
        /// 'MutliRows', then one row per custom layout whose layoutid is the Base64 of its name,
        /// which OperaLayout decodes. The radio for the current DefaultLayout is checked. The rule
        /// list is rebuilt too.
        /// </summary>
        protected void BindLayoutsAndRules()
        {
            this.phLayouts.Controls.Clear();
            string defaultLayout = this.t.ViewSetting.EditSetting.DefaultLayout;
            StringBuilder bld = new StringBuilder("<tr layoutid=''><td class='left gray' title='系统版式'>经典版式</td><td><input id='l0' type='radio'" + (string.IsNullOrEmpty(defaultLayout) ? "checked='checked'" : "") + " name='layouts' onclick='setDefault();' /><label for='l0'>默认</label></td><td class='gray'>/</td><td><img src='images/edit.gif' onclick='alert(this.title);' title='请在编辑页面切换为经典版式，拖动字段顺序进行排版' /></td><td class='gray'>/</td></tr>");
            bld.AppendLine("<tr layoutid='MutliRows'><td class='left gray' title='系统版式'>多行录入</td><td><input id='l1' type='radio'" + ((defaultLayout == "MutliRows") ? "checked='checked'" : "") + " name='layouts' onclick='setDefault();' /><label for='l1'>默认</label></td><td class='gray'>/</td><td><img src='images/edit.gif' onclick='alert(this.title);' title='请在编辑页面切换为多行录入版式，拖动调整列顺序和列宽度来排版' /></td><td class='gray'>/</td></tr>");
            if (this.t.ViewSetting.EditSetting.Layouts != null)
            {
                foreach (EditLayout layout in this.t.ViewSetting.EditSetting.Layouts)
                {
                    // The id comes from the builder's current length, which grows with each row.
                    // This keeps ids distinct from each other and from l0 and l1.
                    string str2 = "l" + bld.Length.ToString();
                    string str3 = (layout.Name == defaultLayout) ? "checked='checked'" : "";
                    bld.AppendLine("<tr layoutid='" + Util.EncodeBase64(layout.Name) + "'><td class='left'>" + Util.ToHtml(layout.Name) + "</td><td><input id='" + str2 + "' type='radio'" + str3 + " name='layouts' onclick='setDefault();' /><label for='" + str2 + "'>默认</label></td><td><a href='###' onclick='rename();'>更名</a></td><td><img src='images/edit.gif' onclick='edit();' title='编辑版式' /></td><td><img src='images/del.gif' onclick='delLayout();' title='删除版式' /></td></tr>");
                }
            }
            this.phLayouts.Controls.Add(new LiteralControl(bld.ToString()));
            this.BindDefaultRules();
            this.manage.Update();
        }

        /// <summary>
        /// The argument has the form "command_value", split on '_'; the standard Base64 alphabet
        /// has no '_'. The value is Base64-decoded unless it is empty, "MutliRows" or a rule ID. An
        /// unknown command falls through to rename, where the command part is the Base64 of the new
        /// name and the value is the old name.
        /// </summary>
        protected void OperaLayout(object sender, EventArgs e)
        {
            string argValue = this.Request.Form[this.postEventArgumentID];
            string[] strArray = argValue.Split(new char[] { '_' });
            string str3 = strArray[0];
            argValue = (strArray.Length > 1) ? strArray[1] : "";
            if ((!string.IsNullOrEmpty(argValue) && (argValue != "MutliRows")) && ((str3 != "editRule") && (str3 != "delRule")))
            {
                argValue = Util.DecodeBase64(argValue);
            }
            switch (str3)
            {
                case "default":
                    // A template with a WorkFlow cannot use MutliRows as its default; the request
                    // is refused with a message and nothing is saved.
                    if ((this.t.WorkFlow != null) && (argValue == "MutliRows"))
                    {
                        this.manage.RegisterScript("ShowMsgPop('多行录入版式不能作为绑定了流程的模板的默认版式！');");
                    }
                    else
                    {
                        this.t.ViewSetting.EditSetting.DefaultLayout = argValue;
                        velleno.DAL.Templets.Update(this.t);
                        this.manage.RegisterScript("ShowMsgPop('默认表单版式设置成功！');");
                    }
                    return;

                case "editRule":
                    this.ShowRule(this.t.ViewSetting.EditSetting.DefaultLayoutRules, argValue);
                    return;

                case "delRule":
                    this.DelRule(argValue);
                    return;

                case "SwitchChange":
                {
                    // The checkbox means "disable change", so LayoutChangable is its inverse. The
                    // template is saved only when the value actually changes.
                    bool flag = !this.cbDisChange.Checked;
                    if (flag != this.t.ViewSetting.EditSetting.LayoutChangable)
                    {
                        this.t.ViewSetting.EditSetting.LayoutChangable = flag;
                        velleno.DAL.Templets.Update(this.t);
                        this.manage.RegisterScript("ShowMsgPop('选项更改已保存！');");
                    }
                    return;
                }
                case "delete":
                {
                    EditSetting editSetting = this.t.ViewSetting.EditSetting;
                    // When the deleted layout was the default, the default moves to the first
                    // remaining layout, or to "" (classic) if none remain. Rules that target the
                    // deleted layout are removed. The success message is shown even when no layout
                    // had that name.
                    EditLayout item = editSetting.FindLayout(argValue);
                    if (item != null)
                    {
                        editSetting.Layouts.Remove(item);
                        if (editSetting.DefaultLayout == argValue)
                        {
                            if (editSetting.Layouts.Count > 0)
                            {
                                editSetting.DefaultLayout = editSetting.Layouts[0].Name;
                            }
                            else
                            {
                                editSetting.DefaultLayout = "";
                            }
                        }
                        if (editSetting.DefaultLayoutRules != null)
                        {
                            editSetting.DefaultLayoutRules.RemoveAll(item2 => item2.DefaultLayout == argValue);
                        }
                        velleno.DAL.Templets.Update(this.t);
                        // The selection is captured before BindLayouts rebinds ddlLayouts. If the
                        // deleted layout was the one open in the designer, the designer switches
                        // to the first remaining layout or to an empty one.
                        string selectedValue = this.ddlLayouts.SelectedValue;
                        this.BindLayoutsAndRules();
                        this.BindLayouts(selectedValue);
                        if (argValue == selectedValue)
                        {
                            if (this.ddlLayouts.Items.Count > 0)
                            {
                                this.ddlLayouts.SelectedIndex = 0;
                                selectedValue = this.ddlLayouts.SelectedValue;
                                item = editSetting.FindLayout(selectedValue);
                                this.InitLayout(item);
                            }
                            else
                            {
                                this.InitLayout(null);
                            }
                        }
                        velleno.DAL.Users.OperaLog("删除《" + this.t.Name + "》的表单版式“" + argValue + "”");
                    }
                    this.manage.RegisterScript("ShowMsgPop('已删除版式“" + HttpUtility.JavaScriptStringEncode(argValue) + "”！');");
                    return;
                }
                case "autoLayout":
                    this.autoLayout();
                    return;
            }
            // Rename. It throws if the new name already belongs to a layout. The default and any
            // rules that pointed at the old name are moved to the new one. If the renamed layout
            // was selected, the dropdown reselects it under its new name.
            string name = Util.DecodeBase64(str3);
            EditSetting setting3 = this.t.ViewSetting.EditSetting;
            if (setting3.FindLayout(name) != null)
            {
                throw new Exception("该版式名称已被使用！");
            }
            EditLayout layout2 = setting3.FindLayout(argValue);
            if (layout2 != null)
            {
                layout2.Name = name;
                if (setting3.DefaultLayout == argValue)
                {
                    setting3.DefaultLayout = name;
                }
                if (setting3.DefaultLayoutRules != null)
                {
                    foreach (DefaultLayoutRule rule in setting3.DefaultLayoutRules)
                    {
                        if (rule.DefaultLayout == argValue)
                        {
                            rule.DefaultLayout = name;
                        }
                    }
                }
                velleno.DAL.Templets.Update(this.t);
                string str5 = this.ddlLayouts.SelectedValue;
                this.BindLayoutsAndRules();
                if (argValue == str5)
                {
                    this.BindLayouts(name);
                }
                else
                {
                    this.BindLayouts(str5);
                }
            }
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            // The request is redirected to select.aspx when tid is missing or not an integer.
            if (!int.TryParse(base.Request["tid"], out this.tid))
            {
                base.Response.Redirect("select.aspx");
            }
            this.t = velleno.DAL.Templets.getTempletById(this.tid);
            if (this.t == null)
            {
                this.ToShowMsg("该模板已被删除！", PromptType.Alert);
            }
            velleno.Model.TempletPower power = velleno.DAL.Power.getTempletPower(this.tid);
            // Only FullCtrl power over the template may use this page.
            if (power.MainPower != velleno.Model.OperatePower.FullCtrl)
            {
                this.ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
            }
            if (!base.IsPostBack)
            {
                this.Page.Title = "《" + this.t.Name + "》表单版式";
                this.layoutTitle.InnerHtml = Util.ToHtml(this.Page.Title);
                // An explicit "layout" query value wins. Otherwise the default is resolved from
                // the role rules and the template's DefaultLayout. When that finds nothing and
                // custom layouts exist, the first one is used.
                string layout = base.Request["layout"];
                if (string.IsNullOrEmpty(base.Request["layout"]))
                {
                    layout = velleno.Utility.ui.GetDefaultLayout(this.t.ViewSetting.EditSetting.DefaultLayoutRules, this.t.ViewSetting.EditSetting.DefaultLayout);
                }
                EditLayout el = this.t.ViewSetting.EditSetting.GetLayout(layout);
                if ((el == null) && ((this.t.ViewSetting.EditSetting.Layouts != null) && (this.t.ViewSetting.EditSetting.Layouts.Count > 0)))
                {
                    el = this.t.ViewSetting.EditSetting.Layouts[0];
                }
                this.BindLayouts((el == null) ? null : el.Name);
                this.InitLayout(el);
            }
            // This is registered on every request so that btnOpera clicks post back asynchronously
            // instead of reloading the page.
            this.sm.RegisterAsyncPostBackControl(this.btnOpera);
        }

        protected void Save(object sender, EventArgs e)
        {
            // With no custom layouts, ddlLayouts is empty, so the name typed into hfName is used.
            string str = this.ddlLayouts.SelectedValue;
            if (string.IsNullOrEmpty(str))
            {
                str = this.hfName.Value;
            }
            if (string.IsNullOrEmpty(str))
            {
                throw new Exception("请输入版式名称！");
            }
            // The posted argument is the layout HTML from the designer, and it is stored as is.
            // The first layout ever saved becomes the default.
            string html = base.Request.Form[this.postEventArgumentID];
            EditLayout layout = this.t.ViewSetting.EditSetting.FindLayout(str);
            if (layout == null)
            {
                if (this.t.ViewSetting.EditSetting.Layouts == null)
                {
                    this.t.ViewSetting.EditSetting.Layouts = new List<EditLayout>();
                }
                this.t.ViewSetting.EditSetting.Layouts.Add(new EditLayout(str, html));
                if (this.t.ViewSetting.EditSetting.Layouts.Count == 1)
                {
                    this.t.ViewSetting.EditSetting.DefaultLayout = str;
                }
            }
            else
            {
                layout.Html = html;
            }
            velleno.DAL.Templets.Update(this.t);
            this.BindLayouts(str);
            // Calls the client saved() after the update panel refreshes.
            System.Web.UI.ScriptManager.RegisterStartupScript(this.upBtns, base.GetType(), "saved", "saved();", true);
        }

        protected void SaveRule(object sender, EventArgs e)
        {
            // An empty RuleID, set by ToAddRule, means a new rule; otherwise ShowRule stored the
            // ID of the rule being edited.
            string id = this.ViewState["RuleID"] as string;
            if (this.t.ViewSetting.EditSetting.DefaultLayoutRules == null)
            {
                this.t.ViewSetting.EditSetting.DefaultLayoutRules = new List<velleno.Model.DefaultLayoutRule>();
            }
            velleno.Model.DefaultLayoutRule item;
            if (string.IsNullOrEmpty(id))
            {
                item = new velleno.Model.DefaultLayoutRule();
            }
            else
            {
                item = this.t.ViewSetting.EditSetting.DefaultLayoutRules.Find(r => r.ID == id);
                if (item == null)
                {
                    throw new Exception("找不到正在编辑的规则！");
                }
            }
            // Roles are split on ASCII and full-width semicolons and commas and on "、", and empty
            // entries are dropped. Only the whole text is trimmed. Example: "A；B,,C" gives A, B
            // and C, while "A, B" gives "A" and " B".
            char[] separator = ";；,，、".ToCharArray();
            string[] strArray = this.tbRoles.Text.Trim().Split(separator, StringSplitOptions.RemoveEmptyEntries);
            if (strArray.Length == 0)
            {
                throw new Exception("请指定一个或多个角色！");
            }
            item.Roles = strArray;
            // The value "" selects the classic layout and "MutliRows" the multi-row one; any other
            // value is a custom layout name.
            item.DefaultLayout = this.ddlAll.SelectedValue;
            if (string.IsNullOrEmpty(id))
            {
                this.t.ViewSetting.EditSetting.DefaultLayoutRules.Add(item);
            }
            velleno.DAL.Templets.Update(this.t);
            this.BindLayoutsAndRules();
            this.rule.Hide();
        }

        private void ShowRule(List<velleno.Model.DefaultLayoutRule> rules, string ruleid)
        {
            velleno.Model.DefaultLayoutRule rule = null;
            // The ID is stored before the lookup so that SaveRule later edits the same rule. An
            // unknown ID throws.
            this.ViewState["RuleID"] = ruleid;
            if ((rules != null) && (rules.Count > 0))
            {
                rule = rules.Find(item => item.ID == ruleid);
            }
            if (rule == null)
            {
                throw new Exception("找不到指定的规则！");
            }
            Util.TrySetListValue(this.ddlAll, rule.DefaultLayout);
            if ((rule.Roles != null) && (rule.Roles.Length > 0))
            {
                this.tbRoles.Text = Util.ListToString((ICollection<string>) rule.Roles, "、", false, false);
            }
            else
            {
                this.tbRoles.Text = "";
            }
            this.rule.Show();
        }

        /// <summary>
        /// Opens the manage dialog with fresh lists. The checkbox shows the inverse of
        /// LayoutChangable, matching the SwitchChange handling.
        /// </summary>
        protected void toManage(object sender, EventArgs e)
        {
            this.BindLayoutsAndRules();
            this.cbDisChange.Checked = !this.t.ViewSetting.EditSetting.LayoutChangable;
            this.manage.Show();
        }

        protected void ToAddRule(object sender, EventArgs e)
        {
            // Clearing RuleID makes SaveRule add a new rule instead of editing one.
            this.ViewState["RuleID"] = null;
            this.tbRoles.Text = "";
            this.BindLayoutsAndRules();
            this.rule.Show();
        }
    }
}
