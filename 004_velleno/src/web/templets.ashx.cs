/*
 * Handles the postbacks of a template settings page: saving access powers for a template, filling
 * the attributes dialog with the template's current settings, rebuilding the operation list,
 * switching the generator source template, and adding a child-template relation. The template
 * being edited is identified by the hidden value curTempletId, which every handler reads again.
 * Several handlers share state through Session: "Powers" holds per-role powers and
 * "EditCond"/"ReadCond" hold filters from a separate condition dialog, all read by savePowers.
 * ShowAttributes sets "TempFilter" and clears "RemindCond". ShowAttributes fills ddlChildren,
 * ddlCurFields and related controls, so it has to run before AddRelation reads them.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno;
using velleno.Model;
using System.Text;
using System.Web.Security;
using System.Drawing;
using System.Collections.Specialized;
using System.Security.Cryptography;
using System.Xml.Serialization;
using System.IO;

namespace velleno.web
{
    public partial class templets : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// 获取用户设置的可编辑字段集
        /// </summary>
        private List<int> getWritableFieldIds()
        {
            // Builds a new list from every checked item in cblFields, parsing each value as an
            // int. If nothing is checked the list is empty, and a non-numeric value makes
            // int.Parse throw.
            List<int> FieldsWritable = new List<int>();
            foreach (ListItem li in cblFields.Items)
            {
                if (li.Selected)
                    FieldsWritable.Add(int.Parse(li.Value));
            }
            return FieldsWritable;
        }

        /// <summary>
        /// 权限保存
        /// </summary>
        protected void savePowers(object sender, EventArgs e)
        {
            // int.Parse throws if the hidden field is empty, so the page must have set
            // curTempletId before this handler runs.
            int tid = int.Parse(curTempletId.Value);
            Templet t = Templets.getTempletById(tid);
            int lrid;
            // Inheriting another template's powers needs all three conditions: powerAs visible,
            // cbPowerAs checked, and a numeric ddlPowerFrom value. When they hold, only PowerAs is
            // stored and every per-role branch below is skipped.
            if (powerAs.Visible && cbPowerAs.Checked && int.TryParse(ddlPowerFrom.SelectedValue, out lrid))
            {                
                t.PowerAs = lrid;                
                Templets.Update(t);
            }
            else 
            {
                // A previous inheritance is cleared only when one exists, so an unchanged template
                // is not written back.
                if (t.PowerAs != null)
                {
                    t.PowerAs = null;
                    Templets.Update(t);
                }

                // There are two modes. Either one TempletPower built from the form is saved for
                // the template as a whole, or the per-role dictionary collected in Session is
                // saved.
                if (cbApplyToAll.Checked)
                {                    
                    TempletPower fp = new TempletPower();
                    // Full power grants Write on all fields. Every other TempletPower member keeps
                    // its default.
                    if (cbFullPower.Checked)
                    {
                        fp.WritableAllFields = true;
                        fp.MainPower = OperatePower.Write;
                    }
                    else
                    {
                        // rbAll means edit every field. rbSome narrows editing to the fields
                        // checked in cblFields. With neither, there is no edit power and MainPower
                        // comes from ddlReadPower instead.
                        fp.WritableAllFields = rbAll.Checked;
                        if (rbAll.Checked || rbSome.Checked)
                        {
                            fp.MainPower = OperatePower.Set;
                            if(rbSome.Checked)
                                fp.WritableFieldIds = getWritableFieldIds();
                            // The flag is the inverse of cbProtOthers, so checking "protect
                            // others" turns AdminMadeByOther off.
                            fp.AdminMadeByOther = !cbProtOthers.Checked;
                            fp.AllowAdd = cbEnAdd.Checked;
                            if (cbEditCond.Checked)
                            {
                                // The edit condition is built in another dialog and kept in
                                // Session. If it is missing, the save throws rather than storing
                                // an edit power without its condition.
                                if (Session["EditCond"] == null)
                                    throw new Exception("未设置条件，或操作已超时，请重新设置！");
                                fp.EditConditions = new List<Filter>(1);
                                fp.EditConditions.Add((Filter)Session["EditCond"]);
                            }
                            else
                                fp.EditConditions = null;
                        }
                        else
                            if (ddlReadPower.SelectedValue == "-1") fp.MainPower = OperatePower.UnAccess;
                            else fp.MainPower = OperatePower.OnlyRead;
                        // ReadPower is parsed even when edit power was chosen. For example, a
                        // value of "-1" without rbAll or rbSome gives MainPower UnAccess and
                        // ReadPower -1.
                        fp.ReadPower = int.Parse(ddlReadPower.SelectedValue);
                        if (cbReadCond.Checked)
                        {
                            if (Session["ReadCond"] == null)
                                throw new Exception("未设置条件，或操作已超时，请重新设置！");
                            fp.ReadConditions = new List<Filter>(1);
                            fp.ReadConditions.Add((Filter)Session["ReadCond"]);
                        }
                        else
                            fp.ReadConditions = null;

                        // The three comment permissions are copied straight from their checkboxes.
                        fp.Comment = new CommentPower()
                        {
                            Read = cbReadMent.Checked,
                            Write = cbWriteMent.Checked,
                            Admin = cbAdminMent.Checked
                        };

                        // cbHide is inverted, so an unchecked box leaves the template visible.
                        fp.Visible = !cbHide.Checked;
                    }
                    Power.saveTempletPowers(tid, fp);
                }
                else
                {
                    // The dictionary maps role names to their TempletPower. Without it nothing can
                    // be saved, so the handler throws before writing anything.
                    if (Session["Powers"] == null)
                        throw new Exception("会话超时，请重新打开页面后再进行操作！");
                    // This runs before the dictionary is read and checked, so what it stores for
                    // the current role takes part in the validation below.
                    CacheCurRolePower();//缓存当前角色的权限数据
                    Dictionary<string, TempletPower> pws = (Dictionary<string, TempletPower>)Session["Powers"];
                    foreach (KeyValuePair<string, TempletPower> kvp in pws)
                    {
                        // If any role has Set power but neither all fields nor a single field to
                        // edit, the whole save aborts before any role is written.
                        if (kvp.Value.MainPower == OperatePower.Set
                            && !kvp.Value.WritableAllFields && kvp.Value.WritableFieldIds.Count == 0)
                            throw new Exception("角色" + kvp.Key + "的编辑权限至少要选择一个字段！");
                    }
                    Power.saveTempletPowers(tid, (Dictionary<string, TempletPower>)Session["Powers"]);
                }

                // The workflow's data-operation option is saved only if the template has a
                // workflow and the chosen value differs. Enum.Parse throws if the dropdown value
                // is not a DataOpera name.
                if (t.WorkFlow != null)
                {
                    DataOpera opera = (DataOpera)Enum.Parse(typeof(DataOpera), ddlDataOpera.SelectedValue);
                    if (t.WorkFlow.DataOpera != opera)
                    {
                        t.WorkFlow.DataOpera = opera;
                        wf.Save(t.WorkFlow);
                        if (Sys.EnOperaLog)
                            Users.OperaLog("将《" + t.Name + "》的“流程外操作表单数据”选项改为“" + ddlDataOpera.SelectedItem.Text + "”");
                    }
                }
            }
            
            // The per-role dictionary is dropped on every path, so the next opening of the dialog
            // starts fresh. ClearPowerCache follows so the changed powers are read again.
            Session.Remove("Powers");
            ui.ClearPowerCache();

            // The reminder script is registered only when directory powers are enabled, the
            // template has a default directory (DefaultDir above -1), and AllowShowPopHelp returns
            // true for that key.
            if (Sys.EnDirPower && t.DefaultDir > -1 && ui.AllowShowPopHelp("remindDirPower"))
            {
                power.RegisterScript("ShowPopHelp('remindDirPower',0);");
            }

            if (Sys.EnOperaLog)
                Users.OperaLog("修改《" + t.Name + "》的权限设置");

            power.Hide();
        } 

        protected void ShowAttributes(object sender, EventArgs e)
        {
            // cbo carries the template ID and the HTML builder sbFields. Its IsUnionKeyField
            // method serves as the predicate for the union-key list.
            KeyFieldScope cbo = new KeyFieldScope();
            cbo.tid = Convert.ToInt32(curTempletId.Value);
            Templet t = Templets.getTempletById(cbo.tid);
            // Assigning SelectedValue throws if the stored default view has no matching item in
            // ddlViews.
            ddlViews.SelectedValue = t.ViewSetting.DefaultView.ToString();
            attr.Title = t.Name;

            List<Field> fields = new List<Field>();            

            fields = Fields.getFields(cbo.tid);
            fCount.Text = fields.Count.ToString();
            rCount.Text = Templets.Count(t.TableName).ToString();

            // The builder starts with two checkboxes for the Builder and LastMender base
            // attributes. It is pushed into divFields only at the end of this method.
            cbo.sbFields = new StringBuilder("<input type=\"checkbox\" id=\"cb1\" value=\"" 
                + BaseAttribute.Builder.ToString() + "\" /><label for=\"cb1\">创建者</label>");
            cbo.sbFields.AppendLine("<input type=\"checkbox\" id=\"cb2\" value=\"" 
                + BaseAttribute.LastMender.ToString() + "\" /><label for=\"cb2\">更新人</label>");

            // The union-key list holds the fields that pass cbo.IsUnionKeyField plus the Builder
            // attribute. The saved selection is restored only when UnionKeys has more than one
            // entry.
            uKeys.DataSource = fields.FindAll(cbo.IsUnionKeyField);
            uKeys.DataTextField = "Name";
            uKeys.DataValueField = "FieldName";
            uKeys.DataBind();
            uKeys.Items.Add(new ListItem(Fields.getBaseAttrName(BaseAttribute.Builder), BaseAttribute.Builder.ToString()));
            if (t.UnionKeys != null && t.UnionKeys.Count > 1)//关联关键字
            {
                foreach (ListItem li in uKeys.Items)
                {
                    li.Selected = t.UnionKeys.Contains(li.Value);
                }
            }

            List<Templet> ts = Templets.getTemplets();
            List<Field> dateFields = fields.FindAll(field =>
                Fields.getDataType(field) == DataType.DateTime || Fields.getDataType(field) == DataType.DateTime);
            // The generator tab is shown only when the template has date fields and at least one
            // template exists as a source.
            bool hasBuild = dateFields.Count > 0 && ts.Count > 0;
            ui.SetVisibility(hasBuild, liBuild, build);
            if (hasBuild)
            {
                ddlSource.DataSource = ts;
                ddlSource.DataTextField = "Name";
                ddlSource.DataValueField = "ID";
                ddlSource.DataBind();
                // This is called directly with null arguments so the mapping list matches
                // whichever source template is selected after binding.
                GenerSourceChanged(null, null);

                mapTarget.DataSource = dateFields;
                mapTarget.DataTextField = "Name";
                mapTarget.DataValueField = "FieldName";
                mapTarget.DataBind();
                gen.Update();
                BindGenerators(t);
            }

            // Operation fields exclude File, SpecialText and Photo types. Each of fs1 to fs5 gets
            // an empty "-未选择-" item at index 0 for "no field".
            List<Field> ofs = fields.FindAll(field => 
                Fields.getDataType(field) != DataType.File 
                && Fields.getDataType(field) != DataType.SpecialText
                && Fields.getDataType(field) != DataType.Photo);
            bool hasOpr = ofs.Count > 0;
            ui.SetVisibility(hasOpr, liOpr, divOpr);
            if (hasOpr)
            {
                
                foreach (DropDownList ddl in new DropDownList[] { fs1, fs2, fs3, fs4, fs5 })
                {
                    ddl.DataSource = ofs;
                    ddl.DataTextField = "Name";
                    ddl.DataValueField = "FieldName";
                    ddl.DataBind();
                    ddl.Items.Insert(0, new ListItem("-未选择-", ""));
                }
                opr.Update();
                BindOprs(t.Operations);
            }

            // The list is filled only while empty, so reopening the dialog does not add
            // duplicates. Values are "[FieldName]" for non-dynamic fields, "[Name]" for base
            // attributes, and "$Name$" for variables, with the display text taken from
            // Data.ReplaceVarText.
            if (ddlVars.Items.Count == 0)
            {
                List<Field> fs = Fields.getFields(t.ID);
                foreach (Field f in fs)
                {
                    if(!f.IsDynamicType)
                        ddlVars.Items.Add(new ListItem(f.Name, "[" + f.FieldName + "]"));
                }
                foreach(string bas in Enum.GetNames(typeof(BaseAttribute)))
                {
                    BaseAttribute ba = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), bas);
                    ListItem li = new ListItem(Fields.getBaseAttrName(ba), "[" + bas + "]");
                    ddlVars.Items.Add(li);
                }
                foreach (string varnames in Enum.GetNames(typeof(Variable)))
                {
                    string varvalue = "$"+varnames+"$";
                    ListItem li = new ListItem(Data.ReplaceVarText(varvalue), varvalue);
                    ddlVars.Items.Add(li);
                }
            }

            // Both binders get the list before it is pruned. The pruning below then removes from
            // the child candidates the task template, the current template, its parent, its own
            // children, and any template that already relates to this table.
            BindParentTemplets(t, ts);
            BindSubTemplets(t);
            //任务模板不允许添加子模板。
            ts.RemoveAll(st => st.ID==Sys.TaskTempId || st == t || t.ParentId == st.ID || t.ID == st.ParentId || (st.Relations != null && st.Relations.Exists(r => r.TempletTable == t.TableName)));

            ui.SetVisibility(ts.Count > 0, sub, divAddSub);
            if (ts.Count > 0)
            {
                sub.Title = t.Name + " 添加子模板";
                ddlChildren.DataSource = ts;
                ddlChildren.DataTextField = "Name";
                ddlChildren.DataValueField = "ID";
                ddlChildren.DataBind();

                // Only a required, unique field of length 255 or less, without an editor and not
                // multi-option, can serve as the parent key. If there is none, a message replaces
                // the form and the OK button is hidden.
                List<Field> relaFields = fields.FindAll(field => 
                    field.Required && field.Unique && field.MaxLength <= 255 
                    && !field.UseEditor && Fields.getDataType(field) != DataType.MutiOption);                
                bool hasRelaField = relaFields.Count > 0;
                if (hasRelaField)
                {
                    ddlCurFields.DataSource = relaFields;
                    ddlCurFields.DataTextField = "Name";
                    ddlCurFields.DataValueField = "FieldName";
                    ddlCurFields.DataBind();
                    Util.LimitDdlWidth(ddlCurFields, 150);
                }
                else subMsg.InnerText = "该模板没有可用于关联的字段（要求：必填字段、不允许重复、长度不超过255、不使用编辑器），无法添加子模板。";
                subZone.Visible = hasRelaField;
                subMsg.Visible = !hasRelaField;
                sub.ShowOkButton = hasRelaField;
            }
            else
                if (parent.Visible == false && subArea.Visible == false)
                {
                    // This is reached when there is no child candidate and both the parent and sub
                    // areas are hidden.
                    relation.InnerHtml = "<div class='gray footBtnArea'>当前不存在且无法建立模板关系!</div>";
                }

            // The sort list offers dynamic-type fields plus five fixed columns. Right after,
            // ExtendEntity fields are removed from fields, which affects every list bound later in
            // this method.
            List<Field> dynamicFields = fields.FindAll(field => field.IsDynamicType);
            ddlSort.DataSource = dynamicFields;
            ddlSort.DataTextField = "Name";
            ddlSort.DataValueField = "FieldName";
            ddlSort.DataBind();
            ddlSort.Items.Add(new ListItem("[创建人]", "Builder"));
            ddlSort.Items.Add(new ListItem("[创建时间]", "ID"));
            ddlSort.Items.Add(new ListItem("[更新人]", "LastMender"));
            ddlSort.Items.Add(new ListItem("[更新时间]", "LastModified"));
            ddlSort.Items.Add(new ListItem("[保密级别]", "SecLevel"));
            fields.RemoveAll(field => Fields.getDataType(field) == DataType.ExtendEntity);
            // The default sort is matched by SortExpression when sorting by expression, otherwise
            // by the enum name of According. If no item matches, an empty "-未设置-" item is inserted
            // and selected.
            if (t.ViewSetting.DefaultSort.According == SortAccording.ByExpression)
            {
                if (!Util.TrySetListValue(ddlSort, t.ViewSetting.DefaultSort.SortExpression))
                {
                    ddlSort.Items.Insert(0, new ListItem("-未设置-", ""));
                    ddlSort.SelectedValue = "";
                }
            }
            else
            {
                if (!Util.TrySetListValue(ddlSort, t.ViewSetting.DefaultSort.According.ToString()))
                {
                    ddlSort.Items.Insert(0, new ListItem("-未设置-", ""));
                    ddlSort.SelectedValue = "";
                }
            }
            Util.LimitDdlWidth(ddlSort, 140);
            ddlfx.SelectedValue = t.ViewSetting.DefaultSort.SortDirection == velleno.Model.SortDirection.DESC ? "DESC" : "ASC";

            //流程外操作数据设置
            divDir.Attributes["class"] = (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Normal) ? "hide" : "mtop_s";

            // rbDir is set when DefaultDir is 0 or more. If the directory cannot be found, or
            // there is none, the link shows the root name with dirid "0".
            rbDir.Checked = t.DefaultDir >= 0;
            rbNone.Checked = !rbDir.Checked;
            if (rbDir.Checked)
            {
                Dir dir = Dirs.getDirById(t.DefaultDir);
                if (dir != null)
                {
                    aDefaultDir.InnerText = dir.DirName;
                    aDefaultDir.Attributes["dirid"] = t.DefaultDir.ToString();
                }
                else
                {
                    aDefaultDir.InnerText = Sys.RootDirName;
                    aDefaultDir.Attributes["dirid"] = "0";
                }
            }
            else
            {
                aDefaultDir.InnerText = Sys.RootDirName;
                aDefaultDir.Attributes["dirid"] = "0";
            }

            //流程中的第一关键字
            fieldList_m.DataSource = fields;
            fieldList_m.DataTextField = "Name";
            fieldList_m.DataValueField = "FieldName";
            fieldList_m.DataBind();
            // Every base attribute except Identifier is added with its enum name as the value,
            // after the real fields.
            foreach (string bas in Enum.GetNames(typeof(BaseAttribute)))
            {
                BaseAttribute ba = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), bas);
                if (ba != BaseAttribute.Identifier)
                {
                    string baStr = Fields.getBaseAttrName(ba);
                    fieldList_m.Items.Add(new ListItem(baStr, bas));
                }
            }
            setSelectedItem(fieldList_m, t.FirstIdenField);

            //购物功能            
            aboutEshop.Visible = Sys.EnableEShop;
            cbEShop.Checked = t.EShop;

            List<Field> moneyFields = fields.FindAll(field => field.DataType == DataType.Money);
            ddlPrice.DataSource = moneyFields;
            ddlPrice.DataTextField = "Name";
            ddlPrice.DataValueField = "FieldName";
            ddlPrice.DataBind();
            // The empty item at index 0 means "no price field". It stays selected when PriceField
            // matches no money field.
            ddlPrice.Items.Insert(0, new ListItem("-未设置-", ""));
            Util.LimitDdlWidth(ddlPrice, 128);

            Util.TrySetListValue(ddlPrice, t.PriceField);

            // The change handler is called directly so the controls that depend on cbEShop follow
            // the value just loaded.
            cbEShop_changed(cbEShop, null);

            //视图显示设置
            ddlThumb.Items.Clear();
            cblViews.Items.Clear();
            ddlThumb.Items.Add(new ListItem("-无-", ""));
            // A null HoverShowing is treated as empty. Visible Photo fields go to the thumbnail
            // list, and other visible fields to cblViews, checked if they are named in
            // HoverShowing.
            StringCollection hshow = t.ViewSetting.ThumbSetting.HoverShowing ?? new StringCollection();
            foreach (Field f in fields)
            {
                if (f.Visible)
                {
                    if (Fields.getDataType(f) == DataType.Photo)
                        ddlThumb.Items.Add(new ListItem(f.Name, f.FieldName));
                    else
                    {
                        ListItem li = new ListItem(f.Name, f.FieldName);
                        li.Selected = hshow.Contains(f.FieldName);
                        cblViews.Items.Add(li);
                    }
                }
            }

            Util.TrySetListValue(ddlThumb, t.ViewSetting.ThumbSetting.ThumbFieldName);
            // ddlThumb holds only "-无-" when there are no photo fields, so it is disabled then.
            ddlThumb.Enabled = ddlThumb.Items.Count > 1;
            cblViews.Visible = cblViews.Items.Count > 0;

            //评论/留评
            cbComment.Checked = t.CommentSetting.Enabled;
            cbAdminBySelf.Checked = t.CommentSetting.AllowSelfAdmin;
            cbAdminOwn.Checked = t.CommentSetting.AllowAuthorAdmin;

            // Roles are bound once. Their selection is reset below from ExceptiveRoles on every
            // opening.
            if (cblRoles.Items.Count == 0)
            {
                cblRoles.DataSource = Roles.GetAllRoles();
                cblRoles.DataBind();
            }

            cbDisRead.Checked = t.SecOptions.DisRead;
            cbDisEdit.Checked = t.SecOptions.DisEdit;
            cbDisDel.Checked = t.SecOptions.DisDel;
            cbDisAdd.Checked = t.SecOptions.DisAdd;
            cbDisExport.Checked = t.SecOptions.DisExport;
            // cbRange shows whether a security condition exists. Session["TempFilter"] hands that
            // condition to the condition editor, or is nulled so a stale one is not reused.
            cbRange.Checked = (t.SecOptions.Condition != null);
            Session["TempFilter"] = cbRange.Checked ? t.SecOptions.Condition : null;
            if (t.SecOptions.ExceptiveRoles != null && t.SecOptions.ExceptiveRoles.Count > 0)
            {
                foreach (ListItem li in cblRoles.Items)
                {
                    li.Selected = t.SecOptions.ExceptiveRoles.Contains(li.Value);
                }
            }
            else
            {
                foreach (ListItem li in cblRoles.Items)
                {
                    li.Selected = false;
                }
            }

            ui.SetVisibility(Sys.WorkFlow.Enabled, liFlow, wfArea);
            if (Sys.WorkFlow.Enabled)
            {
                // The link text and the delete image depend on whether the template already has a
                // workflow.
                WorkFlow flow = velleno.wf.getTempletWorkFlow(cbo.tid);
                if (flow == null)
                {
                    aFlow.InnerText = "创建流程";
                    aFlow.Title = "目前没有流程，点此创建";
                }
                else
                {
                    aFlow.InnerText = "查看或修改流程";
                    aFlow.Title = "点击查看或修改流程";
                }

                imgDel.Style["display"] = flow == null ? "none" : "";
            }

            BindReminds(cbo.tid); //提醒
            // The reminder condition is cleared so a new reminder starts without a leftover
            // filter. aExer gets the JSON of a default Executor.
            Session["RemindCond"] = null;
            aExer.Attributes["exer"] = Util.JsonSerialiaze(new Executor());            

            // The builder's HTML is written last, once every part of it has been appended.
            ui.UpdatePanelContent(divFields, cbo.sbFields.ToString());
            divFields.Update();
            rem.Title = t.Name + " 添加提醒";
            attr.Show();
            sub.Update();
            rem.Update();
        }

        /// <summary>
        /// Renders each operation as a list item whose oprid is the Base64 of its name and whose
        /// link text is the HTML-encoded name. A null or empty list hides oprs. The add area is
        /// hidden once there are 10 or more operations: with 9 it shows, with 10 it does not.
        /// </summary>
        private void BindOprs(List<Operation> operations)
        {
            StringBuilder sbOprs = new StringBuilder();
            bool hasOprs = operations != null && operations.Count > 0;
            int opc = 0;
            oprs.Visible = hasOprs;
            if (hasOprs)
            {
                opc = operations.Count;
                foreach (Operation opr in operations)
                {
                    sbOprs.Append("<li oprid='" + Util.EncodeBase64(opr.Name)
                        + "'><a href='#' onclick='return editOpr(this);'>" + HttpUtility.HtmlEncode(opr.Name)
                        + "</a><img src='images/del.gif' title='删除' onclick=\"delOpr(this);\" /></li>");
                }
                oprs.InnerHtml = sbOprs.ToString();
            }
            divAddOpr.Style["display"] = opc >= 10 ? "none" : "";
            divOpr.Update();
        }


        /// <summary>
        /// Choosing the current template as the source hides the mapping area. Otherwise mapSrc is
        /// filled from that template's fields, or disabled with a "-无-" placeholder if it has none.
        /// The maps controls are cleared in both cases.
        /// </summary>
        protected void GenerSourceChanged(object sender, EventArgs e)
        {
            bool isValid = ddlSource.SelectedValue != curTempletId.Value;
            mapArea.Visible = isValid;
            if (isValid)
            {
                int tid = int.Parse(ddlSource.SelectedValue);
                List<Field> flds = Fields.getFields(tid);
                mapSrc.DataSource = flds;
                mapSrc.DataTextField = "Name";
                mapSrc.DataValueField = "FieldName";
                mapSrc.DataBind();
                mapSrc.Enabled = mapSrc.Items.Count > 0;
                if(mapSrc.Items.Count==0)
                    mapSrc.Items.Add(new ListItem("-无-", ""));
            }
            maps.Controls.Clear();
            return;
        }

        protected void AddRelation(object sender, EventArgs e)
        {
            // The relation links the current template's key field to a field of the chosen child,
            // identified by the child's table name.
            int tid = Convert.ToInt32(curTempletId.Value);
            Templet t = Templets.getTempletById(tid);
            Relation r = new Relation();
            
            Templet child = Templets.getTempletById(int.Parse(ddlChildren.SelectedValue));
            
            r.TempletTable = child.TableName;
            r.KeyField = ddlCurFields.SelectedValue;
            r.ForeignKeyField = ddlSubFields.SelectedValue;
            // An empty key value means ddlCurFields had no eligible field, which ShowAttributes
            // reports when it binds the dialog.
            if (string.IsNullOrEmpty(r.KeyField))
            {
                throw new Exception("操作失败：当前模板没有有效的关联字段（要求：必填字段、不允许重复、长度不超过255、不使用编辑器）！");
            }
            if (string.IsNullOrEmpty(r.ForeignKeyField))
            {
                throw new Exception("操作失败：子模板中没有有效的关联字段（要求：必填字段、长度不超过255、不使用编辑器）！");
            }
            r.SynUpdate = cbUpdate.Checked;
            r.SynDelete = cbDel.Checked;
            r.SynAdd = cbAdd.Checked;

            List<Templet> ts = null;
            // The full template list is loaded only when a sync option needs checking. Otherwise
            // ts stays null, and the loops that use it run only under those same options.
            if (r.SynAdd || r.SynDelete)
            {
                ts = Templets.getTemplets();
            }
            // Sync-add chains may be only one level deep. The child must have no sync-add
            // children, the current template must not be a sync-add child itself, and the child
            // must not already be another template's sync-add child. For example, if A syncs adds
            // to B, then adding a sync-add child to B fails.
            if (r.SynAdd)
            {
                //有权执行同步操作的子模板没有下属同步表            
                if (child.Relations != null)
                {
                    foreach (Relation rs in child.Relations)
                    {
                        if (rs.SynAdd)
                            throw new Exception("《" + child.Name + "》有需要同步添加关联记录的子模板，因此在将其作为当前模板的子模板时，不允许再使用“同步添加关联记录”选项！");
                    }
                }
                //父模板不能再有其它父模板表示同步添加记录 
                foreach (Templet st in ts)
                {
                    if (st.Relations != null && st != t)
                    {
                        foreach (Relation rs in st.Relations)
                        {
                            if (rs.SynAdd)
                            {
                                if (rs.TempletTable == t.TableName)
                                {
                                    throw new Exception("当前模板是《" + st.Name + "》同步添加关联记录的子模板，不允许再为其添加“同步添加关联记录”的子模板！");
                                }
                                if(rs.TempletTable == r.TempletTable)
                                {
                                    throw new Exception("《" + child.Name + "》已经是《" + st.Name + "》同步添加关联记录的子模板，不允许将其再设为当前模板“同步添加关联记录”的子模板！"); 
                                }
                            }                                
                        }
                    }
                }
            }
            // For sync-delete, the child must have no sync-delete children and the current
            // template must not be a sync-delete child. Unlike adding, the child may already be
            // another template's sync-delete child.
            if (r.SynDelete) {
                //有权执行同步操作的子模板没有下属同步表
                if (child.Relations != null)
                {
                    foreach (Relation rs in child.Relations)
                    {
                        if (rs.SynDelete)
                            throw new Exception("《" + child.Name + "》有需要同步删除关联记录的子模板，因此在将其作为当前模板的子模板时，不允许再使用“同步删除关联记录”选项！");
                    }
                }
                //父模板不能再有其它父模板表示同步删除记录 
                foreach (Templet st in ts)
                {
                    if (st.Relations != null && st != t)
                    {
                        foreach (Relation rs in st.Relations)
                        {
                            if (rs.TempletTable == t.TableName && rs.SynDelete)
                                throw new Exception("当前模板是《" + st.Name + "》同步删除关联记录的子模板，不允许再为其添加“同步删除关联记录”的子模板！");
                        }
                    }
                }
            }

            if (t.Relations == null)
            {
                t.Relations = new List<Relation>();
            }
            // Duplicates are detected by child table name. Because every check throws before
            // Update, a rejected relation leaves the stored template unchanged.
            if (t.Relations.FindIndex(fr => fr.TempletTable == r.TempletTable) > -1)
            {
                throw new Exception("错误：“" + ddlChildren.SelectedItem.Text + "”已经是当前模板的子模板！不能重复添加。");
            }
            // The relation is saved, then the child list is rebound and refreshed so it shows the
            // new child.
            t.Relations.Add(r);
            Templets.Update(t);
            BindSubTemplets(t);
            sub.Hide();
            upChildren.Update();
        }
    }
}
