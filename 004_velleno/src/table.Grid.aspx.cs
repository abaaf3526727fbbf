/*
 * Builds the table page's grid columns, fills the footer with statistics, turns the row being
 * edited into input controls and saves them back, and sets up the batch-update editor.
 * AddGridViewCols rebuilds every column on each call and stores each field column's field ID in
 * AccessibleHeaderText. BindEditingRow reads that ID back to pick an editor, naming each control
 * "C" plus the field ID, and UpdateRow finds the controls by that name. AddGridViewCols also sets
 * the request-scoped Items["UpdateFooter"] flag, which SetFooterText checks before it recomputes
 * on a postback. SetEditControls hides and resets the shared batch controls, then shows one that
 * suits the chosen field.
 */
using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno
{
    // The rest of the table page: the grid's columns, its footer, the row edited in place and the batch editor, which
    // the page calls and only its older copy (web/table.3, table.4 and table.5) holds; joined here in the page's
    // newer form (fields named by FieldName in the column list, operations in ViewState["oprs"]).
    public partial class table
    {
        /// <summary>
        /// 生成表格的列：选择列、操作按钮列、自定义操作列（有可用操作时）、序号列、字段列和属性列
        /// </summary>
        protected void AddGridViewCols()
        {
            // Columns are rebuilt from scratch, so indexes depend on the order below: 0 is the
            // checkbox column and 1 the operation column, which is why the footer and edit loops
            // start at 2.
            gv.Columns.Clear();
            List<Field> allFields = getFields(false);
            if (allFields.Count == 0)
                ToShowMsg("《" + t.Name + "》中没有任何可读取的字段！", PromptType.Info);

            BoundField bf = new BoundField();
            bf.ReadOnly = true;
            bf.HtmlEncode = false;
            // The header is a raw checkbox that calls selectAll() in the browser. The fixed
            // columns get the disdrag header class, while field columns get drag.
            bf.HeaderText = "<input type='checkbox' onclick='selectAll();' title='全部选中/取消' />";
            bf.HeaderStyle.Width = new Unit(26);
            bf.HeaderStyle.CssClass = "disdrag";
            bf.ItemStyle.CssClass = "th";
            gv.Columns.Add(bf);

            bf = new BoundField();
            bf.ReadOnly = true;
            bf.HeaderText = "操作";
            bf.HeaderStyle.Width = new Unit(30);
            bf.HeaderStyle.CssClass = "disdrag";
            bf.ItemStyle.CssClass = "opr";
            gv.Columns.Add(bf);

            //自定义操作列
            var oprids = new List<string>();
            // Custom operations are offered when the form has any and Power.Protected(t,
            // Operate.Delete) is false. Each operation whose roles match the user's roles
            // contributes its ID.
            if (t.Operations != null && !Power.Protected(t, Operate.Delete))
            {
                var roles = ui.My.Roles;
                foreach (Operation op in t.Operations)
                    if (Users.InRoles(op.Roles, roles))
                    {
                        oprids.Add(op.ID);
                        // The buttons are appended to phOprs.Text only on first load, but the ID
                        // list is rebuilt on every call so the extra column and ViewState["oprs"]
                        // match the current roles.
                        if (!IsPostBack)
                        {
                            aOpr.Visible = true;
                            phOprs.Text += "<input type=\"button\" onclick=\"doOpera('" + op.ID + "');\" value=\"" + Util.ToHtml(op.Name) + "\" class=\"btn\" />";
                        }
                    }
            }
            // An empty list is stored as null, so readers of ViewState["oprs"] can test for null
            // alone.
            ViewState["oprs"] = oprids.Count > 0 ? oprids : null;
            if (oprids.Count > 0)
            {
                bf = new BoundField();
                bf.ReadOnly = true;
                bf.HtmlEncode = false;
                bf.HeaderStyle.CssClass = "disdrag";
                gv.Columns.Add(bf);
            }

            var curLayout = getLayout();
            // Column widths come from the posted ColsStatus string, parsed by makeLayoutDict, when
            // present; otherwise they come from the saved layout.
            SerializableDictionary<int, ColPosition> pos = ViewState["ColsStatus"] != null ? makeLayoutDict(ViewState["ColsStatus"] as string) : curLayout.Fields;
            bool showThumbs = ShowThumbs() != PhotoDisplay.Link;
            Func<string, bool> shown;
            // On first load visibility follows the layout's HiddenCols; on postback it follows the
            // selected items of fs. A name with no item in fs counts as hidden, so if fs lacks
            // "No." that column is dropped.
            if (!IsPostBack) shown = name => !curLayout.HiddenCols.Contains(name);
            else shown = name =>
            {
                ListItem li = fs.Items.FindByValue(name);
                return li != null && li.Selected;
            };

            if (shown("No."))
            {
                bf = new BoundField();
                bf.ReadOnly = true;
                bf.HeaderText = "No.";
                bf.AccessibleHeaderText = "No.";
                bf.HeaderStyle.CssClass = "disdrag";
                gv.Columns.Add(bf);
            }

            List<Field> showFields = allFields.FindAll(f => shown(f.FieldName));
            foreach (var f in showFields)
            {
                bf = new BoundField();
                bf.ReadOnly = true;
                bf.HtmlEncode = false;
                // The field ID is kept as text so BindEditingRow can parse it back. Columns whose
                // text is not a number, such as No., custom operations and attributes, are skipped
                // there.
                bf.AccessibleHeaderText = f.ID.ToString();
                bf.HeaderText = f.Name;
                bf.HeaderStyle.CssClass = "drag";
                // Rich-text fields get no SortExpression, so their headers do not sort.
                if (!Fields.getRealField(f).IsRichText) bf.SortExpression = f.FieldName;
                bf.HeaderStyle.Width = new Unit(Fields.getFieldWidth(f, showThumbs, pos));
                gv.Columns.Add(bf);
            }
            foreach (BaseAttribute ba in ui.BaseAttributes)
            {
                string name = ui.AttrName(ba);
                if (!shown(name)) continue;
                bf = new BoundField();
                bf.ReadOnly = true;
                bf.HtmlEncode = false;
                // Leading and trailing brackets are trimmed, so a name written "[ABC]" shows as
                // "ABC".
                bf.HeaderText = Fields.getBaseAttrName(ba).Trim('[', ']');
                bf.HeaderStyle.CssClass = "disdrag";
                bf.SortExpression = name;
                bf.DataField = name;
                bf.HeaderStyle.Width = new Unit(Fields.getAttrFieldWidth(ba));
                if (ba == BaseAttribute.LastModified) bf.DataFormatString = "{0:yyyy-MM-dd HH:mm}";
                gv.Columns.Add(bf);
            }

            // The shown fields stay in Items for the rest of this request. The UpdateFooter flag
            // makes SetFooterText recompute even on a postback, because the rebuilt columns start
            // with empty footers.
            AddFields(showFields);
            Items["Fields"] = showFields;
            Items["UpdateFooter"] = true;
        }

        /// <summary>
        /// 页脚：按所选的统计函数计算可计算的字段，否则显示列名
        /// </summary>
        private void SetFooterText()
        {
            if (!gv.ShowFooter) return;
            // Items lasts one request, so the flag is set only if AddGridViewCols ran in this
            // request.
            bool updateFooter = Items["UpdateFooter"] is bool && (bool)Items["UpdateFooter"];
            // On other postbacks the footer texts already on the columns are left as they are.
            if (IsPostBack && !updateFooter) return;

            ComputeFunction cf;
            // With no valid function selected or no list of computable fields, every footer is
            // cleared.
            if (!Enum.TryParse(stats.SelectedValue, out cf) || ViewState["computeable"] == null)
            {
                foreach (DataControlField dcf in gv.Columns)
                    dcf.FooterText = "";
                return;
            }
            // Computable field names are joined by '|', so "a|b" yields the list ["a", "b"].
            var cfs = new List<string>(((string)ViewState["computeable"]).Split('|'));
            Dictionary<string, double> ndf = Data.ComputeFields(t, tp, setting, cfs, cf);
            var used = new List<DataControlField>();
            foreach (var fv in ndf)
            {
                Field f = Fields.getField(t.ID, fv.Key);
                DataControlField dcf = getColumn(f);
                if (dcf == null) continue;
                // Count uses a fixed NumberFormat(0, false) instead of the field's own format.
                NumberFormat nf = cf == ComputeFunction.count ? new NumberFormat(0, false) : Fields.getNumFormat(f);
                // The cast to decimal throws OverflowException if the double is NaN, infinite or
                // outside decimal's range.
                dcf.FooterText = Comm.getDoubleTxt((decimal)fv.Value, nf, false);
                // Except for the three counting functions, the result gets the format's currency
                // symbol in front and the field's unit after it.
                if (cf != ComputeFunction.count && cf != ComputeFunction.CountData && cf != ComputeFunction.DistinctCount)
                    dcf.FooterText = nf.CurrencySymbol + dcf.FooterText + Fields.getUnit(f);
                used.Add(dcf);
            }
            // From index 2 on, any column without a computed value shows "/", including the No.
            // and custom-operation columns.
            for (int i = 2; i < gv.Columns.Count; i++)
                if (!used.Contains(gv.Columns[i])) gv.Columns[i].FooterText = "/";
        }

        /// <summary>
        /// 为就地编辑的行生成编辑控件（控件ID为 C+字段ID）；不可写的字段仍显示其值
        /// </summary>
        private void BindEditingRow(GridViewRow row)
        {
            int rid;
            // The row's rid attribute carries the record ID. A missing or non-numeric rid, or a
            // record that cannot be found, leaves the row as rendered.
            if (!int.TryParse(row.Attributes["rid"], out rid)) return;
            ObjItem o = Data.getObjItem(t.ID, rid, true);
            if (o == null) return;
            int? foreKeyFieldId = ViewState["ForeKeyFieldId"] as int?;
            // The loop is bounded by both the column count and the cell count, so a row with fewer
            // cells is not overrun.
            for (int fi = 2; fi < gv.Columns.Count && fi < row.Cells.Count; fi++)
            {
                int fid;
                if (!int.TryParse(gv.Columns[fi].AccessibleHeaderText, out fid)) continue;
                Field f = Fields.getFieldById(fid);
                if (f == null) continue;
                object fv = Data.getFieldValue(o, f);
                TableCell tc = row.Cells[fi];
                DataType dt = f.DataType;
                // A cell stays read-only when any of these hold: the field is not writable (unless
                // subOfFlow), is a dynamic type or uses the rich editor, or its type is outside
                // the seven editable ones. The same holds for the foreign-key field and for an
                // auto-filled auto-complete that is not editable. For example, a Photo field just
                // shows its value.
                bool readOnly = !(subOfFlow || tp.WritableField(f.ID)) || f.IsDynamicType || f.EnEditor
                    || !(dt == DataType.Text || dt == DataType.Numeric || dt == DataType.DateTime || dt == DataType.SingleList
                         || dt == DataType.MultipleList || dt == DataType.YesNo || dt == DataType.SpecialText)
                    || foreKeyFieldId.HasValue && foreKeyFieldId.Value == fid
                    || f.AutoComplete != null && f.AutoComplete.Value.AutoFill && !f.AutoComplete.Value.Editable;
                if (readOnly)
                {
                    tc.Text = Util.IsNullOrEmpty(fv) ? "" : ui.makeValueHtml(f, o.ID, fv, ShowThumbs());
                    ProcessCellStyle(f, tc.Attributes, true);
                    continue;
                }
                // The cell is emptied before the editor is added. The ID "C"+field ID is what
                // UpdateRow passes to FindControl.
                tc.Controls.Clear();
                string id = "C" + f.ID;
                switch (dt)
                {
                    case DataType.SingleList:
                        var ddl = new DropDownList { ID = id };
                        ddl.Width = new Unit("100%");
                        if (f.Options != null) foreach (string op in f.Options) ddl.Items.Add(op);
                        // When nulls are allowed, an empty option is added after the real ones.
                        if (f.AllowNull) ddl.Items.Add(new ListItem("", ""));
                        Util.TrySetListValue(ddl, Util.AsText(fv));
                        tc.Controls.Add(ddl);
                        break;
                    case DataType.MultipleList:
                        var cbl = new CheckBoxList { ID = id, RepeatLayout = RepeatLayout.Flow, RepeatDirection = RepeatDirection.Horizontal };
                        // Stored values are joined by '|'. Wrapping both ends makes matches exact:
                        // for "ab|c", option "c" is checked but "a" is not, because "|a|" does not
                        // occur in "|ab|c|".
                        string vals = "|" + Util.AsText(fv) + "|";
                        if (f.Options != null)
                            foreach (string op in f.Options)
                                cbl.Items.Add(new ListItem(op) { Selected = vals.Contains("|" + op + "|") });
                        tc.Controls.Add(cbl);
                        break;
                    case DataType.YesNo:
                        tc.Controls.Add(new CheckBox { ID = id, Checked = fv is bool && (bool)fv });
                        break;
                    default:
                        var tb = new TextBox { ID = id, CssClass = "editBox" };
                        if (Util.IsNullOrEmpty(fv)) tb.Text = "";
                        else if (dt == DataType.DateTime) tb.Text = ((DateTime)fv).ToString(Time.getFormat(f.DateTimeType));
                        else if (dt == DataType.Numeric) tb.Text = Convert.ToDecimal(fv).ToString("0.###############");
                        else tb.Text = Util.AsText(fv);
                        // Text that already contains a newline gets a multiline box. MaxLength is
                        // set only on a single-line box whose ContentLen is positive.
                        if (dt == DataType.Text && tb.Text.IndexOf('\n') > -1) tb.TextMode = TextBoxMode.MultiLine;
                        else if (dt == DataType.Text && f.ContentLen > 0) tb.MaxLength = f.ContentLen;
                        if (!string.IsNullOrEmpty(f.Note)) tb.ToolTip = f.Note;
                        tc.Controls.Add(tb);
                        if (f.AutoComplete != null) SetAutoComplete(tb, f, f.AutoComplete.Value);
                        break;
                }
                ProcessCellStyle(f, tc.Attributes, true);
            }
        }

        /// <summary>
        /// 保存就地编辑的行
        /// </summary>
        protected void UpdateRow(object sender, EventArgs e)
        {
            // EditIndex is negative when no row is in edit mode, so there is nothing to save.
            if (gv.EditIndex < 0) return;
            GridViewRow r = gv.Rows[gv.EditIndex];
            // int.Parse throws if the row has no numeric rid.
            ObjItem item = Data.getObjItem(t.ID, int.Parse(r.Attributes["rid"]), true);
            if (item == null) throw new Exception("要更新的记录已不存在！可能已被删除。");
            // The edit permission check is skipped for subforms of a flow.
            if (!subOfFlow && !Power.AllowOperate(item, Operate.Edit, tp, t)) throw new Exception("没有权限！");
            // The keys are copied first because the loop assigns into item.Data. Changing a
            // Dictionary while enumerating its own keys throws.
            foreach (Field f in new List<Field>(item.Data.Keys))
            {
                Control c = r.FindControl("C" + f.ID);
                // Fields without an edit control, such as read-only cells, keep their stored
                // value.
                if (c == null) continue;
                object val;
                if (c is DropDownList) val = ((DropDownList)c).SelectedValue;
                else if (c is CheckBox) val = ((CheckBox)c).Checked;
                else if (c is CheckBoxList)
                {
                    var sel = new List<string>();
                    foreach (ListItem li in ((CheckBoxList)c).Items) if (li.Selected) sel.Add(li.Value);
                    val = string.Join("|", sel);
                }
                else
                {
                    string text = ((TextBox)c).Text.Trim();
                    // Blank or whitespace-only input becomes null, which is then checked against
                    // AllowNull below.
                    if (text == "") val = null;
                    else if (f.DataType == DataType.Numeric)
                    {
                        decimal d;
                        // A number must both parse as decimal and pass the field's rule.
                        if (!decimal.TryParse(text, out d) || !Comm.IsMatchRule(text, f.Regex, f.DataType))
                            throw new Exception(f.Name + "字段输入的数值无效！");
                        val = d;
                    }
                    else if (f.DataType == DataType.DateTime)
                    {
                        DateTime dt;
                        if (!Util.TryParseDateTime(text, out dt)) throw new Exception(f.Name + "字段输入了错误的日期时间！");
                        val = dt;
                    }
                    else
                    {
                        if (f.DataType == DataType.SpecialText) ui.ValidateSpecialText(text, (SpecialTexts)f.Argument, f.Name, f.AllowNull);
                        else if (!Comm.IsMatchRule(text, f.Regex, f.DataType)) throw new Exception(f.Name + "字段的输入不符合规范！");
                        val = Util.ReplaceUnprintableChars(text);
                    }
                }
                // A required field left blank throws with the field's name, and nothing is saved.
                if (!f.AllowNull && Util.IsNullOrEmpty(val)) throw new Exception("字段“" + f.Name + "”必须输入！");
                item.Data[f] = val;
            }
            Data.saveObjItem(item, null, null, DateTime.Now, null);
            // After saving, CancelChange runs with the same sender and arguments.
            CancelChange(sender, e);
        }

        /// <summary>
        /// 批量更新：按所选的字段显示相应的编辑控件（字段ID为0时是保密级别，-1时是重新自动填充）
        /// </summary>
        protected void SetEditControls(object sender, EventArgs e)
        {
            // The selected value is a field ID when positive, the security level when 0, and
            // refill when negative. The edit area is hidden for negative values, and ddlValue is
            // shown only for real fields.
            int id = int.Parse(fsUpdate.SelectedValue);
            btnUpdate.OnClientClick = "return doConfirm();";
            // Every batch control is hidden and reset first, so nothing from the previous choice
            // remains. The switch then makes one of them visible.
            ui.SetVisible(false, _tb, _ddl, _cb, _cbl, _rbl, _ck, _uploader, _hl, _sign);
            _tb.Text = "";
            _tb.TextMode = TextBoxMode.SingleLine;
            _tb.MaxLength = 0;
            _tb.Attributes.Remove("onclick");
            _ddl.Items.Clear();
            editArea.Visible = id >= 0;
            ddlValue.Visible = id > 0;
            if (id < 0) return;
            // For 0 the security-level attribute is looked up by name, and the switch treats it as
            // Attribute, offering levels 0 to 3.
            Field f = id > 0 ? Fields.getFieldById(id) : Fields.getField(t.ID, ui.AttrName(BaseAttribute.SecLevel));
            if (f == null) return;
            switch (id == 0 ? DataType.Attribute : f.DataType)
            {
                case DataType.Attribute:
                    _ddl.Visible = true;
                    for (byte i = 0; i <= 3; i++) _ddl.Items.Add(new ListItem(i.ToString(), i.ToString()));
                    break;
                case DataType.SingleList:
                    var options = f.Options ?? new List<string>();
                    // More than five options use the drop-down, otherwise radio buttons: six
                    // options give _ddl, five give _rbl.
                    ListControl list = options.Count > 5 ? (ListControl)_ddl : _rbl;
                    list.Visible = true;
                    list.Items.Clear();
                    foreach (string op in options) list.Items.Add(op);
                    if (f.AllowNull) list.Items.Add(new ListItem("", ""));
                    Util.TrySetListValue(list, f.DefaultVal);
                    break;
                case DataType.MultipleList:
                    _cbl.Visible = true;
                    _cbl.Items.Clear();
                    if (f.Options != null) foreach (string op in f.Options) _cbl.Items.Add(op);
                    break;
                case DataType.YesNo:
                    _cb.Visible = true;
                    _cb.Text = f.Name;
                    break;
                case DataType.Photo:
                case DataType.File:
                    _uploader.Visible = true;
                    break;
                case DataType.HyperLink:
                    _hl.Visible = true;
                    break;
                case DataType.Signature:
                    _sign.Visible = true;
                    break;
                case DataType.Text:
                    if (f.EnEditor)
                    {
                        _ck.Visible = true;
                        _ck.Text = f.DefaultVal;
                        // On click, the editor's content is copied to its element by
                        // UpdateEditorElement before doConfirm asks for confirmation.
                        btnUpdate.OnClientClick = "UpdateEditorElement('" + _ck.ClientID + "');return doConfirm();";
                        batch.RegisterScript("MakeEditor('#" + _ck.ClientID + "', 'Min', 112, false, false);");
                        break;
                    }
                    goto default;
                default:
                    _tb.Visible = true;
                    _tb.Text = f.DefaultVal;
                    if (f.DataType == DataType.Text)
                        if (f.ContentLen > 50 || f.ContentLen <= 0)
                        {
                            _tb.TextMode = TextBoxMode.MultiLine;
                            _tb.Rows = f.ContentLen > 0 ? (int)Math.Min(8, Math.Ceiling(f.ContentLen / 50.0)) : 8;
                        }
                        else _tb.MaxLength = f.ContentLen;
                    else if (f.DataType == DataType.DateTime)
                    {
                        // A default of "now", in any letter case, becomes the current time in the
                        // field's format.
                        if (string.Equals(f.DefaultVal, "now", StringComparison.OrdinalIgnoreCase))
                            _tb.Text = DateTime.Now.ToString(Time.getFormat(f.DateTimeType));
                        _tb.Attributes["onclick"] = "WdatePicker({dateFmt:'" + Time.getFormat(f.DateTimeType) + "'});";
                    }
                    if (f.AutoComplete != null) ui.SetAutoComplete(_tb, f, false);
                    break;
            }
            // The update panel upBu is refreshed only on postbacks.
            if (IsPostBack) upBu.Update();
        }
    }
}
