/*
 * Code-behind for a table view's batch tools: it saves up to five conditional formats, builds an
 * editor for one chosen field, and writes the entered value to the selected records or to the
 * whole current view. It also sends mail or SMS to addresses or numbers read from a field, saves
 * the current query as a shortcut, and renders the layouts menu. The methods share the page's
 * table `t`, the query `setting`, the permission object `tp`, and the `rbSelected`/`curObjItemId`
 * pair that picks the scope. SetEditControls must run for the chosen field before BatchUpdate,
 * because both branch on the same DataType and option-count rules to decide which control holds
 * the value.
 */
using System;
using System.IO;
using System.Text;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Web.SessionState;
using System.Text.RegularExpressions;
using System.Web.Script.Serialization;

namespace velleno.web {
    public partial class table : MyPage, IRequiresSessionState {
        //设置条件格式
        protected void SaveCondFmt(Object sender, EventArgs e) {
            // The list is replaced, not merged, so any unchecked slot is dropped, and with no slot
            // checked an empty list is saved, which clears every format. A throw below stops the
            // method before Templets.Update, so nothing is persisted, though the in-memory list is
            // already partly rebuilt.
            t.ViewSetting.CondFormats = new List<CondFormat>();
            CondFormat cf;
            if (cbFmt1.Checked) {
                cf = new CondFormat();
                // Each slot's filter condition is read from the session key matching its number,
                // fmtCond1 through fmtCond5, so the slot number and the key must stay paired.
                cf.Condition = (Filter)Session["fmtCond1"];
                cf.FormatRange = ddlFmt1.SelectedValue;
                cf.BgColor = tbColor1.Text.Trim();
                cf.ForeColor = tbForeColor1.Text.Trim();
                cf.AtTop = cbTop1.Checked;
                // A checked slot must carry at least one effect: a background colour, a foreground
                // colour or pinning to the top. A slot with only AtTop set passes this check.
                if (String.IsNullOrEmpty(cf.BgColor) && String.IsNullOrEmpty(cf.ForeColor) && !cf.AtTop) {
                    throw new Exception("条件格式一，尚未设置有效的格式！");
                }
                t.ViewSetting.CondFormats.Add(cf);
            }
            if (cbFmt2.Checked) {
                cf = new CondFormat();
                cf.Condition = (Filter)Session["fmtCond2"];
                cf.FormatRange = ddlFmt2.SelectedValue;
                cf.BgColor = tbColor2.Text.Trim();
                cf.ForeColor = tbForeColor2.Text.Trim();
                cf.AtTop = cbTop2.Checked;
                if (String.IsNullOrEmpty(cf.BgColor) && String.IsNullOrEmpty(cf.ForeColor) && !cf.AtTop) {
                    throw new Exception("条件格式二，尚未设置有效的格式！");
                }
                t.ViewSetting.CondFormats.Add(cf);
            }
            if (cbFmt3.Checked) {
                cf = new CondFormat();
                cf.Condition = (Filter)Session["fmtCond3"];
                cf.FormatRange = ddlFmt3.SelectedValue;
                cf.BgColor = tbColor3.Text.Trim();
                cf.ForeColor = tbForeColor3.Text.Trim();
                cf.AtTop = cbTop3.Checked;
                if (String.IsNullOrEmpty(cf.BgColor) && String.IsNullOrEmpty(cf.ForeColor) && !cf.AtTop) {
                    throw new Exception("条件格式三，尚未设置有效的格式！");
                }
                t.ViewSetting.CondFormats.Add(cf);
            }
            if (cbFmt4.Checked) {
                cf = new CondFormat();
                cf.Condition = (Filter)Session["fmtCond4"];
                cf.FormatRange = ddlFmt4.SelectedValue;
                cf.BgColor = tbColor4.Text.Trim();
                cf.ForeColor = tbForeColor4.Text.Trim();
                cf.AtTop = cbTop4.Checked;
                if (String.IsNullOrEmpty(cf.BgColor) && String.IsNullOrEmpty(cf.ForeColor) && !cf.AtTop) {
                    throw new Exception("条件格式四，尚未设置有效的格式！");
                }
                t.ViewSetting.CondFormats.Add(cf);
            }
            if (cbFmt5.Checked) {
                cf = new CondFormat();
                cf.Condition = (Filter)Session["fmtCond5"];
                cf.FormatRange = ddlFmt5.SelectedValue;
                cf.BgColor = tbColor5.Text.Trim();
                cf.ForeColor = tbForeColor5.Text.Trim();
                cf.AtTop = cbTop5.Checked;
                if (String.IsNullOrEmpty(cf.BgColor) && String.IsNullOrEmpty(cf.ForeColor) && !cf.AtTop) {
                    throw new Exception("条件格式五，尚未设置有效的格式！");
                }
                t.ViewSetting.CondFormats.Add(cf);
            }

            // Saving comes only after all five slots validate. The view then resets to the first
            // page so the new formats are applied from the start of the results.
            Templets.Update(t);
            fmt.Hide();
            setting.PageIndex = 0;
            ToPage(btnFirst, null);
        }

        //设置批量更新的编辑控件
        protected void SetEditControls(Object sender, EventArgs e) {
            // An id above zero is a field id, and zero or below selects the security-level entry
            // handled in the final else branch. The same convention is read again in BatchUpdate.
            int id = int.Parse(fsUpdate.SelectedValue);
            // This resets to the plain confirm script on every call; the rich-editor branch below
            // overrides it.
            btnUpdate.OnClientClick = "return doConfirm();";

            // These values act as the characters per row and the maximum row count for multi-line
            // text boxes, used in the row calculation below.
            double cols = 50;
            double rows = 8;

            if (id > 0) {
                // The single text box `_tb` is reused for every field type, so handlers and limits
                // set for a previously chosen field are cleared first, or they would carry over to
                // the new one.
                string[] eventAtts = { "onclick", "ondblclick", "acfid", "chars", "count" };
                foreach (string att in eventAtts) { //移除不必要的编辑功能事件属性。
                    _tb.Attributes.Remove(att);
                }

                _tb.MaxLength = 0;
                _tb.Text = "";
                _tb.TextMode = TextBoxMode.SingleLine;
                _tb.ToolTip = null;

                // Every editor is hidden first and exactly the one matching the field's type is
                // shown, which keeps the visibility in line with what BatchUpdate reads.
                ui.SetVisibility(false, _cb, _cbl, _ck, ddlspan, _rbl, _tb, _uploader, _hl);
                Field f = Fields.getFieldById(id);
                DataType dt = f.DataType;
                switch (dt) {
                    case DataType.自由文本:
                    case DataType.智能文本:
                    // A free-text field with the editor enabled uses `_ck`. Its client click first
                    // copies the editor's content back into the element via UpdateEditorElement,
                    // so the posted text is current.
                    if (f.DataType == DataType.自由文本 && f.EnEditor) {
                        _ck.Visible = true;
                        _ck.Text = f.DefaultVal;
                        btnUpdate.OnClientClick = "UpdateEditorElement('" + _ck.ClientID +
                            "');return doConfirm();";
                        batch.RegisterScript("MakeEditor('#" + _ck.ClientID + "', 'Min', 112, false, false);");
                    }
                    else {
                        _tb.Visible = true;
                        if (f.DataType == DataType.自由文本) {
                            _tb.Text = f.DefaultVal;
                            if (f.ContentLen > 0) {
                                // Long limits get a multi-line box whose height follows the
                                // length. For example, ContentLen 120 gives ceil(120 / 50) = 3
                                // rows, and ContentLen 1000 gives 20, capped to 8. Short limits
                                // keep a single line with MaxLength enforced.
                                if (f.ContentLen > cols) {
                                    _tb.TextMode = TextBoxMode.MultiLine;
                                    _tb.Rows = (int)Math.Min(rows, Math.Ceiling(f.ContentLen / cols));
                                }
                                else {
                                    _tb.MaxLength = f.ContentLen;
                                }
                            }
                            else {
                                // A ContentLen of zero or less means no limit, so the box gets the
                                // full 8 rows and no MaxLength.
                                _tb.TextMode = TextBoxMode.MultiLine;
                                _tb.Rows = (int)rows;
                            }
                        }
                        else {
                            SpecialText st = (SpecialText)f.Argument;
                            if (st == SpecialText.MobileNumber) {
                                // Mobile fields get a fixed MaxLength of 12 here instead of the
                                // field length.
                                _tb.MaxLength = 12;
                            }
                            else {
                                _tb.MaxLength = f.ContentLen;
                            }
                        }
                        if (f.DataType == DataType.智能文本) {
                            // 智能文本 fields get name-based autocomplete chosen by their SpecialText
                            // argument. Both text kinds then get the field's general autocomplete
                            // setup.
                            ui.SetAutoCompleteNames(_tb, (SpecialText)f.Argument);
                        }
                        ui.SetAutoComplete(_tb, f, false);
                    }
                    break;
                    case DataType.Numeric:
                    _tb.Visible = true;
                    _tb.Text = f.DefaultVal;
                    break;
                    case DataType.DateTime:
                    _tb.Visible = true;
                    if (!String.IsNullOrEmpty(f.DefaultVal)) {
                        // The default "now", compared case-insensitively, is expanded to the
                        // current time formatted for the field's DateTimeType. Any other default
                        // is shown as written.
                        if (f.DefaultVal.ToLower() == "now") {
                            _tb.Text = Time.getTimeText(DateTime.Now, f.DateTimeType);
                        }
                        else {
                            _tb.Text = f.DefaultVal;
                        }
                    }
                    // The date picker is given the same format string the field uses, so picked
                    // values match what Time formats elsewhere.
                    _tb.Attributes["onclick"] = "WdatePicker({dateFmt:'" + Time.getFormat(f.DateTimeType, false) + "'});";
                    break;
                    case DataType.单选:
                    // More than five options switch from a radio list to a dropdown. BatchUpdate
                    // uses the same threshold to choose which control to read, so the two must
                    // change together.
                    if (f.Options.Count > 5) {
                        ddlspan.Visible = true;
                        ddltext.Text = f.Name + "：";
                        _ddl.DataSource = f.Options;
                        _ddl.DataBind();
                        if (f.AllowNull) {
                            // The blank item is added after binding, so it is appended at the end
                            // of the options and lets a nullable field be set to empty.
                            _ddl.Items.Add(new ListItem("", ""));
                        }
                        Util.TrySetListValue(_ddl, f.DefaultVal);
                    }
                    else {
                        _rbl.Visible = true;
                        _rbl.DataSource = f.Options;
                        _rbl.DataBind();
                        if (!String.IsNullOrEmpty(f.DefaultVal)) {
                            // Assigning a SelectedValue that is not among the items throws in
                            // ASP.NET. The catch leaves the list without a selection when the
                            // default no longer matches an option.
                            try {
                                _rbl.SelectedValue = f.DefaultVal;
                            }
                            catch {
                            }
                        }
                        else {
                            _rbl.ClearSelection();
                        }
                    }
                    break;
                    case DataType.MultipleList:
                    _cbl.Visible = true;
                    _cbl.DataSource = f.Options;
                    _cbl.DataBind();
                    if (!String.IsNullOrEmpty(f.DefaultVal)) {
                        // Multi-select defaults are pipe-delimited, and empty pieces from leading
                        // or trailing pipes are skipped. For example, "|a|b|" selects a and b, and
                        // unknown values are ignored.
                        string[] opts = f.DefaultVal.Split('|');
                        foreach (string opt in opts) {
                            if (opt != "") {
                                ListItem item = _cbl.Items.FindByValue(opt);
                                if (item != null) {
                                    item.Selected = true;
                                }
                            }
                        }
                    }
                    else {
                        _cbl.ClearSelection();
                    }
                    break;
                    case DataType.YesNo:
                    _cb.Visible = true;
                    _cb.Text = f.Name;
                    if (!String.IsNullOrEmpty(f.DefaultVal)) {
                        try {
                            // An unparsable default, anything but true or false, is ignored and
                            // the checkbox keeps its current state.
                            _cb.Checked = bool.Parse(f.DefaultVal);
                        }
                        catch {
                        }
                    }
                    break;
                    case DataType.数学公式:
                    break;
                    case DataType.窗体计算:
                    break;
                    case DataType.网络图片:
                    case DataType.Variable:
                    _uploader.Visible = true;
                    _uploader.ClearFiles();
                    // The same uploader serves both types. OnlyPhotos restricts it to images for
                    // 网络图片, and BatchUpdate later uses the flag to pick the destination folder.
                    _uploader.OnlyPhotos = (dt == DataType.网络图片);
                    break;
                    case DataType.自动超链接:
                    _hl.Visible = true;
                    if (!String.IsNullOrEmpty(f.DefaultVal)) {
                        // Hyperlink defaults are stored as "url|text". A value without a pipe is
                        // taken as the URL alone, with empty link text.
                        string[] vals = f.DefaultVal.Split('|');
                        if (vals.Length > 1) {
                            _tbUrl.Text = vals[0];
                            _tbText.Text = vals[1];
                        }
                        else {
                            _tbUrl.Text = vals[0];
                            _tbText.Text = "";
                        }
                    }
                    break;
                    case DataType.地理坐标:
                    break;
                    case DataType.Variable:
                    _tb.Visible = true;
                    VarSetting sp = (VarSetting)f.Argument;
                    _tb.Text = Data.getVariableValue(sp.VariableType, sp.Argument);
                    if (sp.VariableType == Variable.当前用户账号) {
                        _tb.Attributes["acfid"] = "UserIdenName";
                    }
                    else if (sp.VariableType == Variable.当前用户身份) {
                        _tb.Attributes["acfid"] = "UserRealName";
                    }
                    break;
                }
            }
            else {
                // The security-level branch reuses the dropdown `_ddl` filled with level values.
                // BatchUpdate reads these as a byte under DataType.Attribute.
                ui.SetVisibility(false, _cb, _cbl, _ck, _rbl, _tb, _uploader, _hl);
                ddlspan.Visible = true;
                ddltext.Text = "保密级别：";
                ui.BindSecLevelList(_ddl);
            }

            // The field selector widens to fit the chosen item's text. For example, a text width
            // of 30 gives 56px, width 100 gives 126px, and width 200 is capped at 150px; below 36
            // no width is set.
            int width = Util.getStringWidth(fsUpdate.SelectedItem.Text) + 26;
            if (width >= 36) {
                fsUpdate.Style["width"] = Math.Min(150, width).ToString() + "px";
            }
            editArea.Style["padding"] = (!_ck.Visible ? "2px" : "2px 0 0");

            // On a partial postback the client-side batch-update setup must be re-run, because the
            // update panel's markup was replaced.
            if (IsPostBack) {
                ScriptManager.RegisterStartupScript(upBu, this.GetType(), "addScript", "InitBatchUpdate();", true);
            }
        }

        protected void BatchUpdate(Object sender, EventArgs e) {
            int affected = 0;
            int id = int.Parse(fsUpdate.SelectedValue);
            // `ddlValue` picks the update mode. A value of 0, or the security-level entry, takes
            // the explicit-value path below, and anything else is passed as `pos` to the other
            // Data.BatchUpdate overload with no input read.
            int pos = int.Parse(ddlValue.SelectedValue);
            object nv = null;
            Field f;
            if (id > 0) {
                f = Fields.getFieldById(id);
            }
            else {
                // An id of 0 or less denotes the security-level entry, which is tied to the
                // table's SecLevel base attribute field.
                f = Fields.getField(t.ID, BaseAttribute.SecLevel.ToString());
            }
            object start;

            // In selected mode `curObjItemId` carries the chosen record ids, and an empty value
            // stops the update. Otherwise the update targets the current view and is passed as
            // "Current".
            if (rbSelected.Checked) {
                string lps = curObjItemId.Value;
                if (lps.Length == 0) {
                    throw new Exception("当前没有选择任何记录！未更新数据。");
                }
                start = lps;
            }
            else {
                // Users without AdminMadeByOther may update the whole view only if the count
                // posted in `curObjItemId` is at least the view's item count kept in ViewState, so
                // a smaller count is rejected.
                if (!tp.AdminMadeByOther) {
                    int count = int.Parse(curObjItemId.Value);
                    if (count < (int)ViewState["ItemsCount"]) {
                        throw new Exception("您没有权限更新当前所有记录！");
                    }
                }
                start = "Current";
            }
            if (pos == 0 || id == 0) {
                switch (f.DataType) {
                    case DataType.自由文本:
                    string sv;
                    if (f.DataType == DataType.自由文本 && f.EnEditor) {
                        sv = _ck.Text;
                    }
                    else {
                        sv = _tb.Text.Trim();
                    }
                    // The length limit is checked on the trimmed input before unprintable
                    // characters are replaced. For editor content it counts the raw markup text.
                    if (f.ContentLen > 0 && sv.Length > f.ContentLen) {
                        throw new Exception("输入的内容长度超出了字段限制（" + f.ContentLen + "）！");
                    }
                    if (f.DataType == DataType.自由文本 && !Comm.IsMatchRule(sv, f.Regex, f.DataType)) {
                        throw new Exception(f.Name + "字段的输入不符合规范！");
                    }
                    nv = Util.ReplaceUnprintableChars(sv);
                    break;
                    case DataType.Numeric:
                    sv = _tb.Text.Trim();
                    // Empty numeric input leaves `nv` null, which the required check below rejects
                    // when the field does not allow nulls. Non-empty input must pass the field's
                    // rule before it is parsed.
                    if (sv != "") {
                        if (!Comm.IsMatchRule(sv, f.Regex, f.DataType)) {
                            throw new Exception("输入的数值超出了允许的范围！");
                        }
                        else {
                            try {
                                nv = double.Parse(sv);
                            }
                            catch (Exception) {
                                throw new Exception("输入无效！");
                            }
                        }
                    }
                    break;
                    case DataType.DateTime:
                    // An empty date leaves `nv` null. Anything else must parse with the server's
                    // culture settings.
                    if (!String.IsNullOrEmpty(_tb.Text)) {
                        try {
                            nv = DateTime.Parse(_tb.Text);
                        }
                        catch (Exception) {
                            throw new Exception("输入无效！");
                        }
                    }
                    break;
                    case DataType.单选:
                    if (f.Options.Count > 5) {
                        nv = _ddl.SelectedValue;
                    }
                    else {
                        nv = _rbl.SelectedValue;
                    }
                    break;
                    case DataType.MultipleList:
                    // Selected values are stored wrapped in pipes, so choosing a and b gives
                    // "|a|b|". With nothing selected the lone "|" becomes an empty string.
                    sv = "|";
                    foreach (ListItem item in _cbl.Items) {
                        if (item.Selected) {
                            sv += item.Value + "|";
                        }
                    }
                    if (sv == "|") { sv = ""; }
                    nv = sv;
                    break;
                    case DataType.YesNo:
                    nv = _cb.Checked;
                    break;
                    case DataType.数学公式:
                    throw new Exception("意外的数据类型！");
                    case DataType.窗体计算:
                    throw new Exception("意外的数据类型！");
                    case DataType.网络图片:
                    case DataType.Variable:
                    sv = "";
                    // Each upload is stored as "original name#stored name", joined by pipes, with
                    // the trailing pipe removed. With no files the value is empty.
                    foreach (UploadedFileInfo info in _uploader.Files) {
                        sv += info.OriName + "#" + info.FullName + "|";
                    }
                    nv = sv.TrimEnd('|');
                    break;
                    case DataType.自动超链接:
                    string o = _tbText.Text.Trim();
                    string u = _tbUrl.Text.Trim();
                    o = Util.ReplaceUnprintableChars(o);
                    // Clearing both text and URL empties the field, text without a URL is refused,
                    // and the stored form is "url|text", the same shape SetEditControls splits.
                    if (o == "" && u == "") {
                        nv = "";
                    }
                    else if (u == "") {
                        throw new Exception("必须输入链接地址！");
                    }
                    else {
                        nv = u + "|" + o;
                    }
                    break;
                    case DataType.地理坐标:
                    throw new Exception("意外的数据类型！");
                    case DataType.智能文本:
                    sv = _tb.Text.Trim();
                    // Validation of special text, such as mobile numbers, is delegated with the
                    // field name and its null rule.
                    ui.ValidateSpecialText(sv, (SpecialText)f.Argument, f.Name, f.AllowNull);
                    nv = sv;
                    break;
                    case DataType.Variable:
                    sv = _tb.Text.Trim();
                    if (sv == "") {
                        throw new Exception("该字段必须输入一个值！");
                    }
                    VarSetting vs = (VarSetting)f.Argument;
                    Variable var = vs.VariableType;
                    switch (var) {
                        case Variable.当前用户账号:
                        // A lookup returning an ID of zero or less counts as an unknown user. The
                        // second call passes true, which its message ties to also accepting a
                        // user's real name.
                        if (Users.getUserInfo(sv, false).ID <= 0) {
                            throw new Exception("\"" + sv + "\"不是一个有效的用户名！");
                        }
                        break;
                        case Variable.当前用户身份:
                        if (Users.getUserInfo(sv, true).ID <= 0) {
                            throw new Exception("\"" + sv + "\"不是一个有效的用户名或用户实名！");
                        }
                        break;
                        case Variable.当前用户角色:
                        break;
                        case Variable.UserIP:
                        if (!Util.RegexValidate(Util.ValidateType.IP, sv, null, true)) {
                            throw new Exception("\"" + sv + "\"不是一个有效的IP地址！");
                        }
                        break;
                        case Variable.Now:
                        if (!Util.IsDateTime(sv)) {
                            throw new Exception("\"" + sv + "\"不是一个有效的日期时间值！");
                        }
                        break;
                    }
                    nv = sv;
                    break;
                    case DataType.Attribute:
                    // The security-level dropdown values are parsed as a byte. This branch is
                    // reached for the id-zero entry, whose field is the table's SecLevel
                    // attribute.
                    nv = byte.Parse(_ddl.SelectedValue);
                    break;
                    default:
                    throw new Exception("意外的数据类型！");
                }
                // Only null or an empty string count as empty. Values such as YesNo's bool or a
                // parsed number always pass.
                if (!f.AllowNull) {
                    bool empty = false;
                    if (nv == null) {
                        empty = true;
                    }
                    else if (nv.GetType() == typeof(String)) {
                        if ((string)nv == "") {
                            empty = true;
                        }
                    }
                    if (empty) {
                        throw new Exception("字段“" + f.Name + "”必须输入！");
                    }
                }
                affected = Data.BatchUpdate(f, nv, start, subFromFlow);
                // After a successful update, uploads still in the Temp folder move to UploadPicts
                // or UploadFiles under a folder named after the database type. Each file is then
                // marked non-temporary so a later pass skips it.
                if (affected > 0 && (f.DataType == DataType.网络图片 || f.DataType == DataType.Variable)) {
                    string mapPath = Server.MapPath("~");
                    foreach (UploadedFileInfo info in _uploader.Files) {
                        if (info.Temp) {
                            try {
                                File.Move(mapPath + "\\Temp\\" + info.FullName,
                                    mapPath + "\\" + (_uploader.OnlyPhotos ? "UploadPicts\\" : "UploadFiles\\")
                                    + Sys.DatabaseType.ToString() + "\\" + info.FullName);
                            }
                            catch {
                                //ignore
                            }
                            info.Temp = false;
                        }
                    }
                }
            }
            else {
                affected = Data.BatchUpdate(f, pos, start);
            }

            string returnMsg;
            if (affected <= 0) {
                returnMsg = "执行完毕。没有任何记录被更新。";
            }
            else {
                returnMsg = "成功更新" + affected + "条记录！";
            }
            if (affected > 0) {
                // This flag is set in the request's Items so later page code can tell that records
                // changed in this request.
                Items["UpdateFooter"] = true;
            }
            // When the view sorts by 首字母 or by the field just updated, row order may change, so
            // paging restarts at the first page and the pager bar is rebuilt. Otherwise only the
            // rows are redrawn.
            if (f.DataType != DataType.Attribute) {
                if (t.ViewSetting.DefaultSort.According == SortAccording.首字母 ||
                    t.ViewSetting.DefaultSort.SortExpression == f.FieldName) {
                    setting.PageIndex = 0;
                    showObjItems();
                    UpdatePagerBar(sender, null);
                }
                else {
                    showObjItems();
                }
            }
            else {
                showObjItems();
            }

            string js = "ShowMsgPop('" + returnMsg + "');HideDialog('" + batch.ClientHandlerID + "');";
            // The editor is recreated after the partial postback redraws its area.
            if (f.EnEditor) {
                js += "MakeEditor('#" + _ck.ClientID + "', 'Min', 112, false, false);";
            }
            ScriptManager.RegisterStartupScript(upBu, this.GetType(), "batchUpdated", 
                js, true);
        }

        protected void BatchSendMail(Object sender, EventArgs e) {
            string subject = tbSubject.Text.Trim();
            string msg = tbMail.Text.Trim();
            if (subject == "" || msg == "") {
                throw new Exception("必须输入邮件主题和内容！");
            }
            int tid = t.ID;
            // The mail field is chosen by the name selected in `ddlMailFields`.
            Field f = Fields.getField(tid, ddlMailFields.SelectedValue);

            getData_setting setting;
            if (rbSelected.Checked) {
                string iids = curObjItemId.Value;
                List<ObjIndex> list = new List<ObjIndex>();
                // Selected record ids arrive comma-separated, and empty entries are dropped. For
                // example, "3,,7" yields two indexes, and no indexes stops the send.
                foreach (string iid in iids.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries)) {
                    list.Add(new ObjIndex(tid, int.Parse(iid)));
                }
                if (list.Count == 0) {
                    throw new Exception("当前没有选择任何记录！");
                }
                // The index-based query keeps the page's sort and passes int.MaxValue, so every
                // selected record is fetched in one pass.
                setting = new getData_setting(GettingDataWay.依据索引,
                    list, this.setting.SortSetting, true, int.MaxValue, 0, true);
            }
            else {
                setting = this.setting;
            }

            StringCollection tos = Data.getMailAddrs(f, setting);
            MembershipUser u = Membership.GetUser();
            // Membership.GetUser returns null for an anonymous request. The sender address then
            // stays null and the display name falls back to the configured SMTP display name.
            string fromMail = (u != null ? u.Email : null);
            string calledName = (u == null || !Sys.SmtpInfo.DisplayAsUserName ?
                Sys.SmtpInfo.DisplayName : Users.getDisplayName(u.UserName));

            MailTask mail = new MailTask(tos, msg, subject, calledName, fromMail, false, false);
            string ret;
            // Both the send result and any exception message end up in the thrown exception, which
            // is how the outcome text reaches the user.
            try {
                ret = mail.SendMail();
            }
            catch (Exception ex) {
                ret = ex.Message;
            }
            throw new Exception(ret);
        }

        protected void BatchSendSms(Object sender, EventArgs e) {
            // Sending requires SMS to be enabled and the user's role to allow both single and
            // batch sending.
            if (!Sys.SmsSetting.Enabled || !ui.UserContext.RolePower.SmsPower.AllowSend ||
                !ui.UserContext.RolePower.SmsPower.AllowBatchSend) {
                throw new Exception("没有权限！");
            }

            string sms = tbSms.Text.Trim();
            if (sms == "") {
                throw new Exception("请输入短信内容！");
            }
            int tid = t.ID;
            Field f = Fields.getField(tid, ddlMobFields.SelectedValue);

            getData_setting setting;
            if (rbSelected.Checked) {
                string iids = curObjItemId.Value;
                List<ObjIndex> list = new List<ObjIndex>();
                foreach (string iid in iids.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries)) {
                    list.Add(new ObjIndex(tid, int.Parse(iid)));
                }
                if (list.Count == 0) {
                    throw new Exception("当前没有选择任何记录！");
                }
                setting = new getData_setting(GettingDataWay.依据索引,
                    list, this.setting.SortSetting, true, int.MaxValue, 0, true);
            }
            else {
                setting = this.setting;
            }


            // `gFactor` is passed to getMobileNumbers and each successful send adds that many to
            // `sents`. For example, three successful entries report 6 numbers sent.
            int gFactor = 2;

            int sents = 0;
            int total;
            StringCollection tos = Data.getMobileNumbers(f, setting, gFactor, out total);
            // Nothing is sent when no usable numbers were found, either as an empty list or as a
            // zero total.
            if (tos.Count == 0 || total == 0) {
                throw new Exception("指定的范围内没有有效的“" + f.Name + "”可用于发送短信！");
            }


            // One task is reused, and its Numbers is replaced for each entry before sending.
            SmsTask task = new SmsTask(tos[0], sms, Util.getUserName());
            foreach (string to in tos) {
                task.Numbers = to;
                string ret = task.SendSms();
                // Success is detected by the substring "成功" in the returned text. The first
                // failure stops the loop and reports how many numbers were submitted and how many
                // remain.
                if (ret.IndexOf("成功") > -1) {
                    sents += gFactor;
                }
                else {
                    throw new Exception("发送出错：" + ret + (sents <= 0 ? "" : "。已成功提交发送" +
                        sents + "个号码，余下" + (total - sents) + "个号码未发送。"));
                }
            }
            // After all entries succeed, the total is reported through an exception, the same
            // channel used for errors.
            throw new Exception("已成功提交（共" + total + "个号码）！");
        }

        protected void SaveasSc(Object sender, EventArgs e) {
            // The shortcut name comes from the posted event argument, and the shortcut captures
            // the current query `setting`.
            string name = Request.Form[postEventArgumentID];
            Shortcut sc = new Shortcut(name, setting);
            ui.AddShortcut(sc);
        }
        private string getLayoutsMenuHtml() {
            // Every query parameter except layout and timestamp, matched case-insensitively, is
            // re-encoded onto the URL, and "&layout=" is appended for each layout link to
            // complete.
            string url = "table.aspx";

            string[] filters = { "layout", "timestamp" };
            NameValueCollection pars = Request.QueryString;
            foreach (string key in pars.Keys) {
                if (!Util.ArrayContains(filters, key, StringComparer.OrdinalIgnoreCase)) {
                    url += "&" + HttpUtility.UrlEncode(key) + "=" + HttpUtility.UrlEncode(pars[key]);
                }
            }
            url += "&layout=";
            // Only the first "&" becomes "?". For example, "table.aspx&id=5&layout=" turns into
            // "table.aspx?id=5&layout=", and with no parameters "table.aspx&layout=" turns into
            // "table.aspx?layout=".
            url = new Regex(@"\&").Replace(url, "?", 1);

            StringBuilder sb = new StringBuilder();
            string curName = ViewState["curLayoutName"] as string;
            // Only users with TotalControl get layout-management entries. Plain save appears only
            // when a named layout is currently applied.
            if (tp.MainPower == OperatePower.TotalControl) {
                if (!String.IsNullOrEmpty(curName)) {
                    sb.Append("<a accesskey=\"S\" href=\"#\" onclick=\"return toSave();\" title=\"保存当前版式\">保存　　　　Alt+S</a>");
                }
                sb.Append("<a accesskey=\"A\" href=\"#\" onclick=\"return saveLayout();\" class=\"saveas\" title=\"将当前版式命名保存\">保存为…　　Alt+A</a><div></div>");
                sb.Append("<a accesskey=\"M\" class=\"manage\" href=\"#\" onclick=\"return manageLayout();\">版式管理　　Alt+M</a>");
            }

            if (t.ViewSetting.TableSetting.Layouts != null && t.ViewSetting.TableSetting.Layouts.Count > 0) {
                if (tp.MainPower == OperatePower.TotalControl) {
                    sb.AppendLine("<div></div>");
                }
                foreach (TableLayout layout in t.ViewSetting.TableSetting.Layouts) {
                    // The layout name is URL-encoded into the link but HTML-escaped in its text.
                    // The current layout is marked and disabled.
                    sb.Append("<a href=\"" + url + HttpUtility.UrlEncode(layout.Name) + "\"");
                    if (layout.Name == curName) {
                        sb.Append(" class=\"curItem\" disabled=\"disabled\"");
                    }
                    sb.Append(">" + Util.ToHtml(layout.Name) + "</a>");
                }
            }
            // A separator goes before the automatic-layout entry only when something was written
            // above it.
            if (sb.Length > 0) {
                sb.AppendLine("<div></div>");
            }
            // With no named layout in ViewState the automatic layout is the current one, so it is
            // shown disabled. Otherwise it links to the URL with an empty layout value.
            if (String.IsNullOrEmpty(curName)) {
                sb.AppendLine("<a href=\"#\" class=\"curItem\" disabled=\"disabled\">自动版式</a>");
            }
            else {
                sb.AppendLine("<a href=\"" + url + "\">自动版式</a>");
            }

            return sb.ToString();
        }
    }
}
