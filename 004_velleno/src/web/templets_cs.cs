/*
 * Runs two popup dialogs for a templet: data management (batch update, backup, clear, Excel import
 * and export, move) and per-role permission editing. ShowDataManage reads the templet id from
 * curTempletId, decides which actions the user may see, binds the field lists and calls
 * SetEditControls to build the value editor. BatchUpdate later reads that same editor together
 * with Session["TempFilter"]. ShowPower loads every role's permissions into Session["Powers"] and
 * records the role on screen in ViewState["CurrentRole"]. InitPower shows one role, and
 * CacheCurRolePower writes the edited controls back into that dictionary before another role is
 * loaded.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using velleno.Model;
using velleno.Utility;

namespace velleno.web
{
    public partial class templets : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        // 打开数据管理窗口

        protected void ShowDataManage(object sender, EventArgs e)
        {
            // 获取与设置基本信息
            int tid = Convert.ToInt32(curTempletId.Value);

            // The dialog title comes from the templet loaded by the id held in the hidden
            // curTempletId field.
            Templet templet = Templets.getTempletById(tid);
            dm.Title = templet.Name;
            // Both fieldsets start visible here, but their final visibility is recomputed further
            // down from the buttons they contain.
            ui.SetVisibility(true, fsData, fsIO);

            // Clear-all needs two things: either no workflow or a workflow whose data operation is
            // Flow, and, when DisDel is set, membership in one of the exceptive roles. Example:
            // DisDel true and none of the user's roles are in ExceptiveRoles, so the button is
            // hidden.
            clearAll.Visible = (templet.WorkFlow == null || templet.WorkFlow.DataOpera == DataOpera.Flow)
                && (templet.SecOptions.DisDel ? Users.InRoles(templet.SecOptions.ExceptiveRoles, ui.UserContext.Roles) : true);
                

            // Import and update use the same workflow gate; the exceptive-role check applies only
            // when the templet is edit-protected and DisEdit is also set, otherwise this part is
            // true.
            bool btnUpdateVisible = (templet.WorkFlow == null || templet.WorkFlow.DataOpera == DataOpera.Flow)
                && (Power.Protected(templet, Operate.Edit)
                    ? (templet.SecOptions.DisEdit ? Users.InRoles(templet.SecOptions.ExceptiveRoles, ui.UserContext.Roles) : true)
                    : true);
            // 获取下列变量的含义：是否可以删除？可否禁止导出此类记录？
            bool protecteExcel = !Power.Protected(templet, Operate.Export);
 
            // protecteExcel is true when export is not protected, so it means export is allowed;
            // the upload and excel controls follow the edit rule instead.
            ui.SetVisibility(btnUpdateVisible, uploadXls, excel);
            // Backup is offered only when export is allowed.
            ui.SetVisibility(protecteExcel, backup);
            // A blocked export keeps the button visible, but its client script shows an alert and
            // returns false, so no postback happens; the CommandArgument records the blocked state
            // as "0".
            if (!protecteExcel)
            {
                btnToExcel.CommandArgument = "0";
                btnToExcel.OnClientClick = "alert('此类数据已被设定为禁止导出！');return false;";
            }
            else
            {
                // For an allowed export the client handler is cleared, so a click posts back
                // normally with argument "1".
                btnToExcel.CommandArgument = "1";
                btnToExcel.OnClientClick = null;
            }

            // The batch-update panel and its source-field list need the workflow gate plus an
            // unprotected Set operation.
            ui.SetVisibility(
                ((templet.WorkFlow == null || templet.WorkFlow.DataOpera == DataOpera.Flow) && !Power.Protected(templet, Operate.Set)),
                update, updateFilter);

            // 置备份按钮的备份范围
            backup.Attributes["tid"] =
                clearAll.Attributes["tid"] =
                btnUpdate.Attributes["tid"] = curTempletId.Value;

            // Moving records is offered only when the templet has a default directory, meaning
            // DefaultDir is zero or more.
            removeTo.Visible = (templet.DefaultDir >= 0);

            // A fieldset is shown if at least one of its actions is shown.
            fsData.Visible = backup.Visible || clearAll.Visible || removeTo.Visible;
            fsIO.Visible = btnUpdateVisible || protecteExcel;

            // When no action at all is left, an exception is thrown instead of opening an empty
            // dialog.
            if (!fsData.Visible && !fsIO.Visible && !update.Visible)
            {
                throw new Exception("由于数据保护设置的原因，没有可执行的数据管理操作！");
            }

            // 绑定更新字段及筛选值的下拉列表：
            List<Field> fields = Fields.getFields(tid, false, false);

            // ddlValue is bound before the type filter below runs, so it lists every field as a
            // possible value source; DataBind has already created its items, so the later
            // RemoveAll does not change it.
            ddlValue.DataSource = fields;
            ddlValue.DataTextField = "Name";
            ddlValue.DataValueField = "ID";
            ddlValue.DataBind();
            // Item "0" means "use the value typed in the editor"; BatchUpdate treats any other id
            // as a source field to copy values from.
            ddlValue.Items.Insert(0, new ListItem("-指定值-", "0"));
            ddlValue.SelectedIndex = 0;

            ddlValue.Style["max-width"] = "150px";
            // The width is the text width of the placeholder plus 24px for the arrow, and the
            // max-width style caps it at 150px.
            ddlValue.Style["width"] = (Util.getStringWidth("-指定值-") + 24) + "px";
            // Field types that this dialog cannot batch-update are removed, so they never appear
            // as update targets in forUpdate.
            fields.RemoveAll(delegate(Field field)
            {
                return field.DataType == DataType.Photo 
                    || field.DataType == DataType.File 
                    || field.DataType == DataType.Query
                    || field.DataType == DataType.FormulaText
                    || field.DataType == DataType.Phone
                    || field.DataType == DataType.InnerLink
                    || field.DataType == DataType.InnerComment;
            });

            forUpdate.DataSource = fields;
            forUpdate.DataTextField = "Name";
            forUpdate.DataValueField = "ID";
            forUpdate.DataBind();
            // Item "0" stands for the templet's security level; SetEditControls and BatchUpdate
            // both treat id 0 as the SecLevel base attribute.
            forUpdate.Items.Insert(0, new ListItem("保密级别", "0"));
            forUpdate.SelectedIndex = 0;

            // Builds the editor for the default selection, the security level, with a null sender
            // because this is not a user-triggered change.
            SetEditControls(null, null);

            // The filter box defaults to on and the temporary filter is cleared, so BatchUpdate
            // refuses to run until a new filter has been set for this templet.
            cbFilter.Checked = true;
            Session["TempFilter"] = null; // 清除临时条件

            // 显示数据管理对话框
            if (ui.AllowShowPopHelp("import"))
            {
                // The import help popup is registered only when the user has not turned it off.
                dm.RegisterScript("ShowPopHelp('import',0);");
            }

            dm.Show();
        }
        // 根据选定的要更新的字段，设置编辑控件的布局

        protected void SetEditControls(object sender, EventArgs e)
        {
            // fid 0 means the security level; a positive fid is a real field id.
            int fid = int.Parse(forUpdate.SelectedValue);
            // This is the default confirm handler; the rich-editor branch replaces it so the
            // editor content is copied back before confirming.
            btnUpdate.OnClientClick = "return doConfirm();";
            if (fid > 0)
            {
                double txtWidth = 50.0, txtRows = 8.0;
                // Removes attributes that the date picker, autocomplete helpers or earlier field
                // types may have set, so switching fields does not carry stale behaviour over.
                string[] eAtts ={ "onclick", "ondblclick", "acfid", "chars", "count" };

                foreach (string eAtt in eAtts)
                {
                    _tb.Attributes.Remove(eAtt);
                }
                // Resets the textbox to an empty, unlimited single-line box before a branch
                // configures it again.
                _tb.MaxLength = 0;
                _tb.Text = "";
                _tb.TextMode = TextBoxMode.SingleLine;
                _tb.ToolTip = null;

                // Hides every editor so that the switch below turns on at most one of them.
                ui.SetVisibility(false, _cb, _cbl, _ck, ddlspan, _rbl, _tb, _uploader, _hl);
                Field field = Fields.getFieldById(fid);
                switch (field.DataType)
                {
                    case DataType.SpecialText:
                    case DataType.Text:
                        // SpecialText with the editor option uses the rich editor _ck, which the
                        // MakeEditor script builds on the client; every other text case uses the
                        // plain textbox.
                        if (field.DataType == DataType.SpecialText && field.EnEditor)
                        {
                            _ck.Visible = true;
                            _ck.Text = field.DefaultVal;
                            btnUpdate.OnClientClick = "UpdateEditorElement('"+_ck.ClientID+"');return doConfirm();";
                            dm.RegisterScript("MakeEditor('#"+_ck.ClientID+"', 'Min', 112, false, false);");
                        }
                        else
                        {
                            _tb.Visible = true;
                            // Sizing is based on 50 characters per row with at most 8 rows.
                            // ContentLen 200 gives ceil(200/50)=4 multiline rows; 1000 gives 20,
                            // capped to 8; 30 gives a single line with MaxLength 30; 0 (no limit)
                            // gives 8 rows.
                            if (field.DataType == DataType.SpecialText)
                            {
                                _tb.Text = field.DefaultVal;
                                if (field.ContentLen > 0)
                                {
                                    if (field.ContentLen > txtWidth)
                                    {
                                        _tb.TextMode = TextBoxMode.MultiLine;
                                        _tb.Rows = (int)Math.Min(txtRows, Math.Ceiling(field.ContentLen / txtWidth));
                                    }
                                    else
                                    {
                                        _tb.MaxLength = field.ContentLen;
                                    }
                                }
                                else
                                {
                                    _tb.TextMode = TextBoxMode.MultiLine;
                                    _tb.Rows = (int)txtRows;
                                }
                            }
                            else // DataType.Text
                            {
                                // For Text fields, Argument holds a SpecialText subtype. ID18 is
                                // fixed at 18 characters, ICCard at 12, and any other subtype uses
                                // the field's ContentLen.
                                SpecialText texttype = (SpecialText)field.Argument;
                                if (texttype == SpecialText.ID18 || texttype == SpecialText.ICCard)
                                {
                                    _tb.MaxLength = (texttype == SpecialText.ID18 ? 18 : 12);
                                }
                                else
                                {
                                    _tb.MaxLength = field.ContentLen;
                                }
                            }

                            // 如果是文本字段，设置自动完成属性
                            if (field.DataType == DataType.Text)
                            {
                                // Name-based autocomplete is set only for Text fields; the general
                                // autocomplete setup applies to both text types.
                                ui.SetAutoCompleteNames(_tb, (SpecialText)field.Argument);
                            }
                            ui.SetAutoComplete(_tb, field, false);

                        }
                        break;
                    case DataType.Numeric:
                        _tb.Visible = true;
                        _tb.Text = field.DefaultVal;
                        break;
                    case DataType.DateTime:
                        _tb.Visible = true;
                        if (!string.IsNullOrEmpty(field.DefaultVal))
                        {
                           
                            // The default "now", in any letter case, becomes the current time
                            // formatted for the field's DateTimeType; any other default is copied
                            // as it stands.
                            if (field.DefaultVal.ToLower() == "now")
                            {
                                _tb.Text = Time.getTimeText(DateTime.Now, field.DateTimeType);
                            }
                            else
                            {
                                _tb.Text = field.DefaultVal;
                            }
                            
                        }                    

                        // Clicking opens WdatePicker with the format derived from the field's
                        // DateTimeType.
                        _tb.Attributes["onclick"] = "WdatePicker({dateFmt:'" + Time.getFormat(field.DateTimeType, false) + "'});";
                        break;
                    case DataType.Choice:
                        // More than five options use a dropdown and five or fewer use a radio
                        // list; BatchUpdate reads from whichever control this same threshold
                        // selects, so the two checks must stay in step.
                        if (field.Options.Count > 5)
                        {
                            ddlspan.Visible = true;
                            ddltext.Text = field.Name + "：";
                            _ddl.DataSource = field.Options;
                            _ddl.DataBind();
                            if (field.AllowNull)
                            {
                                // For nullable fields an empty item is added after the bound
                                // options so that no value can be chosen.
                                _ddl.Items.Add(new ListItem("", ""));
                            }
                            // Sets the default only if it is among the options, leaving the
                            // selection unchanged otherwise.
                            Util.TrySetListValue(_ddl, field.DefaultVal);
                        }
                        else
                        {
                            _rbl.Visible = true;
                            _rbl.DataSource = field.Options;
                            _rbl.DataBind();                           
                            if (!string.IsNullOrEmpty(field.DefaultVal))
                            {
                                // SelectedValue throws when the value is not among the items; the
                                // exception is swallowed and the list is left without a default.
                                try
                                {
                                    _rbl.SelectedValue = field.DefaultVal;
                                }
                                catch 
                                {
                                
                                }
                                
                            }
                            else
                            {
                                _rbl.ClearSelection();
                            }
                        }
                        break;
                    case DataType.MultipleList:
                        _cbl.Visible = true;
                        _cbl.DataSource = field.Options;
                        _cbl.DataBind();
                        if (!string.IsNullOrEmpty(field.DefaultVal))
                        {
                            // Defaults are stored as pipe-separated values. Empty pieces from
                            // leading or trailing pipes and values with no matching item are
                            // skipped; for example "|a|b|" checks a and b.
                            var ss = field.DefaultVal.Split(new char[] { '|' });
                            foreach (var s in ss)
                            {
                                if (s != "")
                                {
                                    var item = _cbl.Items.FindByValue(s);
                                    if (item != null)
                                    {
                                        item.Selected = true;
                                    }
                                }
                            }
                        }
                        else
                        {
                            _cbl.ClearSelection();
                        }
                        break;
                    case DataType.YesNo:
                        _cb.Visible = true;
                        _cb.Text = field.Name;
                        if (!string.IsNullOrEmpty(field.DefaultVal))
                        {
                            // bool.Parse accepts only "true" or "false" in any case; any other
                            // text leaves the checkbox as it is.
                            try
                            {
                                _cb.Checked = bool.Parse(field.DefaultVal);
                            }
                            catch 
                            {
                                
                            }
                        }
                        break;
                    // These types get no editor, so all editor controls stay hidden.
                    case DataType.Formula:
                    case DataType.FormulaText:
                    case DataType.ID:
                    case DataType.Attribute:
                    case DataType.Relative:
                    case DataType.IPRegion:
                    case DataType.Section:
                        break; 
                    case DataType.Photo:
                    case DataType.File:
                        // The uploader is emptied on each switch; OnlyPhotos also decides which
                        // folder BatchUpdate moves uploaded files into.
                        _uploader.Visible = true;
                        _uploader.ClearFiles();
                        _uploader.OnlyPhotos = (field.DataType == DataType.Photo);
                        break;
                    case DataType.Query:
                         _hl.Visible = true;
                        if (!string.IsNullOrEmpty(field.DefaultVal))
                        {
                            // The default is "url|text": "u|t" gives url u and text t, and "u"
                            // alone gives url u with empty text. An empty default leaves both
                            // boxes as they were.
                            string[] spliter = field.DefaultVal.Split('|');
                            if (spliter.Length > 1)
                            {
                                _tbUrl.Text = spliter[0];
                                _tbText.Text = spliter[1];
                            }
                            else
                            {
                                _tbUrl.Text = spliter[0];
                                _tbText.Text = "";
                            }

                        }
                        break;
                    case DataType.Phone:
                        break;
                    case DataType.SpecialText:
                        _tb.Visible = true;
                        VarSetting varinfo = (VarSetting)field.Argument;
                        _tb.Text = Data.getVariableValue(varinfo.VariableType, varinfo.Argument);
                        switch (varinfo.VariableType)
                        {
                            case Variable.CurUser:
                                _tb.Attributes["acfid"] = "UserIdenName"; break;
                            case Variable.UserRealName:
                                _tb.Attributes["acfid"] = "UserRealName"; break;
                        }
                        break;
                }
            }
            else
            {
                // Security level is edited through the shared dropdown, filled by
                // BindSecLevelList.
                ui.SetVisibility(false, _cb, _cbl, _ck, _rbl, _tb, _uploader, _hl);
                ddlspan.Visible = true;
                ddltext.Text = "保密级别：";
                ui.BindSecLevelList(_ddl);
            }
            // The selector is widened to fit the chosen item's text plus 26px, only from 36px
            // upward and at most 150px; a text width of 20 gives 46px.
            int len = Util.getStringWidth(forUpdate.SelectedItem.Text)+26;
            if (len >= 36)
            {
                forUpdate.Style["width"] = Math.Min(150,len).ToString()+"px";
            }
            // The rich editor gets padding on the top only; the other editors get 2px on all
            // sides.
            editArea.Style["padding"] = (_ck.Visible? "2px 0 0":"2px");
        }

        protected void BatchUpdate(object sender, EventArgs e)
        {
            // 获取条件：
            if (cbFilter.Checked) // 如果指定了过滤条件
            {
                // The stored filter must exist and belong to this templet, checked by comparing
                // its TempletID with curTempletId as strings; a filter left over from another
                // templet is rejected.
                if (Session["TempFilter"] == null || ((Filter)Session["TempFilter"]).TempletID.ToString() != curTempletId.Value)
                {
                    throw new Exception("您勾选了“仅更新符合条件的记录”，但未设置条件！");
                }
            }
            // With the box unchecked no filter object is passed to the update.
            Filter filter = cbFilter.Checked ? (Filter)Session["TempFilter"] : null;

            // 批量更新：
            int count = 0;
            int targetFid = int.Parse(forUpdate.SelectedValue);
            int filterFid = int.Parse(ddlValue.SelectedValue);
            Field field;
            int tid;
            // A positive target id names the field directly and its templet comes from that field;
            // for 0, the templet id comes from the tid attribute that ShowDataManage set on
            // btnUpdate, and the field is looked up by the SecLevel name.
            if (targetFid > 0)
            {
                field = Fields.getFieldById(targetFid);
                tid = field.TempletId;
            }
            else
            {
                tid = int.Parse(btnUpdate.Attributes["tid"]);
                field = Fields.getField(tid, BaseAttribute.SecLevel.ToString());
            }

            // This branch applies one value taken from the editor; the else branch copies values
            // from the chosen source field, which is never done for the security level.
            if (filterFid == 0 || targetFid == 0) // 如果不指定过滤值，或选择更新保密级别
            {
                // 获取要更新到的值
                object val = null;
                switch (field.DataType)
                {
                    // Text comes from the rich editor when it is enabled and otherwise from the
                    // trimmed textbox. It must fit ContentLen and match the field's rule; for
                    // example ContentLen 10 and 12 characters throws. Unprintable characters are
                    // then replaced.
                    case DataType.SpecialText:
                        string text;
                        if (field.DataType == DataType.SpecialText && field.EnEditor)
                        {
                            text = _ck.Text;
                        } 
                        else
                        {
                            text = _tb.Text.Trim();
                        }
                        if (field.ContentLen > 0 && text.Length > field.ContentLen)
                        {
                            throw new Exception("输入的内容长度超出了字段限制（" + field.ContentLen + "）！");
                        }
                        if (field.DataType == DataType.SpecialText && !Comm.IsMatchRule(text, field.Regex, field.DataType))
                        {
                            throw new Exception(field.Name + "字段的输入不符合规范！");
                        }
                        val = Util.ReplaceUnprintableChars(text);
                        break;
                    // An empty box leaves val null, which the not-null check below rejects for
                    // required fields. Text must pass the field's range rule first, and a parse
                    // failure is rethrown with a generic message.
                    case DataType.Numeric:
                        text = _tb.Text.Trim();
                        if (text != "")
                        { 
                            if (!Comm.IsMatchRule(text, field.Regex, field.DataType))
                            {
                                throw new Exception("输入的数值超出了允许的范围！");
                            }
                            try
                            {
                                val = double.Parse(text);
                            }
                            catch (Exception)
                            {
                                throw new Exception("输入无效！");
                            }
                        }
                        break;
                    case DataType.DateTime:
                        // DateTime follows the same pattern: an empty box gives null, and text
                        // that DateTime.Parse rejects is reported as invalid.
                        if (!string.IsNullOrEmpty(_tb.Text))
                        {
                            try
                            {
                                val = DateTime.Parse(_tb.Text);
                            }
                            catch (Exception)
                            {
                                throw new Exception("输入无效！");
                            }
                        }
                        break;
                    case DataType.Choice:
                        // Reads from the same control that SetEditControls showed for this option
                        // count.
                        if (field.Options.Count > 5)
                        {
                            val = _ddl.SelectedValue;
                        }
                        else
                        {
                            val = _rbl.SelectedValue;
                        }
                        break;
                    case DataType.MultipleList:
                        // Builds "|a|b|" with a leading and trailing pipe, the format
                        // SetEditControls parses; when nothing is selected the value becomes ""
                        // rather than "|".
                        text = "|";
                        foreach (ListItem item in _cbl.Items)
                        {
                            if (item.Selected)
                            {
                                text += item.Value + "|";
                            }
                        }
                        if (text == "|")
                        {
                            text = "";
                        }
                        val = text;
                        break;
                    case DataType.YesNo:
                        val = _cb.Checked;
                        break;
                    case DataType.Photo:
                    case DataType.File:
                        // Each file becomes "OriName#FullName", joined by pipes with the last pipe
                        // trimmed; two files give "a#x|b#y", and no files give "".
                        text = "";
                        foreach (UploadedFileInfo info in _uploader.Files)
                        {
                            text += info.OriName + "#" + info.FullName + "|";
                        }
                        val = text.TrimEnd(new char[] { '|' });
                        break;
                    case DataType.Query:
                        string linkText = _tbText.Text.Trim();
                        string linkUrl = _tbUrl.Text.Trim();
                        // Both boxes empty clears the link, text without a url is rejected, and
                        // the value is stored as "url|text", the format SetEditControls splits.
                        if (linkText == "" && linkUrl == "")
                        {
                            val = "";
                        }
                        else
                        {
                            if (linkUrl == "")
                            {
                                throw new Exception("必须输入链接地址！");
                            }
                            linkText = Util.ReplaceUnprintableChars(linkText);
                            val = linkUrl + "|" + linkText;
                        }
                        break;
                    case DataType.Text:
                         text = _tb.Text.Trim();
                        // Validation of the subtype, the field name and whether nulls are allowed
                        // is handed to ValidateSpecialText before the trimmed text is used.
                        ui.ValidateSpecialText(text, (SpecialText)field.Argument, field.Name, field.AllowNull);
                        val = text;
                        break;
                    case DataType.SpecialText:
                        text = _tb.Text.Trim();
                        if (text == "")
                        {
                            throw new Exception("该字段必须输入一个值！");
                        }
                        VarSetting varinfo = (VarSetting)field.Argument;
                        switch (varinfo.VariableType)
                        {
                            case Variable.CurUser:
                                if (Users.getUserInfo(text, false).ID <= 0)
                                {
                                    throw new Exception("\"" + text + "\"不是一个有效的用户名！");
                                }
                                break;
                            case Variable.UserRealName:
                                if (Users.getUserInfo(text, true).ID <= 0)
                                {
                                    throw new Exception("\"" + text + "\"不是一个有效的用户名或用户实名！");
                                }
                                break;
                            case Variable.UserIP:
                                if (!Util.RegexValidate(Util.ValidateType.IP, text, null, true))
                                {
                                    throw new Exception("\"" + text + "\"不是一个有效的IP地址！");
                                }
                                break;
                            case Variable.Now:
                                if (!Util.IsDateTime(text))
                                {
                                    throw new Exception("\"" + text + "\"不是一个有效的日期时间值！");
                                }
                                break;
                        }
                        val = text;
                        break;
                    case DataType.Attribute:
                        val = byte.Parse(_ddl.SelectedValue);
                        break;
                    case DataType.Formula:
                    case DataType.FormulaText:
                    case DataType.ID:
                    case DataType.Attribute:
                    case DataType.Relative:
                    case DataType.Phone:
                    default:
                        throw new Exception("意外的数据类型！");
                }
                // For required fields only null and "" are rejected, so false from a checkbox or a
                // numeric 0 still pass.
                if (!field.AllowNull)
                {
                    bool shouldntNull = false;
                    if (val == null)
                    {
                        shouldntNull = true;
                    }
                    else if (val.GetType() == typeof(string) && (string)val == "")
                    {
                        shouldntNull = true;
                    }
                    if (shouldntNull)
                    {
                        throw new Exception("字段“" + field.Name + "”必须输入！");
                    }
                }

                // 更新
                count = Data.BatchUpdate(field, val, filter, false);

                // 处理临时文件
                if (count > 0 && (field.DataType == DataType.Photo || field.DataType == DataType.File))
                {
                    // Temporary uploads are moved only when the update touched at least one
                    // record, from Temp to UploadFiles or UploadPicts under a folder named after
                    // Sys.DatabaseType.
                    string uploadPath = Server.MapPath("~");

                    foreach (UploadedFileInfo info in _uploader.Files)
                    {
                        if (info.Temp)
                        {
                            // 移动临时文件：
                            try
                            {
                                System.IO.File.Move(
                                    uploadPath + @"\Temp\" + info.FullName,
                                    uploadPath + @"\" + (!_uploader.OnlyPhotos ? "UploadFiles\\" : "UploadPicts\\") + Sys.DatabaseType + @"\" + info.FullName);
                            }
                            catch (Exception ex)
                            {
                                // A failed move is reported with the IO message attached.
                                throw new Exception("上传文件保存失败：" + ex.Message);
                            }

                            // Clearing Temp keeps this file from being moved again on a later
                            // update.
                            info.Temp = false;
                        }
                    }
                }
            }
            else
            {
                // Copy mode passes the source field id together with the filter.
                count = Data.BatchUpdate(field, filterFid, filter);
            }

            // 显示更新结果

            string msg = (count <= 0 ? "执行完毕。没有任何记录被更新。" : "成功更新" + count + "条记录！");
            // The message goes into a JavaScript alert, so any text placed in it must not contain
            // single quotes.
            string s = "alert('" + msg + "');";
            // The rich editor is rebuilt after the postback, because its client-side instance does
            // not survive the partial refresh.
            if (field.EnEditor)
            {
                s += "MakeEditor('#"+_ck.ClientID+"', 'Min', 112, false, false);";
            }

            dm.RegisterScript(s);
        }

        // 打开权限设置窗口
        protected void ShowPower(object sender, EventArgs e)
        {
            // Loads the templet whose permissions the dialog will edit, using the id in
            // curTempletId.
            int tid = Convert.ToInt32(curTempletId.Value);

            Templet templet = Templets.getTempletById(tid);

            // 如果允许以其他用户名义添加记录，列出可以作为初始权限源的表单
            bool canPowerAs = false;

            // Taking initial permissions from another form is offered only for templets without a
            // workflow, and the sources are the other templets that also have no workflow.
            if (templet.WorkFlow == null)
            {
                List<Templet> fromTemplets = Templets.getTemplets();

                fromTemplets.RemoveAll(delegate(Templet templet4)
                {
                    return templet4.WorkFlow != null || templet4.ID == templet.ID;
                });

                canPowerAs = fromTemplets.Count > 0;
                if (canPowerAs)
                {
                    ddlPowerFrom.DataSource = fromTemplets;
                    ddlPowerFrom.DataTextField = "Name";
                    ddlPowerFrom.DataValueField = "ID";
                    ddlPowerFrom.DataBind();
                    // The box is checked only when PowerAs is set and its id is found in the list;
                    // TrySetListValue returns false for a missing id.
                    cbPowerAs.Checked = templet.PowerAs != null && Util.TrySetListValue(ddlPowerFrom, templet.PowerAs.Value.ToString());
                }
            }

            powerAs.Visible = canPowerAs;

            // The data-operation choice exists only for workflow templets.
            dataOpera.Visible = templet.WorkFlow != null;
            if (templet.WorkFlow != null)
            {
                ddlDataOpera.SelectedValue = templet.WorkFlow.DataOpera.ToString();
            }

            // 绑定可见性下拉列表的项的onchange事件
            ddlReadPower.Attributes["onchange"] = "setReadCond();";

            List<Field> fields = Fields.getFields(tid, false, false);
            // Photo, file and query fields cannot be granted as writable, so they are removed
            // before the list is sorted in details layout order.
            fields.RemoveAll(delegate(Field field)
            {
                return field.DataType == DataType.Photo || field.DataType == DataType.File || field.DataType == DataType.Query;
            });
            Fields.SortFields(fields, LayoutType.Details);

            cblFields.DataSource = fields;
            cblFields.DataTextField = "Name";
            cblFields.DataValueField = "ID";
            cblFields.DataBind();

            // "Some fields" cannot be chosen when there are no fields to pick.
            rbSome.Enabled = cblFields.Items.Count > 0;

            divMent.Visible = templet.CommentSetting.Enabled;

            // 重新创建并初始化权限源字典
            Dictionary<string, TempletPower> powers = Power.getTempletPowers(tid);
            // Permissions for all roles are held in the session dictionary, keyed by role id, so
            // edits collect across role switches; ViewState keeps the role whose settings the
            // controls currently show.
            Session["Powers"] = powers;
            this.ViewState["CurrentRole"] = this.roles.SelectedValue;

            // A null sender makes InitPower skip caching, since the controls do not yet hold a
            // role's settings.
            InitPower(null, null);

            power.Title = templet.Name + " 权限";

            if (ui.AllowShowPopHelp("templetpower"))
            {
                power.RegisterScript("ShowPopHelp('templetpower', 0);");
            }

            power.Show();
        }

        // 初始化权限显示控件
        protected void InitPower(object sender, EventArgs e)
        {
            // 检查：
            if (Session["Powers"] == null)
            {
                // A missing dictionary means the session expired after ShowPower.
                throw new Exception("会话超时，请重试！");
            }

            string roleid = this.roles.SelectedValue;

            // 缓存当前角色设置
            if (sender != null) // 如果是换角色触发
            {
                // A role change must first save the controls under the previous role from
                // ViewState; otherwise those edits would be lost when the new role loads.
                CacheCurRolePower();
            }

            Dictionary<string, TempletPower> powers = (Dictionary<string, TempletPower>)Session["Powers"];

            TempletPower tpower;
            // A role with no stored entry gets a new TempletPower with all fields writable, which
            // is added to the dictionary so later edits land there.
            if (!powers.TryGetValue(roleid, out tpower))
            {
                tpower = new TempletPower();
                tpower.WritableAllFields = true;
                powers.Add(roleid, tpower);
            }

            RolePower rpower = Power.getRolePower(roleid);

            // For a system-admin role only full power is ticked and the other controls are not
            // loaded; the checkbox is disabled below, which also stops CacheCurRolePower from
            // saving this role.
            if (rpower.SysAdmin)
            {
                cbFullPower.Checked = true;
            }
            else
            {
                cbFullPower.Checked = tpower.MainPower == OperatePower.All;

                // ReadPower is mapped onto the dropdown values: negative becomes "-1", above 10
                // becomes int.MaxValue, and anything else is used as is. Example: 15 selects
                // int.MaxValue, 3 selects "3"; the dropdown must contain each of these values.
                if (tpower.ReadPower < 0)
                {
                    ddlReadPower.SelectedValue = "-1";
                }
                else if (tpower.ReadPower > 10)
                {
                    ddlReadPower.SelectedValue = int.MaxValue.ToString();
                }
                else
                {
                    ddlReadPower.SelectedValue = tpower.ReadPower.ToString();
                }

                cbReadCond.Checked = tpower.ReadConditions != null && tpower.ReadConditions.Count > 0;
                cbEditCond.Checked = tpower.EditConditions != null && tpower.EditConditions.Count > 0;
                // Only the first stored condition is shown and kept in the session;
                // CacheCurRolePower writes it back as a one-item list.
                Session["ReadCond"] = (cbReadCond.Checked ? tpower.ReadConditions[0] : null);
                Session["EditCond"] = (cbEditCond.Checked ? tpower.EditConditions[0] : null);

                // A role with Read power shows "no writing"; a role with All power shows "all
                // fields".
                rbNo.Checked = tpower.MainPower < OperatePower.All;
                rbAll.Checked = tpower.MainPower == OperatePower.All || (tpower.MainPower > OperatePower.Read && tpower.WritableAllFields);
                rbSome.Checked = !rbNo.Checked && !rbAll.Checked;

                // The checkbox is the inverse of AdminMadeByOther.
                cbProtOthers.Checked = !tpower.AdminMadeByOther;
                
                foreach (ListItem item in cblFields.Items)
                {
                    // With WritableAllFields set, every field is ticked whatever WritableFieldIds
                    // holds.
                    item.Selected = tpower.WritableAllFields || tpower.WritableFieldIds.Contains(int.Parse(item.Value));
                }

                cbEnAdd.Checked = tpower.AllowAdd;

                cbReadMent.Checked = tpower.Comment.Read;
                cbWriteMent.Checked = tpower.Comment.Write;
                cbAdminMent.Checked = tpower.Comment.Admin;

                // The hide checkbox is the inverse of Visible.
                cbHide.Checked = !tpower.Visible;
            }

            cbFullPower.Enabled = !rpower.SysAdmin;
            cbApplyToAll.Checked = false;

            // Records which role the controls now show, so the next role change caches to the
            // right key.
            this.ViewState["CurrentRole"] = roleid;

            // 显示/隐藏
            power.RegisterScript(@"setVisible();");
        }

        // 将当前角色权限设置缓存（如果该角色权限可设）
        private void CacheCurRolePower()
        {
            // Enabled is false exactly when InitPower showed a system-admin role, so nothing is
            // stored for such a role.
            if (cbFullPower.Enabled)
            {
                if (Session["Powers"] == null)
                {
                    throw new Exception("会话超时，请重试！");
                }

                // The previous role comes from ViewState because the roles dropdown already holds
                // the newly selected role.
                string preRole = (string)this.ViewState["CurrentRole"];

                Dictionary<string, TempletPower> powers = (Dictionary<string, TempletPower>)Session["Powers"];

                TempletPower tpower;
                if (!powers.TryGetValue(preRole, out tpower))
                {
                    tpower = new TempletPower();
                    tpower.WritableAllFields = true;
                    powers.Add(preRole, tpower);
                }

                // Full power sets All with every field writable and leaves the role's other stored
                // settings unchanged.
                if (cbFullPower.Checked)
                {
                    tpower.WritableAllFields = true;
                    tpower.MainPower = OperatePower.All;
                }
                else
                {
                    // Writing all or some fields both mean All; "some" also stores the ticked
                    // field ids. Edit conditions are taken from Session["EditCond"], which must
                    // still be present.
                    tpower.WritableAllFields = rbAll.Checked;
                    if (rbAll.Checked || rbSome.Checked)
                    {
                        tpower.MainPower = OperatePower.All;
                        if (rbSome.Checked)
                        {
                            tpower.WritableFieldIds = getWritableFieldIds();
                        }
                        tpower.AdminMadeByOther = !cbProtOthers.Checked;
                        tpower.AllowAdd = cbEnAdd.Checked;

                        if (cbEditCond.Checked)
                        {
                            if (Session["EditCond"] == null)
                            {
                                throw new Exception("未设置条件，或操作已超时，请重新设置！");
                            }
                            tpower.EditConditions = new List<Filter>(1);
                            tpower.EditConditions.Add((Filter)Session["EditCond"]);
                        }
                        else
                        {
                            tpower.EditConditions = null;
                        }
                    }
                    else if (ddlReadPower.SelectedValue == "-1")
                    {
                        // Without writing rights, "-1" in the read dropdown means no access and
                        // any other value means read-only.
                        tpower.MainPower = OperatePower.None;
                    }
                    else
                    {
                        tpower.MainPower = OperatePower.Read;
                    }
                    // The dropdown value is stored as ReadPower, so int.MaxValue from InitPower
                    // round-trips unchanged.
                    tpower.ReadPower = int.Parse(ddlReadPower.SelectedValue);

                    // A ticked read condition needs a filter in Session["ReadCond"]; it is stored
                    // as a one-item list.
                    if (cbReadCond.Checked)
                    {
                        if (Session["ReadCond"] == null)
                        {
                            throw new Exception("未设置条件，或操作已超时，请重新设置！");
                        }
                        tpower.ReadConditions = new List<Filter>(1);
                        tpower.ReadConditions.Add((Filter)Session["ReadCond"]);
                    }
                    else
                    {
                        tpower.ReadConditions = null;
                    }

                    // CommentPower is a struct here, so its three flags are set on a local copy
                    // and assigned to the role as a whole.
                    CommentPower mp;

                    mp.Read = cbReadMent.Checked;
                    mp.Write = cbWriteMent.Checked;
                    mp.Admin = cbAdminMent.Checked;

                    tpower.Comment = mp;

                    // Visible is stored as the inverse of the hide checkbox.
                    tpower.Visible = !cbHide.Checked;
                }
            }
        }
    }
}
