/*
 * Handles a template's settings dialogs on a web page: saving per-role access rights, filling the
 * large attributes dialog, maintaining the template's custom operations, rebuilding a generator's
 * source field list and adding a child-template relation. Each handler reads the template id from
 * the curTempletId hidden value and reloads the template before changing it. State moves between
 * postbacks through session entries (Powers, EditCond, ReadCond, OprCond, LockCond, Validator,
 * TempFilter) and view-state entries (CurrentRole, OprName, RelEditing), which must be filled
 * before the handlers that read them run. Changed templates are written back with Templets.Update,
 * and the affected dialog panels are rebound and refreshed.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Web.Security;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Data;
using velleno.Model;

namespace velleno
{
    public partial class templets : MyPage
    {
        #region 方法

        /// <summary>
        /// 将当前“我的角色”权限数据存储到会话中。
        /// </summary>
        private void CacheCurRolePower()
        {
            // Nothing is cached while the full-power checkbox is disabled, so the session
            // dictionary keeps whatever it held for this role.
            if (cbFullPower.Enabled)
            {
                // The per-role dictionary lives only in the session. If it has expired there is
                // nothing to merge into, so the request fails with a timeout message instead of
                // saving partial rights.
                if (Session["Powers"] == null)
                    throw new Exception("会话超时，请重试！");

                // The role whose settings are on screen is kept in view state, and its name is the
                // dictionary key.
                string key = (string)ViewState["CurrentRole"];
                Dictionary<string, TempletPower> userPowers = Session["Powers"] as Dictionary<string, TempletPower>;
                TempletPower tp;
                // A role with no entry yet gets a new TempletPower that starts with every field
                // writable; the form values below then overwrite it.
                if (!userPowers.TryGetValue(key, out tp))
                {
                    tp = new TempletPower();
                    tp.WritableAllFields = true;
                    userPowers.Add(key, tp);
                }

                // Full power only sets these two properties. Conditions, comment rights and
                // visibility keep the values the entry already had.
                if (cbFullPower.Checked)
                {
                    tp.WritableAllFields = true;
                    tp.MainPower = OperatePower.All;
                }
                else
                {
                    // Write access comes from the two radio buttons. rbAll makes every field
                    // writable, and rbSome limits writing to the ticked fields in cblFields.
                    tp.WritableAllFields = this.rbAll.Checked;
                    if (rbAll.Checked || rbSome.Checked)
                    {
                        tp.MainPower = OperatePower.Write;
                        if (rbSome.Checked)
                            tp.WritableFieldIds = getWritableFieldIds();

                        // The checkbox protects records made by others, so the stored flag is its
                        // inverse: a ticked box stores false.
                        tp.AdminMadeByOther = !this.cbProtOthers.Checked;
                        tp.AllowAdd = this.cbEnAdd.Checked;

                        // An edit condition must already have been built and left in the session.
                        // Its TempletID is compared as text with the hidden template id, so a
                        // condition left over from another template is rejected rather than
                        // stored. The single filter is wrapped in a list.
                        if (cbEditCond.Checked)
                        {
                            Filter cond = Session["EditCond"] as Filter;
                            if (cond == null || cond.TempletID.ToString() != curTempletId.Value)
                                throw new Exception("未设置条件，或操作超时，请重新设置！");
                            tp.EditConditions = new List<Filter> { cond };
                        }
                        else
                            tp.EditConditions = null;
                    }
                    else
                    {
                        // Without write access, the read drop-down decides the main power: the
                        // value "-1" gives None, and any other value gives Read. Edit conditions
                        // are cleared in this case.
                        if (this.ddlReadPower.SelectedValue != "-1")
                            tp.MainPower = OperatePower.Read;
                        else
                            tp.MainPower = OperatePower.None;

                        tp.EditConditions = null;
                    }
                    // ReadPower stores the drop-down value as an integer in every non-full case,
                    // including -1 when reading is off. int.Parse throws on a non-numeric value.
                    tp.ReadPower = int.Parse(ddlReadPower.SelectedValue);
                    // Read conditions go through the same session lookup and template-id check as
                    // edit conditions.
                    if (cbReadCond.Checked)
                    {
                        Filter cond = Session["ReadCond"] as Filter;
                        if (cond == null || cond.TempletID.ToString() != curTempletId.Value)
                            throw new Exception("未设置条件，或操作超时，请重新设置！");
                        tp.ReadConditions = new List<Filter> { cond };
                    }
                    else
                        tp.ReadConditions = null;
                    // Comment rights and the hide flag are stored for write roles and read-only
                    // roles alike.
                    tp.Comment = new CommentPower { Read = cbReadMent.Checked, Write = cbWriteMent.Checked, Admin = cbAdminMent.Checked };
                    tp.Visible = !cbHide.Checked;
                }
            }
        }

        /// <summary>
        /// Collects the integer values of the ticked field items in list order. The list is empty
        /// when nothing is ticked.
        /// </summary>
        private List<int> getWritableFieldIds()
        {
            List<int> ret = new List<int>();
            foreach (ListItem li in cblFields.Items)
                if (li.Selected)
                    ret.Add(int.Parse(li.Value));
            return ret;
        }

        /// <summary>
        /// Saves the rights dialog in one of three ways. The template can take its rights from
        /// another template (PowerAs), get one power for all roles, or save the per-role dictionary
        /// edited in the session. The workflow option, caches and dialog are handled afterwards.
        /// </summary>
        protected void savePowers(object sender, EventArgs e)
        {
            int tid = int.Parse(this.curTempletId.Value);
            Templet ct = Templets.getTempletById(tid);
            int poweras;
            // The same-as option applies only when its panel is visible, its checkbox is ticked
            // and the source drop-down holds a number. In that case only PowerAs is stored, and
            // role rights are left untouched.
            if (this.powerAs.Visible && cbPowerAs.Checked && int.TryParse(ddlPowerFrom.SelectedValue, out poweras))
            {
                ct.PowerAs = poweras;
                Templets.Update(ct);
                Time.SetLastPowerChanged();
            }
            else
            {
                // Turning the same-as link off clears PowerAs before the role rights are written.
                if (ct.PowerAs != null)
                {   //// 以前设置了同权限模板，现在不设置了
                    ct.PowerAs = null;
                    Templets.Update(ct);
                }

                if (this.cbApplyToAll.Checked)
                {   //// 将当前设置应用到所有角色
                    // Builds one TempletPower from the form with the same rules as
                    // CacheCurRolePower and passes it to the single-power overload of
                    // saveTempletPowers. Here the condition's template id is compared as an
                    // integer.
                    TempletPower userPower = new TempletPower();
                    if (cbFullPower.Checked)
                    {
                        userPower.WritableAllFields = true;
                        userPower.MainPower = OperatePower.All;
                    }
                    else
                    {
                        userPower.WritableAllFields = this.rbAll.Checked;
                        if (rbAll.Checked || rbSome.Checked)
                        {
                            userPower.MainPower = OperatePower.Write;
                            if (rbSome.Checked)
                                userPower.WritableFieldIds = getWritableFieldIds();

                            userPower.AdminMadeByOther = !this.cbProtOthers.Checked;
                            userPower.AllowAdd = this.cbEnAdd.Checked;

                            if (cbEditCond.Checked)
                            {
                                Filter cond = Session["EditCond"] as Filter;
                                if (cond == null || cond.TempletID != tid)
                                    throw new Exception("未设置条件，或操作超时，请重新设置！");
                                userPower.EditConditions = new List<Filter> { cond };
                            }
                            else
                                userPower.EditConditions = null;
                        }
                        else
                        {
                            if (this.ddlReadPower.SelectedValue != "-1")
                                userPower.MainPower = OperatePower.Read;
                            else
                                userPower.MainPower = OperatePower.None;
                        }
                        userPower.ReadPower = int.Parse(ddlReadPower.SelectedValue);
                        if (cbReadCond.Checked)
                        {
                            Filter cond = Session["ReadCond"] as Filter;
                            if (cond == null || cond.TempletID != tid)
                                throw new Exception("未设置条件，或操作超时，请重新设置！");
                            userPower.ReadConditions = new List<Filter> { cond };
                        }
                        else
                            userPower.ReadConditions = null;
                        userPower.Comment = new CommentPower { Read = cbReadMent.Checked, Write = cbWriteMent.Checked, Admin = cbAdminMent.Checked };
                        userPower.Visible = !cbHide.Checked;
                    }
                    Power.saveTempletPowers(tid, userPower);
                }
                else
                {
                    // The current role's form values are merged into the session dictionary first.
                    // Edits to the role on screen are then saved together with those made earlier
                    // to other roles.
                    if (Session["Powers"] == null)
                        throw new Exception("会话超时，请重新打开页面后再进行操作！");
                    this.CacheCurRolePower();
                    Power.saveTempletPowers(tid, Session["Powers"] as Dictionary<string, TempletPower>);
                }

                // The out-of-flow data option exists only for templates with a workflow. The
                // workflow is saved and logged only when the chosen value differs from the stored
                // one. Enum.Parse throws if the drop-down value is not a DataOpera name.
                if (ct.WorkFlow != null)
                {
                    DataOpera cur = (DataOpera)Enum.Parse(typeof(DataOpera), this.ddlDataOpera.SelectedValue);
                    if (ct.WorkFlow.DataOpera != cur)
                    {
                        ct.WorkFlow.DataOpera = cur;
                        wf.Save(ct.WorkFlow);
                        if (Sys.EnOperaLog)
                            velleno.Users.OperaLog("将《" + ct.Name + "》的“流程外操作表单数据”选项改为“" + ddlDataOpera.SelectedItem.Text + "”");
                    }
                }
            }

            // The session dictionary is discarded after every save. The current user's rights
            // cache is cleared by user name.
            Session.Remove("Powers");
            ui.ClearPowerCache(ui.My.UserInfo.UserName);
            // When directory rights are on and the template saves into a default directory, a
            // reminder popup is registered, provided ui.AllowPopHelp allows that key.
            if (Sys.EnDirPower && ct.DefaultDir > -1 && ui.AllowPopHelp("remindDirPower"))
                power.RegisterScript("ShowPopHelp('remindDirPower',0);");

            if (Sys.EnOperaLog)
                velleno.Users.OperaLog("修改《" + ct.Name + "》的权限设置");

            // The dialog is closed on the client by script and also hidden on the server.
            this.power.RegisterScript("HideDialog('rps_popup');");

            this.power.Hide();
        }

        /// <summary>
        /// Fills every tab of the attributes dialog for the template in curTempletId and then shows
        /// it. Each region reads one part of the template into its controls, and the panels are
        /// refreshed only at the end.
        /// </summary>
        protected void ShowAttributes(object sender, EventArgs e)
        {
            int tid = Convert.ToInt32(this.curTempletId.Value);
            StringBuilder sbFields;
            Templet ct = Templets.getTempletById(tid);
            // A template whose table name is in the design protector's list needs a password check
            // recorded in this session. Without it, a client password prompt is started and the
            // dialog is not filled.
            if (Sys.DesignProtector != null && Sys.DesignProtector.Enabled
                && Sys.DesignProtector.Protected.Contains(ct.TableName) && Session["ProtectValidated"] == null)
            {
                ScriptManager.RegisterStartupScript(this, GetType(), "valPassword", "toPassword('模板受密码保护，请输入密码：',validePwd_setting);", true);
                return;
            }

            this.attr.Title = ct.Name;
            ddlViews.SelectedValue = ct.ViewSetting.DefaultView.ToString();
            // When no mobile default view is set, the empty value is selected.
            if (ct.ViewSetting.MobileDefView.HasValue)
                mViews.SelectedValue = ct.ViewSetting.MobileDefView.Value.ToString();
            else
                mViews.SelectedValue = "";

            // The default-filter choice appears only when the template has named filters. The
            // inserted first item "- 无 -" with an empty value stands for no default.
            bool hasFilter = ct.Filters != null && ct.Filters.Count > 0;
            this.defFilter.Visible = hasFilter;
            if (hasFilter)
            {
                ddlFilter.DataSource = ct.Filters;
                ddlFilter.DataTextField = "Name";
                ddlFilter.DataValueField = "Name";
                ddlFilter.DataBind();
                ddlFilter.Items.Insert(0, new ListItem("- 无 -", ""));
                Util.TrySetListValue(ddlFilter, ct.ViewSetting.DefaultFilter);
            }

            List<Field> fields = Fields.getFields(tid, false, false);
            this.fCount.Text = fields.Count.ToString();
            this.rCount.Text = Templets.Count(ct.TableName).ToString();
            // Two checkbox inputs, one for the builder and one for the last mender, are built as
            // HTML text. They are written into divFields at the end of the method.
            sbFields = new StringBuilder("<input type=\"checkbox\" id=\"cb1\" value=\"" + BaseAttribute.Builder + "\" /><label for=\"cb1\">创建者</label>");
            sbFields.AppendLine("<input type=\"checkbox\" id=\"cb2\" value=\"" + BaseAttribute.LastMender + "\" /><label for=\"cb2\">更新人</label>");
            // Union key candidates are repeatable, non-dynamic, non-file fields with a length
            // under 256, plus the builder attribute. Stored keys are ticked only when there are at
            // least two of them, so a single stored key leaves every item unticked.
            uKeys.DataSource = fields.FindAll(f => f.AllowRepeat && !f.IsDynamicType && !f.IsFilePhoto && f.ContentLen < 256);
            uKeys.DataTextField = "Name";
            uKeys.DataValueField = "FieldName";
            uKeys.DataBind();
            uKeys.Items.Add(new ListItem(Fields.getBaseAttrName(BaseAttribute.Builder), BaseAttribute.Builder.ToString()));

            if (ct.UnionKeys != null && ct.UnionKeys.Count > 1)
                foreach (ListItem li in uKeys.Items)
                    li.Selected = ct.UnionKeys.Contains(li.Value);

            // The validator is placed in the session under Validator, and the checkbox shows
            // whether the template has one.
            cbValidator.Checked = (ct.Validator != null);
            Session["Validator"] = ct.Validator;
            tbErr.Text = ct.ValidatorMsg;
            List<Templet> templets = Templets.getTemplets();
            // Only fields accepted by Fields.MayGeneratorTo can be targets of a field mapping.
            List<Field> mayValues = fields.FindAll(f => Fields.MayGeneratorTo(f, false));
            ddlSource.DataSource = templets;
            ddlSource.DataTextField = "Name";
            ddlSource.DataValueField = "ID";
            ddlSource.DataBind();
            // Called with a null sender, so the source field list is rebuilt for the selected
            // source template without clearing the condition checkbox.
            GenerSourceChanged(null, null);            
            mapTarget.DataSource = mayValues;
            mapTarget.DataTextField = "Name";
            mapTarget.DataValueField = "FieldName";
            mapTarget.DataBind();
            // With no eligible target, the list is disabled and shows a single "- 无 -" item. A
            // template that saves into a default directory also offers "DirID" as a target.
            mapTarget.Enabled = mapTarget.Items.Count > 0;
            if (!mapTarget.Enabled)
                mapTarget.Items.Add(new ListItem("- 无 -", ""));
            if (ct.DefaultDir > -1)
                mapTarget.Items.Add(new ListItem("[保存目录]", "DirID"));
            gen.Update();

            BindGenerators(ct);

            // 刷新可以应用的生成器字段
            mayValues = fields.FindAll(f => Fields.MayGeneratorTo(f, false));
            apply.Items.Clear();
            // The generator can be applied to this template or to any template whose relations
            // name this template's table as a child. Each such template is listed with its own
            // name.
            apply.Items.Add(new ListItem("生成《" + ct.Name + "》", ct.TableName));
            foreach (Templet tmp in templets)
                if (tmp.Relations != null)
                    foreach (Relation r in tmp.Relations)
                        if (r.TempletTable == ct.TableName)
                            apply.Items.Add(new ListItem("生成《" + tmp.Name + "》", tmp.TableName));

            BindCarryovers(ct);

            #region "表单操作"
            // Fields usable in custom operations are repeatable, non-dynamic, not file or photo,
            // and neither File nor Signature typed. When there are none, the operations tab and
            // its area are hidden.
            List<Field> forOperas = fields.FindAll(f =>
            {
                if (f.AllowRepeat && !f.IsDynamicType && !f.IsFilePhoto && f.DataType != DataType.File && f.DataType != DataType.Signature)
                    return true;
                return false;
            });
            bool hasOper = forOperas.Count > 0;
            ui.SetVisible(hasOper, this.liOpr, this.divOpr);
            if (hasOper)
            {
                // The five action slots all get the same list. Its empty "-未选择-" first item marks
                // an unused slot, and the "-refill-" entry at the end is accepted by SaveOpr
                // without field checks.
                foreach (DropDownList fs in new DropDownList[] { fs1, fs2, fs3, fs4, fs5 })
                {
                    fs.DataSource = forOperas;
                    fs.DataTextField = "Name";
                    fs.DataValueField = "FieldName";
                    fs.DataBind();
                    fs.Items.Insert(0, new ListItem("-未选择-", ""));
                    fs.Items.Add(new ListItem("-更新自动填充-", "-refill-"));
                }
                opr.Update();
                BindOprs(ct.Operations);
            }
            #endregion

            // The variable list offers each field as "[FieldName]" and each base attribute as
            // "[Name]". It then offers each Variable name as "$Name$", with its text from
            // Data.ReplaceVarText. The three user attribute variables are left out when the
            // matching system attribute name is empty.
            List<Field> varNames = Fields.getFields(ct.ID, false, false);
            ddlVars.Items.Clear();
            foreach (Field f in varNames)
                ddlVars.Items.Add(new ListItem(f.Name, "[" + f.FieldName + "]"));
            ListItem li1;
            foreach (BaseAttribute baseName in Enum.GetValues(typeof(BaseAttribute)))
            {
                li1 = new ListItem(Fields.getBaseAttrName(baseName), "[" + baseName.ToString() + "]");
                ddlVars.Items.Add(li1);
            }
            string text;
            foreach (string name in Enum.GetNames(typeof(Variable)))
                if (name == Variable.UserAttr1.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr1)) // $attr1$
                    continue;
                else if (name == Variable.UserAttr2.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr2)) // $attr2$
                    continue;
                else if (name == Variable.UserAttr3.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr3)) // $attr3$
                    continue;
                else
                {
                    text = "$" + name + "$";
                    li1 = new ListItem(Data.ReplaceVarText(text), text);
                    ddlVars.Items.Add(li1);
                }

            #region "子模板"
            // Both calls receive the full template list. Virtual templates are removed only after
            // them, so only the child and union lists below leave them out.
            BindParentTemplets(ct, templets);

            this.BindRelationsAndUnions(ct);
            templets.RemoveAll(x => x.Virtual);
            ui.SetVisible(templets.Count > 0, this.sub, this.divAddSub, this.divAddUq);
            if (templets.Count > 0)
            {
                sub.Title = ct.Name + " 子模板";
                ddlChildren.DataSource = templets;
                ddlChildren.DataTextField = "Name";
                ddlChildren.DataValueField = "ID";
                ddlChildren.DataBind();

                // Relation key fields come from Fields.MayasKey. When there are none, the child
                // area is hidden, the message states the requirement and the OK button is removed.
                List<Field> key = fields.FindAll(f => Fields.MayasKey(f));
                bool ok1 = key.Count > 0;
                if (ok1)
                {
                    ddlCurFields.DataSource = key;
                    ddlCurFields.DataTextField = "Name";
                    ddlCurFields.DataValueField = "FieldName";
                    ddlCurFields.DataBind();
                    Util.LimitDdlWidth(ddlCurFields, 150);
                }
                else
                    subMsg.InnerText = "没有可用于关联的字段（要求：必填字段、不允许重复、长度不超过255、不使用编辑器），无法添加子模板。";
                subZone.Visible = ok1;
                subMsg.Visible = !ok1;
                sub.ShowOkButton = ok1;

                // 添加组合
                adduq.Title = ct.Name + " 添加组合";
                ddlUqts.DataSource = templets;
                ddlUqts.DataTextField = "Name";
                ddlUqts.DataValueField = "TableName";
                ddlUqts.DataBind();
                // Union fields come from Fields.MayasUnionKey. The three drop-downs share that
                // list and have the same hide-and-message handling.
                key = fields.FindAll(f => Fields.MayasUnionKey(f));
                ok1 = key.Count > 0;
                if (ok1)
                {
                    foreach (DropDownList ddl in new DropDownList[] { curfs, curfs2, curfs3 })
                    {
                        ddl.DataSource = key;
                        ddl.DataTextField = "Name";
                        ddl.DataValueField = "FieldName";
                        ddl.DataBind();
                        Util.LimitDdlWidth(ddl, 150);
                    }
                }
                else
                    uqMsg.InnerText = "《" + ct.Name + "》没有可用于组合的字段，无法添加组合。";

                uqZone.Visible = ok1;
                uqMsg.Visible = !ok1;
                adduq.ShowOkButton = ok1;
            }
            #endregion

            #region "排序设置"
            // Text fields are sortable unless they use the editor or, on Oracle, have a length
            // outside 1..4000. DateTime, Numeric and File fields are excluded, and every other
            // type is included. Builder, creation time (the ID column), last mender, modification
            // time and security level are then appended as fixed items.
            List<Field> sortFields = fields.FindAll(f =>
            {
                switch (f.DataType)
                {
                    case DataType.Text:
                        bool not = f.EnEditor || Sys.DatabaseType == DatabaseType.Oracle && (f.ContentLen < 1 || f.ContentLen > 4000);
                        return !not;
                    case DataType.DateTime:
                    case DataType.Numeric:
                    case DataType.File:
                        return false;
                    default:
                        return true;
                }
            });
            ddlSort.DataSource = sortFields;
            ddlSort.DataTextField = "Name";
            ddlSort.DataValueField = "FieldName";
            ddlSort.DataBind();
            ddlSort.Items.Add(new ListItem("[创建人]", "Builder"));
            ddlSort.Items.Add(new ListItem("[创建时间]", "ID"));
            ddlSort.Items.Add(new ListItem("[更新人]", "LastMender"));
            ddlSort.Items.Add(new ListItem("[更新时间]", "LastModified"));
            ddlSort.Items.Add(new ListItem("[保密级别]", "SecLevel"));

            // From here on only visible fields are used, for the fieldList_m list, the price list
            // and the thumbnail lists.
            fields.RemoveAll(item => !item.Visible);
            bool ok2;
            // A sort by default position is matched by its sort expression, and any other sort by
            // its SortAccording name. For example, According = LastModified selects the
            // "LastModified" item. When no item matches, "-未设置-" is inserted first and selected.
            if (ct.ViewSetting.DefaultSort.According == SortAccording.DefaultPosition)
                ok2 = Util.TrySetListValue(this.ddlSort, ct.ViewSetting.DefaultSort.SortExpression);
            else
                ok2 = Util.TrySetListValue(ddlSort, ct.ViewSetting.DefaultSort.According.ToString());
            if (!ok2)
            {
                ddlSort.Items.Insert(0, new ListItem("-未设置-", ""));
                ddlSort.SelectedValue = "";
            }
            Util.LimitDdlWidth(this.ddlSort, 140);
            ddlfx.SelectedValue = ct.ViewSetting.DefaultSort.SortDirection == SortDirection.Ascending ? "ASC" : "DESC";
            #endregion
            // The default-directory area is hidden when the template's workflow sets DataOpera to
            // anything other than Enable.
            divDir.Attributes["class"] = (ct.WorkFlow != null && ct.WorkFlow.DataOpera != DataOpera.Enable) ? "hide" : "mtop_s middle";
            // A DefaultDir of 0 or more means a directory is set. If that directory is not found,
            // or none is set, the link shows the root name with dirid 0.
            this.rbDir.Checked = ct.DefaultDir >= 0;
            this.rbNone.Checked = !rbDir.Checked;
            if (this.rbDir.Checked)
            {
                Dir dir = Dirs.getDirById(ct.DefaultDir);
                if (dir != null)
                {
                    aDefaultDir.InnerText = dir.DirName;
                    aDefaultDir.Attributes["dirid"] = ct.DefaultDir.ToString();
                }
                else
                {
                    this.aDefaultDir.InnerText = Sys.RootDirName;
                    aDefaultDir.Attributes["dirid"] = "0";
                }
            }
            else
            {
                this.aDefaultDir.InnerText = Sys.RootDirName;
                aDefaultDir.Attributes["dirid"] = "0";
            }

            // 首要字段
            fieldList_m.DataSource = fields.FindAll(item => !item.IsFilePhoto);
            fieldList_m.DataTextField = "Name";
            fieldList_m.DataValueField = "FieldName";
            fieldList_m.DataBind();
            string bname;
            // Every base attribute except the security level is also offered in fieldList_m.
            foreach (BaseAttribute baseName in Enum.GetValues(typeof(BaseAttribute)))
                if (baseName != BaseAttribute.SecLevel)
                {
                    bname = Fields.getBaseAttrName(baseName);
                    fieldList_m.Items.Add(new ListItem(bname, baseName.ToString()));
                }
            setSelectedItem(fieldList_m, ct.FirstIdenField);

            #region "电子商城"
            this.aboutEshop.Visible = Sys.EnableEShop;
            this.cbEShop.Checked = ct.EShop;
            // Price candidates are the fields whose database type is Decimal, and "-未设置-" stands
            // for none. The change handler is then called directly so that controls depending on
            // the e-shop checkbox match the stored state.
            List<Field> priceFields = fields.FindAll(f => Fields.getDbtype(f) == DbType.Decimal);
            ddlPrice.DataSource = priceFields;
            ddlPrice.DataTextField = "Name";
            ddlPrice.DataValueField = "FieldName";
            ddlPrice.DataBind();
            ddlPrice.Items.Insert(0, new ListItem("-未设置-", ""));
            Util.LimitDdlWidth(ddlPrice, 128);
            Util.TrySetListValue(ddlPrice, ct.PriceField);
            cbEShop_changed(this.cbEShop, null);
            #endregion

            #region "视图缩略图"
            ddlThumb.Items.Clear();
            cblViews.Items.Clear();
            ddlThumb.Items.Add(new ListItem("- 无 -", ""));

            // A null hover list counts as empty. Photo fields feed the thumbnail list, and
            // all other visible fields feed the hover list.
            var hovShowing = ct.ViewSetting.ThumbSetting.HoverShowing ?? new StringCollection();
            foreach (Field f in fields)
                if (f.Visible)
                    if (Fields.getDataType(f) == DataType.Photo)
                        ddlThumb.Items.Add(new ListItem(f.Name, f.FieldName));
                    else
                    {
                        var li = new ListItem(f.Name, f.FieldName);
                        li.Selected = hovShowing.Contains(f.FieldName);
                        cblViews.Items.Add(li);
                    }
            Util.TrySetListValue(this.ddlThumb, ct.ViewSetting.ThumbSetting.ThumbFieldName);
            // Item 0 is the "none" entry, so the list is enabled only when at least one photo
            // field exists.
            this.ddlThumb.Enabled = ddlThumb.Items.Count > 1;
            this.cblViews.Visible = cblViews.Items.Count > 0;
            #endregion

            #region 讨论
            cbComment.Checked = ct.CommentSetting.Enabled;
            cbAdminBySelf.Checked = ct.CommentSetting.AllowSelfAdmin;
            cbAdminOwn.Checked = ct.CommentSetting.AllowAuthorAdmin;
            // Roles are bound only while the list is empty, so later openings reuse the existing
            // items. Their selection is set again below for each template.
            if (cblRoles.Items.Count == 0)
            {
                cblRoles.DataSource = Roles.GetAllRoles();
                cblRoles.DataBind();
            }
            cblRoles.RepeatColumns = IsMobile ? 2 : 3;
            #endregion

            #region 安全设置
            cbDisRead.Checked = ct.SecOptions.DisRead;
            cbDisEdit.Checked = ct.SecOptions.DisEdit;
            cbDisDel.Checked = ct.SecOptions.DisDel;
            cbDisAdd.Checked = ct.SecOptions.DisAdd;
            cbDisExport.Checked = ct.SecOptions.DisExport;
            cbDisPrint.Checked = ct.SecOptions.DisPrint;
            cbRange.Checked = ct.SecOptions.Condition != null;
            // The security range condition is placed in the session under TempFilter, or cleared,
            // so a condition from an earlier template is not carried over.
            Session["TempFilter"] = cbRange.Checked ? ct.SecOptions.Condition : null;
            // Roles listed as exceptions are ticked. With no exceptions, every role is unticked.
            if (ct.SecOptions.ExceptiveRoles != null && ct.SecOptions.ExceptiveRoles.Count > 0)
            {
                foreach (ListItem li in cblRoles.Items)
                    li.Selected = ct.SecOptions.ExceptiveRoles.Contains(li.Value);
            }
            else
                foreach (ListItem li in cblRoles.Items)
                    li.Selected = false;
            #endregion

            #region "流程链接"
            ui.SetVisible(Sys.WorkFlow.Enabled, liFlow, wfArea);
            if (Sys.WorkFlow.Enabled)
            {
                // The link text depends on whether the template already has a workflow, and the
                // delete icon is hidden when it has none.
                WorkFlow flow = wf.getTempletWorkFlow(tid);
                if (flow == null)
                {
                    this.aFlow.InnerText = "创建流程";
                    aFlow.Title = "目前没有流程，点此创建";
                }
                else
                {
                    this.aFlow.InnerText = "查看或修改流程";
                    aFlow.Title = "点击查看或修改流程";
                }
                this.aFlow.HRef = "~/flow.aspx?tid=" + tid.ToString();
                this.imgDel.Style["display"] = flow == null ? "none" : "";
            }
            #endregion

            #region "到期提醒"
            this.BindReminds(tid);
            #endregion

            // The field checkboxes are written and the panels refreshed after all binding. The
            // child, union and reminder panels are updated as well because their content was set
            // above.
            ui.UpdatePanelContent(this.divFields, sbFields.ToString());
            this.divFields.Update();
            this.attr.Show();
            this.sub.Update();
            this.adduq.Update();
            this.rem.Update();
        }

        /// <summary>
        /// Renders the operations as list items. Each item carries the Base64 form of its name in
        /// oprid for the client edit and delete handlers, while the visible text is HTML-encoded.
        /// The add link is hidden once 20 operations exist: 19 keeps it, 20 hides it.
        /// </summary>
        private void BindOprs(List<Operation> operations)
        {
            StringBuilder sb = new StringBuilder();
            var has = operations != null && operations.Count > 0;
            int cnt = 0;
            this.oprs.Visible = has;
            if (has)
            {
                cnt = operations.Count;
                foreach (Operation opr in operations)
                    sb.Append("<li oprid='" + Util.EncodeBase64(opr.Name) + "'><a href='#' onclick='return editOpr(this);'>" + HttpUtility.HtmlEncode(opr.Name) + "</a><i class='del' title='删除' onclick=\"delOpr(this);\"></i></li>");
                oprs.InnerHtml = sb.ToString();
                ScriptManager.RegisterStartupScript(divOpr, GetType(), "oprSortable", "oprSortable();", true);
            }
            this.divAddOpr.Style["display"] = (cnt < 20) ? "" : "none";
            this.divOpr.Update();
        }

        // The custom operations' box (自定义操作), taken over from the older copy (web/templets.ListAndDesign.aspx.cs and web/templets.PowersAndFilters.aspx.cs): 添加自定义操作
        // opens it empty, btnOpr takes "Edit|name" and "Del|name" (Base64 names), its OK saves the operation.
        protected void ShowOpr(object sender, EventArgs e)
        {
            // A null OprName marks the dialog as creating a new operation. OperaOpr's edit path
            // sets it to the name being edited.
            ViewState["OprName"] = null;
            this.InitOpr();
            opr.RegisterScript("InitOpr();");
            opr.Show();
        }

        /// <summary>
        /// Resets the operation form: the name, all five slots and values, and the role text are
        /// cleared, rows 2 to 5 are hidden and the add-row link is shown. The condition checkbox is
        /// cleared and the session condition removed.
        /// </summary>
        private void InitOpr()
        {
            tbOprName.Text = "";
            foreach (DropDownList ddl in new DropDownList[] { fs1, fs2, fs3, fs4, fs5 })
                ddl.SelectedIndex = 0;
            foreach (TextBox tb in new TextBox[] { tbValue1, tbValue2, tbValue3, tbValue4, tbValue5 })
                tb.Text = "";
            foreach (HtmlGenericControl li in new HtmlGenericControl[] { li2, li3, li4, li5 })
                li.Attributes["class"] = "hide";
            addopr.Attributes["class"] = "";
            oprRoles.Text = "";
            cbOprOnly.Checked = false;
            Session["OprCond"] = null;
        }

        /// <summary>
        /// Validates the form into an Operation and either adds it or replaces the one being
        /// edited. The template is then saved and the list rebound.
        /// </summary>
        protected void SaveOpr(object sender, EventArgs e)
        {
            string name = tbOprName.Text.Trim();
            if (name == "") throw new Exception("请输入自定义操作的名称！");
            Operation opn = new Operation();
            opn.Name = name;

            ListControl[] fieldLists = new ListControl[] { fs1, fs2, fs3, fs4, fs5 };
            ITextControl[] valueBoxes = new ITextControl[] { tbValue1, tbValue2, tbValue3, tbValue4, tbValue5 };
            // Slots whose field is left on the empty first item are skipped. A form with slots 1
            // and 3 filled therefore yields two actions, in that order.
            for (int i = 0; i < fieldLists.Length; i++)
            {
                if (fieldLists[i].SelectedValue != "")
                {
                    velleno.Model.Action act = new velleno.Model.Action();
                    act.Field = fieldLists[i].SelectedValue;
                    act.Value = valueBoxes[i].Text.Trim();
                    opn.Actions.Add(act);
                }
            }
            if (opn.Actions.Count == 0) throw new Exception("至少需要设置一个动作！");

            int tid = Convert.ToInt32(curTempletId.Value);
            Dictionary<string, string> usedFields = new Dictionary<string, string>();
            foreach (velleno.Model.Action act in opn.Actions)
            {
                // The refill entry has no field behind it, so it is only recorded for the
                // duplicate check.
                if (act.Field == "-refill-") { usedFields[act.Field] = null; continue; }
                Field fld = Fields.getField(tid, act.Field);
                if (!fld.AllowRepeat)
                    throw new Exception("字段“" + fld.Name + "”不允许重复值，不能用于操作！");
                // Values containing a condition variable, or a bracketed reference of 2 to 20 word
                // characters such as "[Amount]", are not checked against the field. Literal values
                // must pass the field's validation and the Text or HyperLink length limits.
                if (!Regs.CondVar.IsMatch(act.Value) && !System.Text.RegularExpressions.Regex.IsMatch(act.Value, @"\[\w{2,20}\]"))
                {
                    if (!Fields.ValidateValue(fld, act.Value))
                        throw new Exception("字段“" + fld.Name + "”所设定的值无效！");
                    if (fld.DataType == DataType.Text && fld.ContentLen > 0 && act.Value.Length > fld.ContentLen)
                        throw new Exception("字段“" + fld.Name + "”所设定的值超过了允许的长度！");
                    if (fld.DataType == DataType.HyperLink && act.Value.Length > 255)
                        throw new Exception("字段“" + fld.Name + "”所设定的值超过了允许的长度！");
                }
                usedFields[act.Field] = null;
            }
            // Each used field is stored once as a key, so a repeated field leaves fewer keys than
            // actions. For example, actions on A, A and B give two keys for three actions and are
            // rejected.
            if (usedFields.Count < opn.Actions.Count) throw new Exception("设置了重复的动作！");

            // Roles may be separated by ASCII or full-width semicolons and commas, or by the
            // enumeration comma. Empty entries are dropped, so "a；b,,c" gives three roles.
            opn.Roles = oprRoles.Text.Trim().Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            if (opn.Roles == null || opn.Roles.Length == 0)
                throw new Exception("必须至少指定一个授权执行该操作的角色！");

            // When the condition checkbox is ticked, a condition must already be in the session
            // under OprCond.
            if (cbOprOnly.Checked)
            {
                Filter cond = (Filter)Session["OprCond"];
                if (cond == null) throw new Exception("请设置条件！");
                opn.Condition = cond;
            }

            Templet tp = Templets.getTempletById(tid);
            if (tp.Operations == null)
                tp.Operations = new List<Operation>();
            // A new operation must have a unique name. An edit may keep its name, but a new name
            // must not be in use. The edited entry is replaced at its index, so the list order
            // stays the same.
            string oldName = ViewState["OprName"] as string;
            if (string.IsNullOrEmpty(oldName))
            {
                if (tp.Operations.Exists(o => o.Name == name))
                    throw new Exception("已存在名为“" + name + "”自定义操作！");
                tp.Operations.Add(opn);
            }
            else
            {
                Operation old = tp.Operations.Find(o => o.Name == oldName);
                if (name != oldName && tp.Operations.Exists(o => o.Name == name))
                    throw new Exception("已存在名为“" + name + "”自定义操作！");
                if (old == null)
                    throw new Exception("意外错误：名为“" + oldName + "”的自定义操作已不存在！");
                tp.Operations[tp.Operations.IndexOf(old)] = opn;
            }
            Templets.Update(tp);
            BindOprs(tp.Operations);
            opr.Hide();
        }

        protected void OperaOpr(object sender, EventArgs e)
        {
            // The argument is split on "|" with empty parts dropped, and it must yield exactly a
            // command and a Base64 name.
            string arg = Request.Form[postEventArgumentID];
            string[] args = arg.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            if (args.Length != 2) throw new Exception("参数错误！");
            string cmd = args[0];
            string name = Util.DecodeBase64(args[1]);
            int tid = Convert.ToInt32(curTempletId.Value);
            Templet tp = Templets.getTempletById(tid);
            if (tp == null || tp.Operations == null)
                throw new Exception("意外错误：找不到该自定义操作！");

            switch (cmd)
            {
                case "Edit":
                    Operation opn = tp.Operations.Find(o => o.Name == name);
                    if (opn == null) throw new Exception("意外错误：找不到该自定义操作！");
                    InitOpr();
                    tbOprName.Text = opn.Name;
                    bool invalid = false;
                    ListControl[] fieldLists = new ListControl[] { fs1, fs2, fs3, fs4, fs5 };
                    ITextControl[] valueBoxes = new ITextControl[] { tbValue1, tbValue2, tbValue3, tbValue4, tbValue5 };
                    // Row 1 is always shown, so it has no entry here. Rows 2 to 5 are unhidden for
                    // each stored action after the first, and stored actions beyond five are not
                    // loaded.
                    IAttributeAccessor[] items = new IAttributeAccessor[] { null, li2, li3, li4, li5 };
                    for (int i = 0; i < fieldLists.Length && i < opn.Actions.Count; i++)
                    {
                        if (!Util.TrySetListValue(fieldLists[i], opn.Actions[i].Field))
                            invalid = true;
                        valueBoxes[i].Text = opn.Actions[i].Value;
                        if (i > 0)
                            items[i].SetAttribute("class", "");
                    }
                    // With five or more actions every slot is in use, so the add-row link is
                    // hidden.
                    if (opn.Actions.Count > 4)
                        addopr.Attributes["class"] = "hide";
                    // If any stored field cannot be selected in its slot, the user is warned to
                    // set the actions again.
                    if (invalid)
                        opr.RegisterScript("alert('该自定义操作的动作设置已失效，请重新设置！');");
                    oprRoles.Text = Util.ListToString((ICollection<string>)opn.Roles, ",", false, false);
                    cbOprOnly.Checked = opn.Condition != null;
                    // The stored condition is restored, and the edited name is remembered so that
                    // SaveOpr replaces this operation.
                    Session["OprCond"] = opn.Condition;
                    ViewState["OprName"] = name;
                    opr.RegisterScript("InitOpr();");
                    opr.Show();
                    break;
                case "Del":
                    // Deletion removes every operation with that name, rebinds the list and then
                    // saves the template.
                    tp.Operations.RemoveAll(o => o.Name == name);
                    BindOprs(tp.Operations);
                    Templets.Update(tp);
                    break;
                default:
                    throw new Exception("参数错误！");
            }
        }

        /// <summary>
        /// Rebuilds the mapping source list from the selected source template. It holds that
        /// template's fields except signatures, then every base attribute, plus DirID when the
        /// template saves into a default directory. Existing mapping rows are cleared.
        /// </summary>
        protected void GenerSourceChanged(object sender, EventArgs e)
        {
            bool isOther = ddlSource.SelectedValue != curTempletId.Value;
            int tid1 = int.Parse(ddlSource.SelectedValue);
            // A null sender means the call came from ShowAttributes, where the condition checkbox
            // keeps its state.
            if (sender != null) // 是选择改变而触发的
                cbCond.Checked = false;
            List<Field> fields = Fields.getFields(tid1, false, false);
            fields.RemoveAll(item => item.DataType == DataType.Signature);
            foreach (string baseName in Enum.GetNames(typeof(BaseAttribute)))
                fields.Add(Fields.getField(tid1, baseName));
            mapSrc.DataSource = fields;
            mapSrc.DataTextField = "Name";
            mapSrc.DataValueField = "FieldName";
            mapSrc.DataBind();
            Templet t = Templets.getTempletById(tid1);
            if (t != null && t.DefaultDir > -1)
                mapSrc.Items.Add(new ListItem("[保存目录]", "DirID"));
            maps.Controls.Clear();
            // When the source is the template itself, the message says all fields are mapped
            // automatically if no mapping is added. For any other template, mappings are required.
            string txt = isOther ? "请添加字段映射！" : "请添加字段映射，否则自动映射所有字段。";
            mapMsg.InnerHtml = "<span class='infoico'>" + txt + "</span>";
        }

        /// <summary>
        /// Adds the selected template as a child of the current one, or replaces the relation being
        /// edited. The key fields and the synchronised-adding rules are checked first.
        /// </summary>
        protected void AddRelation(object sender, EventArgs e)
        {
            int tid = int.Parse(curTempletId.Value);
            int childTid = int.Parse(ddlChildren.SelectedValue);
            Templet ct = Templets.getTempletById(tid);

            Relation curRelate = new Relation();
            Templet ialt = Templets.getTempletById(childTid);
            curRelate.TempletTable = ialt.TableName;
            curRelate.KeyField = ddlCurFields.SelectedValue;
            curRelate.ForeignKeyField = ddlSubFields.SelectedValue;
            // An empty key value means the matching drop-down had no eligible fields.
            if (string.IsNullOrEmpty(curRelate.KeyField))
                throw new Exception("当前模板没有有效的关联字段（要求：必填字段、不允许重复、长度不超过255、不使用编辑器）！");
            if (string.IsNullOrEmpty(curRelate.ForeignKeyField))
                throw new Exception("子模板中没有有效的关联字段（要求：必填字段、长度不超过255、不使用编辑器）！");

            // 确认关联字段存在
            Field f1 = Fields.getField(tid, curRelate.KeyField), f2 = Fields.getField(childTid, curRelate.ForeignKeyField);
            // The chosen fields must still exist in their templates, and Fields.Compatible must
            // accept the pair.
            if (f1 == null || f2 == null)
                throw new Exception("指定的关联字段已不存在！");
            if (!Fields.Compatible(f1, f2))
                throw new Exception("指定的关联字段数据类型不兼容！");

            curRelate.SynUpdate = this.cbUpdate.Checked;
            curRelate.SynDelete = this.cbDel.Checked;
            curRelate.SynAdd = this.cbAdd.Checked;
            curRelate.Required = this.cbRequired.Checked;
            // A protect condition must be in the session under LockCond and belong to the current
            // template.
            if (cbProtect.Checked)
            {
                Filter cond = Session["LockCond"] as Filter;
                if (cond == null || cond.TempletID != tid)
                    throw new Exception("未设置条件，或操作超时！");
                curRelate.ProtectCondition = cond;
            }

            List<Templet> templets = null;
            if (curRelate.SynAdd || curRelate.SynDelete)
                templets = Templets.getTemplets();

            // 防止出现树形互相关联的情况
            if (curRelate.SynAdd)
            {
                // Synchronised adding is allowed across one level only. The child may not have
                // SynAdd children of its own, and the current template may not itself be a SynAdd
                // child of another template. For example, with A→B marked SynAdd, adding B→C with
                // SynAdd is rejected.
                if (ialt.Relations != null)
                {
                    foreach (Relation r in ialt.Relations)
                        if (r.SynAdd)
                            throw new Exception("《" + ialt.Name + "》有需要同步添加关联记录的子模板，因此在将其作为当前模板的子模板时，不允许再使用“同步添加关联记录”选项！");
                }

                // Every other template is checked for a SynAdd relation whose child table is the
                // current template's table.
                foreach (Templet tmp in templets)
                    if (tmp.Relations != null && tmp != ct)
                    {
                        foreach (Relation r in tmp.Relations)
                            if (r.SynAdd && r.TempletTable == ct.TableName)
                                throw new Exception("当前模板是《" + tmp.Name + "》同步添加关联记录的子模板，不允许再为其添加“同步添加关联记录”的子模板！");
                    }
            }

            if (ct.Relations == null)
                ct.Relations = new List<Relation>();

            // In edit mode, the first relation to the same child is replaced, and a second
            // relation to that child counts as a duplicate and is rejected. Without an editing
            // marker, or when no relation to that child exists, the new relation is appended,
            // provided none to that child is already present.
            bool replaced = false;
            string relEditing = ViewState["RelEditing"] as string;
            if (!string.IsNullOrEmpty(relEditing))
            {
                int idx = ct.Relations.FindIndex(r => r.ChildTempletID == childTid);
                if (idx > -1)
                {
                    replaced = true;
                    if (ct.Relations.FindIndex(idx + 1, r => r.ChildTempletID == childTid) > -1)
                        throw new Exception("错误：《" + ddlChildren.SelectedItem.Text + "》已经是当前模板的子模板！");
                    ct.Relations[idx] = curRelate;
                }
            }
            if (!replaced)
            {
                if (ct.Relations.FindIndex(r => r.ChildTempletID == childTid) > -1)
                    throw new Exception("错误：《" + ddlChildren.SelectedItem.Text + "》已经是当前模板的子模板！");

                ct.Relations.Add(curRelate);
            }

            // After saving, DbHelper.AddOptimizePlan is called, the relation lists are rebound and
            // the dialog is hidden.
            Templets.Update(ct);
            DbHelper.AddOptimizePlan();

            this.BindRelationsAndUnions(ct);
            sub.Hide();
        }

        #endregion
    }
}
