/*
 * Renders the table view's grid rows and handles the actions on them: in-place editing and saving,
 * deleting, moving to a directory, Excel export, and the related-data query and quick-filter
 * dialogs. GvRowBound runs once per grid row and builds the cell HTML. GvDataBound then binds the
 * editor controls when an edit index is set. The hidden field curObjItemId carries one record ID
 * or a comma-separated ID list from the client. DelRows, RemoveTo and toExcel use rbSelected to
 * choose between those IDs and the whole current result described by setting. After a delete or a
 * save, handlers set gv.EditIndex to -1 and rebind through showObjItems.
 */
using System;
using System.Collections.Specialized;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Web.Security;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Text.RegularExpressions;
using velleno.BLL;
using velleno.Model;
using velleno.Utility;

namespace velleno.web
{
    public partial class table : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Called once per grid row. Header and footer rows only get styling. A data row is hidden
        /// when its ID is below 1. Otherwise the row gets its checkbox cell and action-marker cell
        /// and, unless it is in edit mode, its display HTML. Conditional formats are applied last,
        /// so they also colour the row being edited.
        /// </summary>
        protected void GvRowBound(object sender, GridViewRowEventArgs e)
        {
            GridViewRow r = e.Row;

            switch (r.RowType)
            {
                case DataControlRowType.Header:
                    // The header row gets a fixed id so client script can locate it.
                    r.Attributes.Add("id", "headRow");
                    r.Attributes.Add("class", "disselect");
                    break;
                case DataControlRowType.Footer:
                    r.CssClass = "Footer";
                    break;
                case DataControlRowType.DataRow:
                    ObjItem item = (ObjItem)r.DataItem;
                    // The method returns here, so a hidden row skips both cell building and
                    // conditional formatting.
                    if (item.ID < 1)
                    {
                        r.Visible = false;
                        return;
                    }
                    bool editing = gv.EditIndex == r.RowIndex;
                    // Rows reached from a flow bypass the permission check, so both flags are true
                    // for them.
                    bool canEdit = subFromFlow || Power.AllowOperate(item, Operate.Edit, tp, t);
                    bool canDel = subFromFlow || Power.AllowOperate(item, Operate.Delete, tp, t);

                    r.CssClass = editing ? "EditRow" : "dr";
                    // Rows at index 0, 2, 4… get the extra " sep" class, which gives alternating
                    // row styling.
                    if (r.RowIndex % 2 == 0)
                        r.CssClass += " sep";
                    r.Attributes.Add("rid", item.ID.ToString());

                    TableCell c = r.Cells[0];
                    // Row checkboxes are disabled whenever the batch button is hidden.
                    c.Text = "<input type='checkbox'" + (btnBatch.Visible ? "" : " disabled='disabled'") + " />";

                    c = r.Cells[1];
                    // The rel attribute encodes edit and delete rights for client script. For
                    // example, "1,0" means the user may edit but not delete this record.
                    c.Attributes["rel"] = (canEdit ? "1" : "0") + "," + (canDel ? "1" : "0");
                    c.Text = "►";

                    if (!editing)
                    {
                        // Columns 0 and 1 were filled above, so field rendering starts at column
                        // 2. A column whose AccessibleHeaderText parses as an integer is a data
                        // field with that ID. Any other column is a system column or an operation
                        // column.
                        for (int i = 2; i < r.Cells.Count; i++)
                        {
                            c = r.Cells[i];
                            DataControlField f = gv.Columns[i];
                            int fieldId;
                            if (int.TryParse(f.AccessibleHeaderText, out fieldId))
                            {
                                Field fld = Fields.getFieldById(fieldId);
                                object val = item.Data[fld];
                                if (!Util.IsNullOrEmpty(val))
                                {
                                    // Empty values leave the cell untouched, so no alignment or
                                    // class is set for them.
                                    string valHtml = ui.makeValueHtml(fld, item.ID, val, ShowThumbs());
                                    c.Text = valHtml;

                                    // The HTML was built from the column's own field, but the
                                    // alignment rules below read the underlying real field.
                                    fld = Fields.getRealField(fld);
                                    // Because && binds tighter than ||, this reads as: file or
                                    // photo, or Query, or Text that is either editor-based or not
                                    // limited to 1–20 characters. For example, a plain Text field
                                    // with ContentLen 10 stays at the default alignment, while one
                                    // with ContentLen 50 or 0 is left-aligned.
                                    if (fld.IsFilePhoto || fld.DataType == DataType.Query || fld.DataType == DataType.Text && ((fld.EnEditor || (fld.ContentLen <= 0 || fld.ContentLen > 20))))
                                    {
                                        if (fld.DataType == DataType.Photo)
                                            c.Attributes.Add("class", "ell tdimg");
                                        else
                                            c.Attributes.Add("align", "left");
                                    }

                                    // Assigning by index overrides any "align" attribute added
                                    // just above.
                                    if (Fields.IsNumberField(fld))
                                        c.Attributes["align"] = "right";

                                    // Assigning by index replaces a class set above, including
                                    // "ell tdimg". The length test skips values whose HTML is at
                                    // most 2 characters long.
                                    if (fld.DataType == DataType.Text && (fld.ContentLen <= 0 || fld.ContentLen > 20) && valHtml.Length > 2)
                                        c.Attributes["class"] = "ell";
                                }
                            }
                            else  // 系统字段：创建人、修改人
                            {
                                // Builder and LastMender are shown by display name only when real
                                // names are enabled. Otherwise the bound value is left as it is.
                                if (Sys.EnRealName)
                                {
                                    if (f.SortExpression == "Builder")
                                        c.Text = Users.getDisplayName(item.Builder);
                                    else if (f.SortExpression == "LastMender")
                                        c.Text = Users.getDisplayName(item.LastMender);
                                }

                                // 操作列
                                if (string.IsNullOrEmpty(f.SortExpression))
                                {
                                    // When edit protection is on and the record matches the
                                    // security condition, continue leaves the operation cell empty
                                    // for this row.
                                    if ((bool)Items["EditProtected"] && Data.MatchFilter(item, t.SecOptions.Condition))
                                        continue;

                                    // The operation map is built at most once per request when
                                    // getDictOprs succeeds, because it stores the result in Items.
                                    // When it returns null, the lookup is repeated for the next
                                    // row.
                                    Dictionary<int, Operation> dictOprs = Items["DictOprs"] as Dictionary<int, Operation> ?? this.getDictOprs(t.Operations);
                                    Operation opr;
                                    // The map is keyed by grid column index, so each operation
                                    // column shows the single operation assigned to it.
                                    if (dictOprs != null && dictOprs.TryGetValue(i, out opr))
                                    {
                                        // An operation with no condition appears on every row. One
                                        // with a condition appears only on rows that match it.
                                        if (opr.Condition == null || Data.MatchFilter(item, opr.Condition))
                                        {
                                            c.Text = "<a class=\"a_opr\" onclick=\"doOpera('" + opr.ID + "');\">" + opr.Name + "</a>";
                                            c.Attributes["class"] = "nowrap";
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // 格式化指定行/列的样式
                    if (t.ViewSetting.CondFormats != null)
                    {
                        // Formats are applied in list order, so a later matching format overwrites
                        // colours set by an earlier one.
                        foreach (CondFormat cf in t.ViewSetting.CondFormats)
                        {
                            if (Data.MatchFilter(item, cf.Condition))
                            {
                                // An empty FormatRange targets the whole row: the background goes
                                // on the row and the foreground colour on every cell.
                                if (string.IsNullOrEmpty(cf.FormatRange))// 整行
                                {
                                    if (!string.IsNullOrEmpty(cf.BgColor))
                                        r.Style["background-color"] = cf.BgColor;

                                    if(!string.IsNullOrEmpty(cf.ForeColor))
                                        foreach (TableCell tc in r.Cells)
                                            tc.Style["color"] = cf.ForeColor;
                                }
                                else// 指定列
                                {
                                    Field fld = Fields.getField(t.ID, cf.FormatRange);
                                    DataControlField column = this.getColumn(fld);
                                    if (column != null)
                                    {
                                        // The cell index equals the column's position in
                                        // gv.Columns, because each column produces one cell per
                                        // row.
                                        int iFld = gv.Columns.IndexOf(column);
                                        if (!string.IsNullOrEmpty(cf.BgColor))
                                            r.Cells[iFld].Style["background-color"] = cf.BgColor;

                                        if (!string.IsNullOrEmpty(cf.ForeColor))
                                            r.Cells[iFld].Style["color"] = cf.ForeColor;
                                    }
                                }
                            }
                        }
                    }

                    break;
            }
        }

        /// <summary>
        /// Turns the column-index→operation-ID map kept in ViewState into column-index→Operation
        /// objects taken from list. It returns null when either source is missing. IDs not found in
        /// list are dropped, so their columns stay empty.
        /// </summary>
        private Dictionary<int, Operation> getDictOprs(List<Operation> list)
        {
            Dictionary<int, string> dictOprs = this.ViewState["DictOprs"] as Dictionary<int, string>;
            if (list == null || dictOprs == null)
                return null;

            Dictionary<int, Operation> dict = new Dictionary<int, Operation>();
            foreach (KeyValuePair<int, string> kvp in dictOprs)
            {
                Operation opr = list.Find(delegate(Operation o) { return o.ID == kvp.Value; });
                if (opr != null)
                    dict[kvp.Key] = opr;
            }

            // Caching in Items lets GvRowBound reuse the map for the remaining rows of this
            // request.
            Items["DictOprs"] = dict;
            return dict;
        }


        /// <summary>
        /// Runs after every row is bound. When a row is in edit mode, its editor controls are
        /// filled here.
        /// </summary>
        protected void GvDataBound(object sender, EventArgs e)
        {
            if (gv.EditIndex > -1)
                this.BindEditingRow();
        }

        /// <summary>
        /// Deletes the record or records in curObjItemId. A single integer ID takes the first
        /// branch. A comma list takes the second and reports partial success. Any other value,
        /// including an empty string, throws.
        /// </summary>
        protected void DelObjItem(object sender, EventArgs e)
        {
            string strIds = curObjItemId.Value;
            int id;
            if (int.TryParse(strIds, out id))
            {
                Data.delObjItems(t.ID, id.ToString(), subFromFlow);

                gv.EditIndex = -1;
                this.showObjItems();
                this.UpdatePagerBar(sender, null);
            }
            else if (strIds.Contains(","))
            {
                // The number of selected records is the comma count plus one. For example, "3,7,9"
                // gives 2 commas, so selCount is 3. If delCrObjItems reports 2, the popup says 2
                // were deleted and 1 was kept.
                int selCount = Regex.Matches(strIds, "\\,").Count + 1;
                int delCount = Data.delObjItems(t.ID, strIds, subFromFlow);

                gv.EditIndex = -1;
                this.showObjItems();
                this.UpdatePagerBar(sender, null);
                if (selCount > delCount)
                    ScriptManager.RegisterStartupScript(upPager, this.GetType(), "DelPrompt", "ShowMsgPop('已删除" + delCount + "条记录，有" + (selCount - delCount) + "条记录因权限不够或数据保护等原因未被删除。');", true);
            }
            else
                throw new Exception("意外错误，请向软件开发商反馈！");
        }

        /// <summary>
        /// Batch delete from the batch dialog. It deletes either the checked records or every
        /// record in the current result (setting). The dialog is then closed and the operation
        /// buttons are re-added.
        /// </summary>
        protected void DelRows(object sender, EventArgs e)
        {
            if (this.rbSelected.Checked)
            {
                string strIds = curObjItemId.Value;
                if (strIds.Length > 0)
                {
                    int selCount = Regex.Matches(strIds, "\\,").Count + 1;
                    int delCount = Data.delObjItems(t.ID, strIds, subFromFlow);

                    gv.EditIndex = -1;
                    this.showObjItems();
                    this.UpdatePagerBar(sender, null);
                    if (selCount > delCount)
                        ScriptManager.RegisterStartupScript(upPager, this.GetType(), "ShowPrompt", "ShowMsgPop('已删除" + delCount + "条记录，有" + (selCount - delCount) + "条记录因权限不够或数据保护等原因未被删除。');", true);
                }
            }
            else
            {
                // In the all-records branch, the total held in ViewState is the basis for both the
                // permission check and the count of records not deleted.
                int totalCount = (int)ViewState["ItemsCount"];
                if (!Power.EnDataAdmin(t.ID, tp))
                {
                    // For users who are not data administrators, curObjItemId must hold an integer
                    // here. If that integer is below the total, the request is refused before
                    // anything is deleted.
                    int curId = int.Parse(curObjItemId.Value);
                    if (curId < totalCount)
                        throw new Exception("您没有权限删除当前所有记录！");
                }

                // Deletes the records matched by the current query setting rather than an explicit
                // ID list.
                int delCount = Data.delCurObjItems(t.ID, setting, subFromFlow);

                gv.EditIndex = -1;
                this.showObjItems();
                this.UpdatePagerBar(sender, null);
                if (totalCount > delCount)
                    ScriptManager.RegisterStartupScript(upPager, this.GetType(), "ShowPrompt", "ShowMsgPop('已删除" + delCount + "条记录，有" + (totalCount - delCount) + "条记录因权限不够或数据保护等原因未被删除。');", true);

            }

            this.batch.RegisterScript("HideDialog('" + this.batch.ClientHandlerID + "');");
            this.ReAddOperaBtns();
        }

        /// <summary>
        /// Moves the checked records, or the whole current result, to the directory whose ID is
        /// posted as the event argument. A non-integer argument makes int.Parse throw before
        /// anything is moved.
        /// </summary>
        protected void RemoveTo(object sender, EventArgs e)
        {
            string targetDirId = Request.Form[postEventArgumentID];
            if (this.rbSelected.Checked)
            {
                string strIds = curObjItemId.Value;
                if (strIds.Length > 0)
                    Data.MoveToDir(strIds, t.ID, int.Parse(targetDirId));
            }
            else
            {
                Data.MoveToDir(t.ID, int.Parse(targetDirId), this.setting);
            }
            // The success message is registered on every path that does not throw, including the
            // case where no records were selected.
            this.batch.RegisterScript("ShowMsgPop('操作成功！');");
        }

        /// <summary>
        /// Exports records to an Excel file and triggers a client download. Fields left unchecked
        /// in fs are omitted from the export. Either the checked records or the current result
        /// setting is exported.
        /// </summary>
        protected void toExcel(object sender, EventArgs e)
        {
            int tplId = t.ID;

            // The hides collection holds the values of the unselected items in fs. It is passed to
            // the exporter as the set of columns to leave out.
            StringCollection hides = new StringCollection();
            foreach (ListItem item in fs.Items)
                if (!item.Selected)
                    hides.Add(item.Value);

            getData_setting gs;
            if (this.rbSelected.Checked)
            {
                string strIds = curObjItemId.Value;
                List<ObjIndex> idxes = new List<ObjIndex>();
                // Empty entries are removed, so a value such as "4,,9," still yields two indexes.
                // A value that yields none triggers the exception below.
                foreach (string id in strIds.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries))
                    idxes.Add(new ObjIndex(tplId, int.Parse(id)));

                if (idxes.Count == 0)
                    throw new Exception("当前没有选择任何记录！");

                // The export keeps the current sort order but fetches exactly the chosen indexes.
                gs = new getData_setting(GettingDataWay.GetByIndexes, idxes, setting.SortSetting, true, int.MaxValue, 0, true);
                gs.Description = t.Name + "(部分)";
            }
            else
                gs = setting;

            FileInfo fi = ExcelHelper.ToExcel(tplId, gs, hides, false, false);
            // Only the file name is sent to the client, which downloads it from the TempData
            // location.
            batch.RegisterScript("down('" + fi.Name + "',null,'TempData');");

            this.ReAddOperaBtns();
        }

        private void UpdateLayoutMenu()
        {
            ui.UpdatePanelContent(this.layouts, getLayoutsMenuHtml());
        }

        /// <summary>
        /// Puts the row for curObjItemId into edit mode. Rebinding raises GvDataBound, which binds
        /// the editors because EditIndex is now set. The client callback then runs.
        /// </summary>
        protected void InPlaceEdit(object sender, EventArgs e)
        {
            GridViewRow r = getCurrentRow();

            this.gv.EditIndex = r.RowIndex;
            this.showObjItems();

            ScriptManager.RegisterStartupScript(this.upObjs, this.GetType(), "InPlaceEdited", "InPlaceEdited();", true);
        }

        /// <summary>
        /// 如果当前行不可见或不存在于当前页则抛出异常
        /// </summary>
        private GridViewRow getCurrentRow()
        {
            // Rows are matched by comparing the grid's data key, as a string, with the raw
            // hidden-field value. An ID on another page, or one written differently, is not found.
            foreach (GridViewRow r in gv.Rows)
            {
                if (r.RowType == DataControlRowType.DataRow)
                {
                    int i = (int)gv.DataKeys[r.RowIndex].Value;
                    if (i.ToString() == curObjItemId.Value)
                        return r;
                }
            }
            throw new Exception("正在操作的行已不存在!");
        }

        /// <summary>
        /// Saves the row being edited. Each editable field is read from its editor control,
        /// validated and assigned to the record. Any exception in this loop or in the checks after
        /// it stops the method before saveObjItem, so nothing is written. When no row is in edit
        /// mode, the grid and pager are simply refreshed.
        /// </summary>
        protected void UpdateRow(object sender, EventArgs e)
        {
            if (this.gv.EditIndex > -1)
            {
                GridViewRow r = this.getCurrentRow();

                // The record ID comes from the rid attribute that GvRowBound wrote on the row.
                int ItemID = int.Parse(r.Attributes["rid"]);
                ObjItem item = Data.getObjItem(t.ID, ItemID, true);
                
                if (item == null)
                    throw new Exception("要更新的记录已不存在!可能已被删除。");

                DateTime now = DateTime.Now;

                Dictionary<Field, AutoComplete> dictAC = new Dictionary<Field, AutoComplete>();
                // The loop iterates over a copy of the keys, so assigning item.Data[f] inside it
                // does not change the collection being enumerated.
                List<Field> fs = new List<Field>(item.Data.Keys);
                foreach (Field f in fs)
                {
                    // GUID and dynamic fields are never taken from the form. Dynamic values are
                    // reloaded after saving.
                    if (f.DataType == DataType.GUID || f.IsDynamicType)
                        continue;

                    // Editors are named "C" plus the field ID. Query and Variable fields have no
                    // such control, so they are not skipped when it is missing.
                    Control c = r.FindControl("C" + f.ID);
                    if (c == null 
                        && f.DataType != DataType.Query 
                        && f.DataType != DataType.Variable)
                        continue;

                    // A field whose case does not set a value keeps null, and the null checks
                    // below then apply to it.
                    object objVal = null;
                    switch (f.DataType)
                    {
                        case DataType.Text:
                            TextBox tb = (TextBox)c;
                            string tVal = tb.Text.Trim();
                            // Text must match the field's rule. Unprintable characters are
                            // replaced before storing.
                            if (!Comm.IsMatchRule(tVal, f.Regex, f.DataType))
                                throw new Exception(f.Name + "字段的输入不符合规范！");

                            objVal = Util.ReplaceUnprintableChars(tVal);
                            break;
                        case DataType.Numeric:
                            TextBox tbNum = (TextBox)c;
                            tVal = tbNum.Text.Trim();
                            // An empty numeric entry stays null. It is accepted only if the field
                            // allows nulls.
                            if (tVal != "")
                            {
                                if (!Comm.IsMatchRule(tVal, f.Regex, f.DataType))
                                    throw new Exception(f.Name + "字段输入的数值超出了允许的范围！");

                                try
                                {
                                    objVal = double.Parse(tVal);
                                }
                                catch (Exception ex)
                                {
                                    throw new Exception(f.Name + "字段输入了错误的数据：" + ex.Message);
                                }
                            }
                            break;
                        case DataType.DateTime:
                            TextBox tbDateTime = (TextBox)c;
                            if (tbDateTime.Text != "")
                            {
                                try
                                {
                                    objVal = DateTime.Parse(tbDateTime.Text);
                                }
                                catch (Exception ex)
                                {
                                    throw new Exception(f.Name + "字段输入了错误的数据：" + ex.Message);
                                }
                            }
                            break;
                        case DataType.SingleList:
                            DropDownList ddl = (DropDownList)c;
                            objVal = ddl.SelectedValue;
                            break;
                        case DataType.MultipleList:
                            CheckBoxList cbl = (CheckBoxList)c;
                            // The selected values are joined with "|". For example, if A and C are
                            // checked, the loop gives "A|C|" and the trim gives "A|C". With
                            // nothing checked the value is an empty string.
                            tVal = "";
                            foreach (ListItem li in cbl.Items)
                                if (li.Selected)
                                    tVal += li.Value + "|";

                            objVal = tVal.TrimEnd("|".ToCharArray());
                            break;
                        case DataType.YesNo:
                            CheckBox cb = (CheckBox)c;
                            objVal = cb.Checked;
                            break;
                        case DataType.Photo:
                        case DataType.File:
                        case DataType.ExtendText:
                        case DataType.Encrypt:
                            break;
                        case DataType.Query:
                            Control textCtl = r.FindControl("textBox" + f.ID);
                            Control urlCtl = r.FindControl("urlBox" + f.ID);
                            // If either Query editor is missing, the field is skipped and its
                            // stored value is left unchanged.
                            if (textCtl == null || urlCtl == null)
                                continue;

                            string link = ((TextBox)textCtl).Text.Trim();
                            // 防止恶意脚本
                            link = Util.ReplaceUnprintableChars(link);

                            string url = ((TextBox)urlCtl).Text.Trim();
                            // A Query value can be cleared by blanking both boxes. Link text
                            // without an address is rejected.
                            if (link == "" && url == "")
                                objVal = "";
                            else
                            {
                                if (url == "")
                                    throw new Exception("字段“" + f.Name + "”必须输入链接地址！");

                                // Stored as the address, then "|", then the text. For example,
                                // address "a.htm" and text "Home" give "a.htm|Home".
                                objVal = url + "|" + link;
                            }
                            break;
                        case DataType.SplitText:
                            TextBox tbST = (TextBox)c;
                            string strST = tbST.Text.Trim();

                            // Validation is delegated to the field's SpecialText argument and
                            // throws on invalid input. The trimmed text is stored unchanged.
                            ui.ValidateSpecialText(strST, (SpecialText)f.Argument, f.Name, f.AllowNull);
                            objVal = strST;
                            break;
                        case DataType.Variable:
                            VarSetting vs = (VarSetting)f.Argument;
                            // Variables not set to update on edit keep their stored value.
                            if (!vs.UpdateOnEdit)
                                continue;
                            // A CurrentTime variable gets the same timestamp that is passed to
                            // saveObjItem, so every such field in one save has the same time.
                            objVal = Data.getVariableValue(vs.VariableType, vs.VariableType == Variable.CurrentTime ? (object)now : vs.Argument);
                            break;
                    }

                    // Required fields reject null and the empty string. A false YesNo value or a
                    // numeric 0 passes.
                    if (!f.AllowNull)
                    {
                        bool isNull = false;
                        if (objVal == null)
                            isNull = true;
                        else if (objVal.GetType() == typeof(string) && (string)objVal == string.Empty)
                            isNull = true;
                        if (isNull)
                            throw new Exception(f.Name + "项必须填写！");
                    }

                    // The duplicate check excludes this record's own ID, so saving an unchanged
                    // value does not count as a repeat.
                    if (!f.AllowRepeat && Data.IsRepeated(f, Util.ObjectToString(objVal), item.ID))
                        throw new Exception(f.Name + "项被设置为不允许重复值，而当前值已存在！");

                    item.Data[f] = objVal;

                    // Fields whose auto-complete values must come from their source are collected
                    // here and checked together after the loop.
                    if (f.AutoComplete != null && f.AutoComplete.Value.LimitInSource)
                        dictAC.Add(f, f.AutoComplete.Value);
                }

                // A non-empty result is a field name whose value is not in its auto-complete
                // source.
                string notMatch = Data.CheckAcLimit(dictAC, item);
                if (!string.IsNullOrEmpty(notMatch))
                    throw new Exception("字段“" + notMatch + "”的值无效！");

                DropDownList ddlSecLevel = (DropDownList)r.FindControl("ddlSecLevel");
                // The security level is set only when the row's editor includes a level dropdown.
                if (ddlSecLevel != null)
                    item.SecLevel = byte.Parse(ddlSecLevel.SelectedValue);

                Data.saveObjItem(item, null, null, now);

                if (Sys.EnOperaLog)
                    Users.OperaLog("修改《" + t.Name + "》：" + Data.getIdenString(t, item, true, true));

                // If any field is dynamic, the record is reloaded once after saving, so the cache
                // and grid show the recomputed values.
                foreach (Field f in item.Data.Keys)
                {
                    if (f.IsDynamicType)
                    {
                        item = Data.getObjItem(item.TempletId, item.ID, true);
                        break;
                    }
                }
                this.gv.EditIndex = -1;
                // This flag is set in Items only on a successful save.
                Items["UpdateFooter"] = true;
                Data.UpdateCache(item);
                this.showObjItems();

                // The no-cache headers keep the response to a save from being cached by the
                // browser.
                Response.Cache.SetCacheability(HttpCacheability.NoCache);
                Response.Cache.SetNoStore();
            }
            else
            {
                this.showObjItems();
                this.UpdatePagerBar(null, null);
            }
        }

        protected void CancelChange(object sender, EventArgs e)
        {
            this.gv.EditIndex = -1;
            this.showObjItems();
        }

        /// <summary>
        /// On postbacks, InitTable is scheduled with setTimeout(…, 0). It therefore runs after the
        /// current script finishes rather than during the startup script.
        /// </summary>
        protected void TablePreRender(object sender, EventArgs e)
        {
            if (this.IsPostBack)
                ScriptManager.RegisterStartupScript(this.upObjs, this.GetType(), "InitTable", "setTimeout(InitTable,0);", true);
        }

        /// <summary>
        /// Opens the related-data query dialog for the field in curFieldId. The target template
        /// list is filled only the first time, when it is still empty. Later openings only refresh
        /// the comment text.
        /// </summary>
        protected void ToQuery(object sender, EventArgs e)
        {
            int fieldId = int.Parse(this.curFieldId.Value);
            Field f = Fields.getFieldById(fieldId);

            if (this.tarTemplets.Items.Count == 0)
            {
                List<Templet> ts = Templets.getTemplets(OperatePower.Read, false);
                if (f.AutoComplete != null)
                {
                    // The template referenced by the field's auto-complete, if it is readable, is
                    // moved to the top of the list.
                    Templet tFirst = ts.Find(delegate(Templet tt) { return tt.ID == f.AutoComplete.Value.RelatedTempletID; });
                    if (tFirst != null)
                    {
                        ts.Remove(tFirst);
                        ts.Insert(0, tFirst);
                    }
                }
                // The current template is always placed last. Insert at Count appends it even when
                // Remove found nothing to remove. For example, [A, T, B] becomes [A, B, T].
                ts.Remove(t);
                ts.Insert(ts.Count, t);

                this.tarTemplets.DataSource = ts;
                this.tarTemplets.DataTextField = "Name";
                this.tarTemplets.DataValueField = "ID";
                this.tarTemplets.DataBind();
                Util.LimitDdlWidth(this.tarTemplets, 145);
            }
            else
                this.query.RegisterScript("setComment('" + f.Name + "');");

            this.query.RegisterScript("queryShown();");
            this.query.Show();
        }

        /// <summary>
        /// Fills the target-field list for the chosen template. It excludes Auto, SysFixed, Query
        /// and Variable fields. The field that the source field's auto-complete points to is moved
        /// first when it belongs to this template's table.
        /// </summary>
        protected void BindQueryFields(object sender, EventArgs e)
        {
            int tplId = int.Parse(this.tarTemplets.SelectedValue);
            List<Field> fs = Fields.getFields(tplId, true, true);
            // Fields of these four kinds cannot be the target of a related-data query.
            fs = fs.FindAll(delegate(Field f) {
                return f.DataType != DataType.Auto
                    && f.DataType != DataType.SysFixed
                    && f.DataType != DataType.Query
                    && f.DataType != DataType.Variable;
            });

            int fieldId = int.Parse(this.curFieldId.Value);
            Field ff = Fields.getFieldById(fieldId);
            if (ff.AutoComplete != null && ff.AutoComplete.Value.TempletTable == (string)Templets.getAttribute(tplId, "TableName"))
            {
                Field f = fs.Find(delegate(Field ffff) {
                    return ffff.ID == ff.AutoComplete.Value.FieldID;
                });
                if (f != null)
                {
                    fs.Remove(f);
                    fs.Insert(0, f);
                }
            }

            this.queryFields.DataSource = fs;
            this.queryFields.DataTextField = "Name";
            this.queryFields.DataValueField = "ID";
            this.queryFields.DataBind();
            // When no field qualifies, a placeholder item with an empty value is shown instead of
            // an empty list.
            if (this.queryFields.Items.Count == 0)
                this.queryFields.Items.Insert(0, new ListItem("-无合适的字段-", ""));
            Util.LimitDdlWidth(this.queryFields, 145);

            this.query.RegisterScript("setComment('" + ff.Name + "');");
            queryFields.Attributes["onchange"] = "setComment('" + ff.Name + "');";
        }

        /// <summary>
        /// Finds the target-template records related to the source field's values. It uses either
        /// the checked records or, when srcIds is null, the whole source range. The resulting
        /// indexes are cached and the page navigates to the table view to show them.
        /// </summary>
        protected void ExecQuery(object sender, EventArgs e)
        {
            int fieldIdSrc;
            if (!int.TryParse(curFieldId.Value, out fieldIdSrc))
                throw new Exception("无效的选择！");

            int tplIdTarget = int.Parse(this.tarTemplets.SelectedValue);
            int fieldIdTarget = int.Parse(this.queryFields.SelectedValue);
            List<ObjIndex> srcIds = null;

            // Only the "Selected" range builds an explicit source list. Any other choice passes
            // null.
            if (this.ddlRange.SelectedValue == "Selected")
            {
                string strIds = curObjItemId.Value;
                string[] ids = strIds.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                if (ids.Length == 0)
                    throw new Exception("当前没有选择任何记录！");

                srcIds = new List<ObjIndex>();
                foreach (string id in ids)
                    srcIds.Add(new ObjIndex(this.t.ID, int.Parse(id)));
            }

            // No related records produces an exception instead of navigating to an empty view.
            Records ots = Data.GetObjIndexes(fieldIdSrc, tplIdTarget, fieldIdTarget, srcIds);
            List<ObjIndex> indexes = ots.ToIndexes();
            if (indexes == null || indexes.Count == 0)
                throw new Exception("没有任何相关数据！");

            getData_setting gs = new getData_setting(GettingDataWay.GetByIndexes, indexes);
            gs.Description = "关联数据";

            // The indexes are cached with the new setting before navigating, so the table view can
            // load them.
            Data.CacheObjIndexes(indexes, gs);

            ui.ToViewPage(DataViews.Table);
        }

        /// <summary>
        /// The quick-filter button toggles behaviour by its caption. When it reads "取消筛选", the last
        /// filter is cancelled. Otherwise the filter panel is built and shown.
        /// </summary>
        protected void ShowFastFilter(object sender, EventArgs e)
        {
            HtmlInputButton btn = (HtmlInputButton)sender;
            if (btn.Value == "取消筛选")
            {
                this.CanelLastFilter(null, null);
            }
            else
            {
                this.BuildFilterUI(t);
                this.lbUndo.Visible = this.setting.Filters != null && this.setting.Filters.Count > 0;
                // When the undo link is visible, the panel is pulled up 16px. When the link is
                // hidden, the style is cleared.
                this.mf.Style["margin-top"] = this.lbUndo.Visible ? "-16px" : "";

                this.ft.Show();
            }
        }
    }
}
