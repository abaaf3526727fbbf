/*
 * Fills the field editor's controls from a Field and shows or hides the editor's rows by data
 * type. InitControlsByField first selects the data type and calls controlField, so the rows for
 * that type are visible before anything else is filled. It then loads the basic settings, the
 * type-specific settings, the auto-number rule, the flags, the inner link, the autocomplete
 * settings, the list options, the number format, the formula and the regex. controlField, setMutex
 * and SubTypeChanged also serve as postback handlers, and InitControlsByField calls them with null
 * arguments to reuse their visibility logic. setMutex keeps the rich-editor and autocomplete
 * checkboxes exclusive and drops the link when the link row cannot apply.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno
{
    // The field editor's loading of a field into its controls and its switching of the rows by data type, which only
    // the older copy (web/templet.aspx.cs) held, taken over for this copy's controls.
    public partial class templet : MyPage
    {
        /// <summary>
        /// Order matters throughout: each list that a later call reads (data type, subtype,
        /// variable, linked template, autocomplete template, value type) is set before the handler
        /// that depends on it is invoked. Many controls are reset before loading, so values from
        /// the previously edited field do not linger in the shared controls.
        /// </summary>
        private void InitControlsByField(Field f)
        {
            // controlField reads dataType.SelectedItem, so the type must be selected before the
            // call on the next line.
            Util.TrySetListValue(dataType, f.DataType.ToString());
            controlField(null, null);
            this.itemName.Text = f.Name;
            // A field whose ID is 0 or below is new and takes the default level kept in ViewState
            // under "DefaultSecLevel"; a saved field shows its own level.
            Util.TrySetListValue(secLevel, f.ID <= 0 ? (string)this.ViewState["DefaultSecLevel"] : f.SecLevel.ToString());
            // A length below 1 shows as an empty box rather than as 0.
            this.contentLen.Text = f.ContentLen < 1 ? "" : f.ContentLen.ToString();
            this.defaultVal.Text = f.DefaultVal;

            if (f.DataType ==  DataType.DateTime)
                ddlDateTimeType.SelectedValue = f.DateTimeType.ToString();
            else if (f.DataType == DataType.SpecialText)
            {
                // For SpecialText the Argument is cast to SpecialTexts; SubTypeChanged then hides
                // the autocomplete row when the subtype is the ID card.
                this.ddlSubType.SelectedValue = ((SpecialTexts)f.Argument).Type.ToString();
                SubTypeChanged(null, null);
            }
            else if (f.DataType == DataType.Variable)
            {
                // For Variable the Argument is a VarSetting. VarChanged runs after the variable is
                // selected so its dependent controls match. The unit level list receives the
                // setting's argument only when that argument is an int, and otherwise the empty
                // entry.
                VarSetting s = (VarSetting)f.Argument;
                Util.TrySetListValue(ddlVars, s.VariableType.ToString());
                VarChanged(null, null);
                if (s.Argument is int)
                    Util.TrySetListValue(ddlUnitLevel, ((int)s.Argument).ToString());
                else
                    Util.TrySetListValue(ddlUnitLevel, "");

                updateVar.Checked = s.UpdateOnEdit;
            }

            // A field with no rule gets a rule built from fixed constructor arguments, so every
            // auto-number checkbox below still receives a value.
            AutoNumberRule rule = f.AutoNumberRule;
            if (rule == null)
                rule = new AutoNumberRule(null, "yyyyMMdd", null, 3, 1, 1);

            // Each part of the rule is enabled by its own checkbox. A part's text box is written
            // only when the part is present, so an absent part leaves its box unchanged. A serial
            // digit count above 0 enables the serial part and loads its initial value, step and
            // reset period.
            this.cbPrefix.Checked = !string.IsNullOrEmpty(rule.Prefix);
            this.cbRandom.Checked = rule.RandomString;
            if (this.cbPrefix.Checked)
                tbPrefix.Text = rule.Prefix;

            this.cbTime.Checked = !string.IsNullOrEmpty(rule.TimeFormat);
            if (this.cbTime.Checked)
                tbTime.Text = rule.TimeFormat;

            this.cbSerial.Checked = rule.SerialDigit > 0;
            if (this.cbSerial.Checked)
            {
                tbSerial.Text = rule.SerialDigit.ToString();
                tbInitValue.Text = rule.SerialInitValue.ToString();
                tbStep.Text = rule.StepValue.ToString();
                Util.TrySetListValue(ddlLoop, rule.NumberPeriod.ToString());
            }

            this.cbSuffix.Checked = !string.IsNullOrEmpty(rule.Suffix);
            if (this.cbSuffix.Checked)
                this.tbSuffix.Text = rule.Suffix.ToString();

            // Runs setMutex with enEditor as the sender: a checked rich editor unchecks and hides
            // the autocomplete box, and an unchecked one shows it again. The link row's visibility
            // is also re-evaluated.
            this.enEditor.Checked = f.EnEditor;
            setMutex(enEditor, null);
            // These checkboxes are the inverse of the field flags: required means not AllowNull,
            // distinct means not AllowRepeat, and a checked cbVisible means the field is hidden.
            this.required.Checked = !f.AllowNull;
            this.distinct.Checked = !f.AllowRepeat;
            this.cbVisible.Checked = !f.Visible;

            // The link condition controls go back to their empty state first: the four condition
            // boxes are off, every logic operator is And, rows 2 and 3 are hidden, the operators
            // are at their first item and the add buttons are shown. The branches below change
            // only what the field's link sets.
            cond1.Checked = cond2.Checked = cond3.Checked = cond4.Checked = false;
            rbl_1.SelectedValue = rbl_2.SelectedValue = rbl_3.SelectedValue = "And";
            c2.Attributes["class"] = c3.Attributes["class"] = "hide";
            operators.SelectedIndex = operators3.SelectedIndex = operators4.SelectedIndex = 0;
            add_1.Attributes["class"] = add_2.Attributes["class"] = "";

            // InnerLink is nullable. With no link, the first target radio is selected and
            // linkTo_changed refreshes the link area for the unchecked state.
            if (f.InnerLink == null)
            {
                linkTo.Checked = false;
                SelectRbTarget(rbTarget1);
                linkTo_changed(null, null);
            }
            else
            {
                // For a QueryResults target, the linked template is selected before
                // linkTo_changed, so the lists it refreshes belong to that template. Any value
                // that cannot be found in its list throws, and the catch shows an alert. The
                // controls filled up to that point are kept.
                InnerLink l = f.InnerLink.Value;
                linkTo.Checked = true;
                tbUrl.Text = "";
                RadioButton rb;
                switch (l.Target)
                {
                    case InnerLinkTarget.QueryResults:
                        rb = rbTarget1;
                        try
                        {
                            if (!Util.TrySetListValue(ddlLinkTemplets, l.TempletTable))
                                throw new Exception("链接设置已失效！");

                            linkTo_changed(null, null);

                            // conditionCount is the number of conditions joined by logic
                            // operators: the dynamic conditions, plus one when a fixed filter is
                            // set. With a filter, operator 0 joins the filter to the first dynamic
                            // condition, so later indexes shift by one. Example: a filter plus two
                            // dynamic conditions gives conditionCount 3, and rbl_1 and rbl_2 read
                            // indexes 0 and 1. Without the filter, rbl_2 reads index 0.
                            int conditionCount = l.DynConditions.Count;
                            bool hasFilter = !string.IsNullOrEmpty(l.Filter);        

                            if (hasFilter)
                            {
                                conditionCount++;
                                cond1.Checked = true;
                                if (!Util.TrySetListValue(ddlFilters_Link, l.Filter))
                                    throw new Exception("链接设置已失效！");
                            }
                            if (l.DynConditions != null)
                            {
                                if (l.DynConditions.Count > 0)
                                {
                                    cond2.Checked = true;

                                    if (!Util.TrySetListValue(ddlSrcFields, l.DynConditions[0].SourceField))
                                        throw new Exception("链接设置已失效！");

                                    operators.SelectedValue = l.DynConditions[0].Operator.ToString();

                                    if (!Util.TrySetListValue(ddlTarFields, l.DynConditions[0].TargetField))
                                        throw new Exception("链接设置已失效！");

                                    // rbl_1 sits between the filter and the first dynamic
                                    // condition, so it takes a stored operator only when a filter
                                    // exists. When LogicOperators has fewer than conditionCount -
                                    // 1 entries, the selection falls back to And.
                                    if (hasFilter && l.LogicOperators != null && l.LogicOperators.Count >= conditionCount - 1)
                                        rbl_1.SelectedValue = l.LogicOperators[0].ToString();
                                    else
                                        rbl_1.SelectedValue = "And";
                                }
                                    
                                if (l.DynConditions.Count > 1)
                                {
                                    cond3.Checked = true;

                                    if (!Util.TrySetListValue(ddlSrcFields3, l.DynConditions[1].SourceField))
                                        throw new Exception("链接设置已失效！");

                                    operators3.SelectedValue = l.DynConditions[1].Operator.ToString();

                                    if (!Util.TrySetListValue(ddlTarFields3, l.DynConditions[1].TargetField))
                                        throw new Exception("链接设置已失效！");

                                    if (l.LogicOperators != null && l.LogicOperators.Count >= conditionCount - 1)
                                        rbl_2.SelectedValue = l.LogicOperators[hasFilter ? 1 : 0].ToString();
                                    else
                                        rbl_2.SelectedValue = "And";
                                    // Removing the class attribute drops "hide", which makes the
                                    // second condition row visible.
                                    c2.Attributes.Remove("class");
                                }
                                else c2.Attributes["class"] = "hide";

                                if (l.DynConditions.Count > 2)
                                {
                                    cond4.Checked = true;

                                    if (!Util.TrySetListValue(ddlSrcFields4, l.DynConditions[2].SourceField))
                                        throw new Exception("链接设置已失效！");

                                    operators4.SelectedValue = l.DynConditions[2].Operator.ToString();

                                    if (!Util.TrySetListValue(ddlTarFields4, l.DynConditions[2].TargetField))
                                        throw new Exception("链接设置已失效！");

                                    if (l.LogicOperators != null && l.LogicOperators.Count >= conditionCount - 1)
                                        rbl_3.SelectedValue = l.LogicOperators[hasFilter ? 2 : 1].ToString();
                                    else
                                        rbl_3.SelectedValue = "And";
                                    c3.Attributes.Remove("class");
                                }
                                else c3.Attributes["class"] = "hide";
                            }
                            // An add button is hidden once the row it would add is filled: add_1
                            // at two or more dynamic conditions, add_2 at three or more. Only the
                            // first three dynamic conditions are loaded into controls.
                            add_1.Attributes["class"] = l.DynConditions.Count >= 2 ? "hide" : "";
                            add_2.Attributes["class"] = l.DynConditions.Count >= 3 ? "hide" : "";
                        }
                        catch
                        {
                            ScriptManager.RegisterStartupScript(this.upLink, this.GetType(), "linkErr", "alert('链接设置已失效！请重新设定。');", true);
                        }
                        break;

                    // For a Directory target the id goes into the dirid attribute. If looking up
                    // the directory name throws, the display falls back to the root directory with
                    // id 0 and an alert is shown.
                    case InnerLinkTarget.Directory:
                        rb = rbTarget2;
                        selectedDir.Attributes["dirid"] = f.InnerLink.Value.TargetDirID.ToString();
                        try
                        {
                            selectedDir.InnerText = Dirs.getDirById(f.InnerLink.Value.TargetDirID).DirName;
                        }
                        catch
                        {
                            selectedDir.Attributes["dirid"] = "0";
                            selectedDir.InnerText = Sys.RootDirName;
                            ScriptManager.RegisterStartupScript(this.upLink, this.GetType(), "linkErr", "alert('链接目标设置已失效！请重新设定。');", true);
                        }
                        break;

                    // For a Url target, an argument field missing from ddlCurFields only triggers
                    // an alert; the base URL stays filled.
                    case InnerLinkTarget.Url:
                        rb = rbTarget3;
                        tbUrl.Text = l.BaseUrl;
                        if (!Util.TrySetListValue(ddlCurFields, l.ArgField))
                            ScriptManager.RegisterStartupScript(this.upLink, this.GetType(), "linkErr", "alert('链接设置已失效！请重新设定。');", true);
                        break;

                    // A target not handled above throws out of the method before any target radio
                    // is selected.
                    default:
                        throw new Exception("意外的InnerLinkTarget枚举值：" + l.Target.ToString());
                }
                SelectRbTarget(rb);
            }

            // Unless the directory target is chosen, the directory display returns to the root
            // with id 0, so a directory from another field is not shown.
            if (!rbTarget2.Checked)
            {
                selectedDir.Attributes["dirid"] = "0";
                selectedDir.InnerText = Sys.RootDirName;
            }

            // The autocomplete add buttons start visible. The filter, condition and operator-index
            // rules below match the link branch, and the alerts use the "acErr" key.
            ac_add_1.Attributes.Remove("class");
            ac_add_2.Attributes.Remove("class");
            if (f.AutoComplete != null)
            {
                AutoComplete ac = f.AutoComplete.Value;
                enAutoComplete.Checked = true;
                try
                {
                    // The template must be set before setMutex, which runs with enAutoComplete
                    // checked: it hides the rich-editor box and calls FillAcFields before the
                    // field lists below are selected.
                    if(!Util.TrySetListValue(acTemplets,ac.TempletTable))
                        throw new Exception("输入提示设置已失效！");

                    setMutex(enAutoComplete, null);
                    // A null DynConditions counts as zero conditions, and a filter adds one, as in
                    // the link branch.
                    int conditionCount = ac.DynConditions != null ? ac.DynConditions.Count : 0;
                    bool hasFilter = !string.IsNullOrEmpty(ac.Filter);

                    if (hasFilter)
                    {
                        conditionCount++;
                        acCond1.Checked = true;

                        if (!Util.TrySetListValue(ddlFilters_Ac, ac.Filter))
                            throw new Exception("输入提示筛选设置已失效！");
                    }

                    if (ac.DynConditions != null && ac.DynConditions.Count > 0)
                    {
                        acCond2.Checked = true;
                        if (!Util.TrySetListValue(ddlSrcFields_Ac, ac.DynConditions[0].SourceField))
                            throw new Exception("输入提示筛选设置已失效！");

                        ac_operators.SelectedValue = ac.DynConditions[0].Operator.ToString();

                        if (!Util.TrySetListValue(ddlTarFields_Ac, ac.DynConditions[0].TargetField))
                            throw new Exception("输入提示筛选设置已失效！");

                        // ac_rbl_1 takes index 0 only when a filter exists; ac_rbl_2 and ac_rbl_3
                        // take index 1 and 2 with a filter, or 0 and 1 without one.
                        if (hasFilter && ac.LogicOperators != null && ac.LogicOperators.Count >= conditionCount - 1)
                            ac_rbl_1.SelectedValue = ac.LogicOperators[0].ToString();
                        else
                            ac_rbl_1.SelectedValue = "And";

                        if (ac.DynConditions.Count > 1)
                        {
                            acCond3.Checked = true;
                            if (!Util.TrySetListValue(ddlSrcFields3_Ac, ac.DynConditions[1].SourceField))
                                throw new Exception("输入提示筛选设置已失效！");

                            ac_operators3.SelectedValue = ac.DynConditions[1].Operator.ToString();

                            if (!Util.TrySetListValue(ddlTarFields3_Ac, ac.DynConditions[1].TargetField))
                                throw new Exception("输入提示筛选设置已失效！");

                            if (ac.LogicOperators != null && ac.LogicOperators.Count >= conditionCount - 1)
                                ac_rbl_2.SelectedValue = ac.LogicOperators[hasFilter ? 1 : 0].ToString();
                            else
                                ac_rbl_2.SelectedValue = "And";
                            ac_c2.Attributes.Remove("class");
                        }
                        else ac_c2.Attributes["class"] = "hide";

                        if (ac.DynConditions.Count > 2)
                        {
                            acCond4.Checked = true;

                            if (!Util.TrySetListValue(ddlSrcFields4_Ac, ac.DynConditions[2].SourceField))
                                throw new Exception("输入提示筛选设置已失效！");

                            ac_operators4.SelectedValue = ac.DynConditions[2].Operator.ToString();

                            if (!Util.TrySetListValue(ddlTarFields4_Ac, ac.DynConditions[2].TargetField))
                                throw new Exception("输入提示筛选设置已失效！");

                            if (ac.LogicOperators != null && ac.LogicOperators.Count >= conditionCount - 1)
                                ac_rbl_3.SelectedValue = ac.LogicOperators[hasFilter ? 2 : 1].ToString();
                            else
                                ac_rbl_3.SelectedValue = "And";
                            ac_c3.Attributes.Remove("class");

                        }
                        else ac_c3.Attributes["class"] = "hide";

                        // The add buttons hide at two and at three dynamic conditions
                        // respectively, as for the link.
                        ac_add_1.Attributes["class"] = ac.DynConditions.Count >= 2 ? "hide" : "";
                        ac_add_2.Attributes["class"] = ac.DynConditions.Count >= 3 ? "hide" : "";
                    }
                    else
                    {
                        ac_add_1.Attributes.Remove("class");
                        ac_add_2.Attributes.Remove("class");
                    }

                    // All result radios are cleared first, so an unrecognised ResultMode leaves
                    // none checked. For Top1, an unknown top-N value throws into the catch. For
                    // Statistics, the field is chosen and setComputeFuns runs before the compute
                    // function is selected. Count needs only its radio.
                    rbResult1_Ac.Checked = rbResult2_Ac.Checked = rbResult3_Ac.Checked = false;
                    switch (ac.ResultMode)
                    {
                        case QueryResultMode.Top1:
                            rbResult1_Ac.Checked = true;
                            TrySetValue(ddlResultSortFields_Ac, ac.SortField);
                            ddlSortDirection_Ac.SelectedValue = ac.SortDirection.ToString();

                            if (!Util.TrySetListValue(ddlTopn, ac.TopN.ToString()))
                                throw new Exception("输入提示设置已失效！");

                            TrySetValue(ddlResultFields1_Ac, ac.FieldName);
                            break;
                        case QueryResultMode.Statistics:
                            rbResult2_Ac.Checked = true;
                            TrySetValue(ddlResultFields2_Ac, ac.FieldName);
                            setComputeFuns(ddlResultFields2_Ac, null);
                            TrySetValue(ddlCompute_Ac, ac.ComputeFunction.ToString());
                            break;
                        case QueryResultMode.Count:
                            rbResult3_Ac.Checked = true;
                            break;
                    }

                    cbAutoFill.Checked = ac.AutoFill;
                    cbDisEdit.Checked = !ac.Editable;
                    // Multi-item input counts as enabled whenever delimiter characters are stored.
                    cbEnMutiItems.Checked = !string.IsNullOrEmpty(ac.DelimiterChars);
                    cbLimit.Checked = ac.LimitInSource;
                    Util.TrySetListValue(ddlChars, ac.DelimiterChars);

                }
                catch
                {
                    // After any failure in the block above, no result mode remains selected, and
                    // the client shows an alert through winalert.
                    rbResult1_Ac.Checked = rbResult2_Ac.Checked = rbResult3_Ac.Checked = false;
                    ScriptManager.RegisterStartupScript(this.upLink, this.GetType(), "acErr", "winalert('输入提示设置已失效！请重新设定。');", true);
                }       
            }
            else
            {
                // With no autocomplete, setMutex runs with an unchecked sender, which makes the
                // rich-editor box visible again.
                enAutoComplete.Checked = false;
                setMutex(enAutoComplete, null);
            }
            

            // Each option's value is the string's GetHashCode, also copied to a hash attribute.
            // Two identical option strings therefore get the same value.
            this.options.Items.Clear();
            foreach (string s in f.Options)
            {
                ListItem li = new ListItem(s, s.GetHashCode().ToString());
                li.Attributes["hash"] = li.Value;
                this.options.Items.Add(li);
            }
            this.newItem.Text = "";

            // Only Numeric fields and Formula fields whose Argument is DbType.Double use the
            // stored format; every other type shows a new NumberFormat.
            NumberFormat nf;
            if (f.DataType == DataType.Numeric
                || (f.DataType == DataType.Formula && (DbType)f.Argument == DbType.Double))
                nf = f.NumberFormat;
            else
                nf = new NumberFormat();

            this.tbCurrency.Text = nf.CurrencySymbol;
            this.tbUnit.Text = nf.Unit;
            bitsMode.SelectedValue = nf.FullDecimalBits ? "long" : "short";
            bits.SelectedValue = nf.DecimalBitLength.ToString();
            // Custom is handled by cbCustom, not cbSpecial. When no special format applies, the
            // list still preselects CnUpperMoney.
            cbSpecial.Checked = nf.SpecialFormat != NumSpecialFormat.None && nf.SpecialFormat != NumSpecialFormat.Custom;
            if (cbSpecial.Checked)
                ddlSpecial.SelectedValue = nf.SpecialFormat.ToString();
            else
                ddlSpecial.SelectedValue = NumSpecialFormat.CnUpperMoney.ToString();
            cbSciNotation.Checked = nf.EnScientificNotation;
            cbCustom.Checked = nf.SpecialFormat == NumSpecialFormat.Custom;
            tbCustom.Text = nf.CustomFormat;

            if (f.DataType == DataType.Formula)
            {
                // Each bracketed word token is resolved by name in the field's template. It
                // becomes [FieldName] for an Attribute field and [ID] otherwise, and a name
                // matching no field stays unchanged. Example: "[a]*2", where a is a non-attribute
                // field with ID 15, becomes "[15]*2".
                formula.Text = Regex.Replace(f.Formula, @"\[(?<fn>\w+)\]", m =>
                    {
                        Field t = Fields.getField(f.TempletId, m.Groups["fn"].Value);
                        return t != null ? "[" + (t.DataType == DataType.Attribute ? t.FieldName : t.ID.ToString()) + "]" : m.Value;
                    });
                // A formula's Argument is its DbType. ValueTypeChanged runs after the value type
                // is selected and before the date-time type is set.
                setSelectedItem(ddlValueType, ((DbType)f.Argument).ToString());
                ValueTypeChanged(null, null);
                setSelectedItem(this.ddlDateTimeType, f.DateTimeType.ToString());
            }
            else
                formula.Text = "";

            tbReg.Text = tbReg.Text = "";
            // A stored regex is shown only for Text and Numeric fields.
            if (f.DataType == DataType.Text)
                tbReg.Text = f.Regex;
            else if (f.DataType == DataType.Numeric)
                tbReg.Text = f.Regex;

            tbNote.Text = f.Note;
        }

        /// <summary>
        /// Recomputes every type-dependent row from the selected data type, parsed
        /// case-insensitively. Also handles changes to the data type list.
        /// </summary>
        protected void controlField(object sender, EventArgs e)
        {
            DataType type = (DataType)Enum.Parse(typeof(DataType), dataType.SelectedItem.Value, true);
            ui.SetVisible(type == DataType.Variable, ddlVars, tr_enUpdate);
            // The unit level list appears only for Variable fields whose selected variable is the
            // user's unit.
            this.ddlUnitLevel.Visible = type == DataType.Variable && ddlVars.SelectedValue == Variable.UserUnit.ToString();
            tr_options.Visible = (type == DataType.MultipleList || type == DataType.SingleList);
            tr_enEditor.Visible = type == DataType.Text;
            setMutex(enEditor, null);
            ui.SetVisible(type == DataType.Text, tr_contentLen, tr_regex_text);
            tr_regex_text.Visible = type == DataType.Numeric;
            // The note row is hidden for Query, Formula, AutoNumber and Variable.
            tr_note.Visible = type != DataType.Query && type != DataType.Formula && type != DataType.AutoNumber && type != DataType.Variable;

            // && binds tighter than ||, so the ID-card check applies only to SpecialText.
            tr_autoComplete.Visible = (type == DataType.Text 
                                        || type == DataType.Numeric 
                                        || type == DataType.DateTime
                                        || type == DataType.SpecialText && ddlSubType.SelectedValue != SpecialText.IDCard.ToString());
            tr_allowNull.Visible = type != DataType.YesNo && type != DataType.Formula && type != DataType.Query && type != DataType.AutoNumber && type != DataType.Variable;
            tr_allowRepeat.Visible = type == DataType.Text || type == DataType.Numeric || type == DataType.DateTime || type == DataType.SingleList || type == DataType.SpecialText || type == DataType.Variable;
            tr_defaultVal.Visible = type != DataType.File && type != DataType.Photo && type != DataType.Formula && type != DataType.Query && type != DataType.AutoNumber && type != DataType.SpecialText && type != DataType.Variable;                            
            // The link row is hidden for SpecialText, Photo and File, and for Text when the rich
            // editor is checked.
            tr_innerLink.Visible = type != DataType.SpecialText && type != DataType.Photo
                && type != DataType.File
                && type != DataType.SpecialText
                && !(type == DataType.Text && enEditor.Checked);
            
            ui.SetVisible(type == DataType.Formula, tr_formula, tr_valueType);
            // The date-time type row appears for DateTime fields and for formulas whose value type
            // is DateTime.
            tr_DateTimeType.Visible = type == DataType.DateTime || ((type == DataType.Formula) && ddlValueType.SelectedValue == DbType.DateTime.ToString());       
            tr_query.Visible = type == DataType.Query;
            ddlSubType.Visible = type == DataType.SpecialText;
            tr_autoNumber.Visible = type == DataType.AutoNumber;

            // A Formula rebinds the computable items. A Query loads the field named by curFieldId,
            // using a new Field when the id is 0, into the query controls; a non-numeric
            // curFieldId makes int.Parse throw.
            if (type == DataType.Formula)
                BindComputableItems();
            else if (type == DataType.Query)
            {
                int fid = int.Parse(this.curFieldId.Value);
                Field f = fid != 0 ? Fields.getFieldById(fid) : new Field();
                InitQueryControls(f);
            }

            tr_numformat.Visible = type == DataType.Numeric || 
            (type == DataType.Formula && ddlValueType.SelectedValue==DbType.Double.ToString());

            // The pop-up help for Query and Formula is registered only when ui.AllowPopHelp allows
            // it for that type.
            if ((type == DataType.Query || type == DataType.Formula) && ui.AllowPopHelp(type.ToString()))
            {
                pop.RegisterScript("ShowPopHelp('" + type.ToString() + "',1000);");
            }
        }
        /// <summary>
        /// The sender must be a CheckBox. Any sender other than enEditor targets enEditor. Checking
        /// the sender unchecks and hides the target; unchecking it shows the target again.
        /// </summary>
        protected void setMutex(object sender, EventArgs e)
        {
            CheckBox src = (CheckBox)sender;
            CheckBox dest = src == enEditor ? enAutoComplete : enEditor;
            if (src.Checked)
            {
                dest.Checked = false;
                dest.Visible = false;
            }
            else dest.Visible = true;

            // Repeats the link-row rule from controlField. When the row is hidden, linkTo is
            // cleared so no link stays set for a type that cannot have one.
            DataType dataType = (DataType)Enum.Parse(typeof(DataType), this.dataType.SelectedItem.Value);
            tr_innerLink.Visible = dataType != DataType.Photo && dataType != DataType.File && dataType != DataType.SpecialText
                && !(dataType == DataType.Text && enEditor.Checked);
            if (!tr_innerLink.Visible)
            {
                linkTo.Checked = false;
                linkTo_changed(null, null);
            }

            // cbAc and enAutoComplete end in the same state. When cbAc is the sender its state is
            // copied to enAutoComplete; otherwise checking enAutoComplete may show help.
            // FillAcFields runs only when the sender ends checked.
            if (src == enAutoComplete || src == cbAc)
            {
                if (src == cbAc) enAutoComplete.Checked = cbAc.Checked;
                else if (enAutoComplete.Checked && ui.AllowPopHelp("autocomplete"))
                    pop.RegisterScript("ShowPopHelp('AutoComplete', 0);");
                cbAc.Checked = enAutoComplete.Checked;
                if (src.Checked) this.FillAcFields(null, null);
            }
        }

        /// <summary>
        /// Only the ID card subtype hides the autocomplete row.
        /// </summary>
        protected void SubTypeChanged(object sender, EventArgs e)
        {
            tr_autoComplete.Visible = ddlSubType.SelectedValue != SpecialText.IDCard.ToString();
        }
    }
}
