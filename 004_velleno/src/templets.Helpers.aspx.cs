/*
 * Members of the template design page that fill dialogs and lists from the stored template model.
 * _Fields caches editable fields in the request's Items. ShowCarryover fills the carry-over dialog
 * and hands the field mappings to client script. ListPower draws a role-by-right table.
 * SetEditControls swaps the batch-update editor to suit the chosen field, and Paste moves or
 * duplicates a template taken from Session. State between requests lives in ViewState
 * ("CurCarryover", "Sort") and in Session ("CoCond", "C_" keys, "SourceTemplet"), which the page's
 * other handlers read back.
 */
using System;
using System.Collections.Generic;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno
{
    // The members of the design centre that its other pieces use and that only the older copy (web/templets*)
    // held, taken over in the form this copy calls them, and the page state they read.
    public partial class templets : MyPage
    {
        /// <summary>设计模式（否则为数据模式：mode=data）</summary>
        protected bool designMode;

        /// <summary>当前文件夹</summary>
        protected int folderid;

        /// <summary>
        /// 绑定模板的子模板关系
        /// </summary>
        private void BindRelationsAndUnions(Templet t)
        {
            // ShowAttributes and AddRelation call this after loading or saving a template; the
            // body only forwards to BindSubTemplets.
            BindSubTemplets(t);
        }

        /// <summary>
        /// 可作为附加文本条件搜索的字段
        /// </summary>
        private static bool IsTextSearchField(Field f)
        {
            // Only these four data types count as text search fields; every other type, including
            // numeric and date fields, returns false.
            return f.DataType == DataType.Text || f.DataType == DataType.SpecialText || f.DataType == DataType.Query || f.DataType == DataType.Attribute;
        }

        /// <summary>
        /// 当前用户可以修改的字段
        /// </summary>
        private List<Field> _Fields(int tid)
        {
            // The cache key "_Fields" does not include tid, so within one request every call
            // returns the list built for the first tid passed.
            if (!(Items["_Fields"] is List<Field> fields))
            {
                TempletPower tp = Power.getTempletPower(tid);
                // Fields come from getFields(tid, false, false) and are kept only when
                // Power.FieldEditable allows them under the template's power, with null as the
                // third argument.
                fields = Fields.getFields(tid, false, false).FindAll(f => Power.FieldEditable(f, tp, null));
                Items["_Fields"] = fields;
            }
            return fields;
        }

        /// <summary>
        /// 打开结转设置：coid 为null时添加新的结转
        /// </summary>
        private void ShowCarryover(string coid)
        {
            // curTempletId must hold an integer string; int.Parse throws otherwise.
            Templet t = Templets.getTempletById(int.Parse(curTempletId.Value));
            // A null coid, a template with no carryovers or an ID that matches none all leave c
            // null, and the dialog then opens as "add carryover".
            Carryover c = coid == null || t.Carryovers == null ? null : t.Carryovers.Find(x => x.ID == coid);
            // Only the carryover's ID is kept across postbacks, or null for a new one.
            ViewState["CurCarryover"] = c == null ? null : c.ID;

            // This one template list fills both target dropdowns, the sync checkbox list and the
            // per-template field lists sent to the client script.
            List<Templet> ts = Templets.getTemplets(OperatePower.All, false);
            foreach (DropDownList ddl in new[] { tsStat, tsList })
                Util.BindList(ddl, ts, "Name", "ID");
            List<Field> fields = Fields.getFields(t.ID, false, false);
            // The three group source lists get the current template's fields, and an empty first
            // item stands for no grouping.
            foreach (DropDownList ddl in new[] { ddlGroup, ddlGroup2, ddlGroup3 })
            {
                Util.BindList(ddl, fields, "Name", "FieldName");
                ddl.Items.Insert(0, new ListItem("", ""));
            }
            cblSyns.Items.Clear();
            // The sync list offers every other template that has at least one carryover, keyed by
            // table name; the current template is never listed.
            foreach (Templet x in ts)
                if (x.ID != t.ID && x.Carryovers != null && x.Carryovers.Count > 0) cblSyns.Items.Add(new ListItem(x.Name, x.TableName));

            StatMap stat = c == null ? null : c.StatMap;
            DetailMap list = c == null ? null : c.DetailMap;
            cbStat.Checked = stat != null && stat.Enabled;
            cbList.Checked = list != null && list.Enabled;
            // The stored Target is resolved to a template ID for the dropdown; when it no longer
            // resolves, ?. yields null and that null is passed on.
            if (stat != null) Util.TrySetListValue(tsStat, Templets.getTemplet(stat.Target)?.ID.ToString());
            if (list != null) Util.TrySetListValue(tsList, Templets.getTemplet(list.Target)?.ID.ToString());
            cbDelStat.Checked = stat != null && stat.ClearData;
            cbDelList.Checked = list != null && list.ClearData;
            if (stat != null) Util.TrySetListValue(ddlDelStat, stat.ClearRange);
            if (list != null) Util.TrySetListValue(ddlDelList, list.ClearRange);
            // BindGroupTargets reads tsStat.SelectedValue, so it has to run after the statistics
            // target is selected above, or the target lists would follow the wrong template.
            BindGroupTargets(stat);
            // Grouping is ticked only when GroupBy has at least one entry; an empty or null list
            // leaves it off.
            cbGroup.Checked = stat != null && stat.GroupBy != null && stat.GroupBy.Count > 0;
            if (cbGroup.Checked)
            {
                DropDownList[] srcs = { ddlGroup, ddlGroup2, ddlGroup3 }, tars = { tarGroup, tarGroup2, tarGroup3 };
                // At most three source/target pairs are shown. With five GroupBy entries, only
                // entries 0 to 2 reach the dropdowns.
                for (int i = 0; i < stat.GroupBy.Count && i < srcs.Length; i++)
                {
                    Util.TrySetListValue(srcs[i], stat.GroupBy[i].Source);
                    Util.TrySetListValue(tars[i], stat.GroupBy[i].Target);
                }
            }
            delCoSrc.Checked = c != null && c.DelSource;
            cbCocond.Checked = c != null && c.Condition != null;
            // Overwritten on every opening, so a condition from an earlier carryover never stays
            // behind for a new one.
            Session["CoCond"] = c == null ? null : c.Condition;
            foreach (ListItem item in cblSyns.Items)
                item.Selected = c != null && c.SyncCarryover != null && c.SyncCarryover.Contains(item.Value);
            // A new carryover starts as monthly on day 1; an existing one uses its stored moment.
            CarryMoment m = c == null ? new CarryMoment { Period = Period.Month, Days = 1 } : c.CarryMoment;
            cbMoment.Checked = m.Enabled;
            // OnChange wins over the period, so an OnChange moment shows "OnChange" whatever
            // Period holds.
            Util.TrySetListValue(ddlMoment, m.OnChange ? "OnChange" : m.Period.ToString());
            Util.TrySetListValue(ddlTimepos, m.Location.ToString());
            // Days is shown as at least 1; a stored 0 or negative value displays as 1.
            tbDays.Text = Math.Max(m.Days, 1).ToString();
            cbAuto.Checked = c != null && c.AutoRun;
            coBtnText.Text = c == null ? "结转" : c.ButtonText;

            // The box's mapping rows are drawn by initCarryover from the fields (field name, name) of this form and of the
            // forms it may carry over to; its body, hidden when the design centre opens, shows now.
            var fieldLists = new Dictionary<int, List<string[]>>();
            // The current template is appended to a copy of ts only when ts lacks it, so
            // fieldLists always has an entry for it and ts itself is unchanged.
            foreach (Templet x in ts.Exists(x => x.ID == t.ID) ? ts : new List<Templet>(ts) { t })
                fieldLists[x.ID] = Fields.getFields(x.ID, false, false).ConvertAll(f => new[] { f.FieldName, f.Name });
            co.FindControl("Body").Visible = true;
            co.Title = t.Name + (c == null ? " > 添加结转" : " > 结转：" + c.ButtonText);
            // The first argument is null for a new carryover; otherwise it is a two-item array of
            // statistics maps and detail maps, each null when that map is missing.
            co.RegisterScript("initCarryover(" + Util.ToJson(c == null ? null : new object[] { stat == null ? null : stat.Maps, list == null ? null : list.Maps }) + ", " + Util.ToJson(fieldLists) + ");");
            co.Show();
        }

        /// <summary>
        /// 统计结果结转的目标模板改变时，绑定分组统计的目标字段
        /// </summary>
        private void BindGroupTargets(StatMap stat)
        {
            int ttid;
            // When tsStat has no selection or a non-integer value, the three target lists end up
            // with only the blank item.
            List<Field> targets = int.TryParse(tsStat.SelectedValue, out ttid) ? Fields.getFields(ttid, false, false) : new List<Field>();
            foreach (DropDownList ddl in new[] { tarGroup, tarGroup2, tarGroup3 })
            {
                Util.BindList(ddl, targets, "Name", "FieldName");
                ddl.Items.Insert(0, new ListItem("", ""));
            }
        }

        /// <summary>
        /// 将当前的排序情况在界面上显示出来
        /// </summary>
        /// <param name="sort">排序设置对象</param>
        private void MarkSortBy(SortSetting sort)
        {
            // The setting is stored even when null. All three anchors lose their class first, so
            // at most one keeps a mark afterwards.
            ViewState["Sort"] = sort;
            foreach (HtmlAnchor a in new HtmlAnchor[] { byName, byTime, byCustom })
                a.Attributes.Remove("class");
            if (sort == null) return;
            // Name marks byName, LastModified marks byTime, and any other According marks
            // byCustom; the class is the direction's name, such as "Ascending".
            HtmlAnchor marked = sort.According == SortAccording.Name ? byName : sort.According == SortAccording.LastModified ? byTime : byCustom;
            marked.Attributes["class"] = sort.SortDirection.ToString();
        }

        protected void ListPower(int curtid)
        {
            Templet t = Templets.getTempletById(curtid);
            if (t == null)
            {
                // A deleted template stops the table here, before any rows are built.
                throw new Exception("该模板已不存在！");
            }
            rps.Title = t.Name;

            HtmlTable ht = new HtmlTable();
            ht.CellSpacing = 1;
            ht.Attributes["class"] = "normal";
            phPowers.Controls.Add(ht);

            HtmlTableRow tr = new HtmlTableRow();
            ht.Rows.Add(tr);
            HtmlTableCell cell = new HtmlTableCell("th");
            cell.InnerText = "角 色";
            tr.Cells.Add(cell);

            cell = new HtmlTableCell("th");
            cell.Width = "70px";
            cell.InnerText = "浏览权限";
            tr.Cells.Add(cell);

            cell = new HtmlTableCell("th");
            cell.Width = "72px";
            cell.InnerText = "编辑权限";
            tr.Cells.Add(cell);

            cell = new HtmlTableCell("th");
            cell.Width = "66px";
            cell.InnerText = "评论权限";
            tr.Cells.Add(cell);

            cell = new HtmlTableCell("th");
            cell.InnerText = "隐藏";
            cell.Width = "28px";
            tr.Cells.Add(cell);

            // Stored powers are keyed by role name; every role in the system is walked below.
            Dictionary<string, TempletPower> ps = Power.getTempletPowers(curtid);
            string[] roles = Roles.GetAllRoles();
            TempletPower max = Power.getMaxTempletPower();
            SecOptions tso = t.SecOptions;
            foreach (string role in roles)
            {
                // A role's power entry decides its row; SysAdmin roles are shown with the maximum
                // power from getMaxTempletPower.
                RolePower rpRole = Power.getRolePower(role);
                TempletPower tp;
                // System administrators always get the maximum power, even if the table has no
                // entry for their role; other roles without an entry are left out of the table.
                if (rpRole.SysAdmin)
                {
                    tp = max;
                }
                else if (!ps.TryGetValue(role, out tp))
                {
                    continue;
                }
                tr = new HtmlTableRow();
                ht.Rows.Add(tr);
                cell = new HtmlTableCell();
                cell.InnerText = role;
                tr.Cells.Add(cell);

                // DataAdmin shows every right as full, with no level or condition links, whatever
                // the stored read or comment settings are.
                if (tp.MainPower == OperatePower.All)
                {
                    cell.Attributes["class"] = "colorText bold";
                    cell.Attributes["title"] = "完全控制权限";
                    //powerRead
                    cell = new HtmlTableCell();
                    cell.InnerHtml = "<img src=\"images/sec_max.gif\" title=\"最大浏览权限\" />";
                    tr.Cells.Add(cell);
                    //powerModify
                    cell = new HtmlTableCell();
                    cell.InnerHtml = "<img src=\"images/data_add.gif\" title=\"添加记录\" />"
                                   + "<img src=\"images/edit_wf.gif\" title=\"编辑\" />";
                    tr.Cells.Add(cell);
                    //powerComment
                    cell = new HtmlTableCell();
                    // Comment icons depend on the table's comment setting first, so a disabled
                    // setting hides the role's comment rights.
                    if (t.CommentSetting.Enabled)
                    {
                        cell.InnerHtml = "<img src=\"images/eye.png\" title=\"查看评论\" />"
                                       + "<img src=\"images/ment_add.png\" title=\"发表评论\" />"
                                       + "<img src=\"images/ment_del.png\" title=\"管理评论\" />";
                    }
                    else
                    {
                        cell.InnerHtml = "&nbsp;";
                    }
                    tr.Cells.Add(cell);
                }
                else
                {
                    cell = new HtmlTableCell();
                    cell.Attributes["class"] = "middle";
                    //==============read
                    string readPower;
                    // A negative ReadPower means no read right and shows an empty cell. Levels 0
                    // to 10 map to images sec0.gif to sec10.gif, and anything above 10 uses
                    // sec_max.gif.
                    if (tp.ReadPower < 0)
                    {
                        readPower = "&nbsp;";
                    }
                    else if (tp.ReadPower <= 10)
                    {
                        readPower = "<img src=\"images/sec" + tp.ReadPower.ToString() + ".gif\" title=\"" + tp.ReadPower.ToString() + "级浏览权限\" />";
                    }
                    else
                    {
                        readPower = "<img src=\"images/sec_max.gif\" title=\"最大浏览权限\" />";
                    }
                    string s;
                    // The condition link is only added when the role can read at all, so a
                    // negative level never shows conditions.
                    if (tp.ReadPower >= 0 && tp.ReadConditions != null && tp.ReadConditions.Count > 0)
                    {
                        // The read condition is parked in Session under a random five-character
                        // key so the client link can pass only the key to viewFilter; each render
                        // adds a new key.
                        s = "C_" + Util.RanCode(5);
                        Session[s] = tp.ReadConditions[0];
                        readPower = readPower + "<a onclick=\"return viewFilter(" + curtid.ToString() + ",'" + s + "');\" href=\"#\" class=\"u\">条件</a>";
                    }
                    cell.InnerHtml = readPower;
                    tr.Cells.Add(cell);
                    //===========modify & addnew
                    cell = new HtmlTableCell();
                    cell.Attributes["class"] = "middle";
                    // Stays empty unless an icon is added, and the empty case becomes a
                    // non-breaking space below so the cell keeps its borders.
                    string modifyPower = "";
                    // Add, edit and edit-condition icons only appear for powers above LoginRead;
                    // lower powers leave the cell empty.
                    if (tp.MainPower > OperatePower.Read)
                    {
                        if (tp.AllowAdd)
                        {
                            modifyPower += "<img src=\"images/data_add.gif\" title=\"添加记录\" />";
                        }
                        if (tp.AdminMadeByOther)
                        {
                            modifyPower += "<img src=\"images/edit_wf.gif\" title=\"编辑\" />";
                        }
                        else
                        {
                            modifyPower += "<img src=\"images/edit_gray.gif\" title=\"禁止编辑他人添加的记录\" />";
                        }
                        if (tp.EditConditions != null && tp.EditConditions.Count > 0)
                        {
                            // Only the first edit condition is stored and shown; later entries in
                            // EditConditions are not reachable from this link.
                            s = "C_" + Util.RanCode(5);
                            Session[s] = tp.EditConditions[0];
                            modifyPower += "<a onclick=\"return viewFilter(" + curtid.ToString() + ",'" + s + "');\" href=\"#\" class=\"u\">条件</a>";
                        }
                    }
                    if (modifyPower == "")
                    {
                        modifyPower = "&nbsp;";
                    }
                    cell.InnerHtml = modifyPower;
                    tr.Cells.Add(cell);
                    //=============comment
                    cell = new HtmlTableCell();
                    string cPower = "";
                    if (t.CommentSetting.Enabled)
                    {
                        if (tp.Comment.Read)
                        {
                            cPower += "<img src=\"images/eye.png\" title=\"查看评论\" />";
                        }
                        if (tp.Comment.Write)
                        {
                            cPower += "<img src=\"images/ment_add.png\" title=\"发表评论\" />";
                        }
                        if (tp.Comment.Admin)
                        {
                            cPower += "<img src=\"images/ment_del.png\" title=\"管理评论\" />";
                        }
                    }
                    if (cPower == "")
                    {
                        cPower = "&nbsp;";
                    }
                    cell.InnerHtml = cPower;
                    tr.Cells.Add(cell);
                }
                //===============
                cell = new HtmlTableCell();
                cell.Attributes["class"] = "center";
                // The last column marks hidden tables, so a tick means Visible is false.
                cell.InnerHtml = tp.Visible ? "&nbsp;" : "<img src=\"images/true.gif\" />";
                tr.Cells.Add(cell);
            }
            // The dialog is shown only after every row has been added to phPowers.
            rps.Show();
        }

        /// <summary>
        /// 批量更新时，按所选字段显示其值的编辑控件（BatchUpdate 读取这些控件）
        /// </summary>
        protected void SetEditControls(object sender, EventArgs e)
        {
            // Every editor is hidden and cleared first, and the confirm script and single-line
            // mode reset, so a field chosen earlier leaves nothing behind for the one chosen now.
            ui.SetVisible(false, _tb, _ck, _ddl, _rbl, _cbl, _cb, _tbText, _tbUrl);
            _tb.Text = _ck.Text = _tbText.Text = _tbUrl.Text = "";
            _tb.TextMode = TextBoxMode.SingleLine;
            _tb.Attributes.Remove("onclick");
            btnUpdate.OnClientClick = "return doConfirm();";
            // forUpdate holds a negative value for refilling auto-fill fields (no editor shown), 0
            // for the security level list, or a field ID.
            int fid = int.Parse(forUpdate.SelectedValue);
            if (fid < 0) return; //重新填充自动填充字段
            if (fid == 0) //保密级别
            {
                _ddl.Visible = true;
                ui.BindSecLevelList(_ddl);
                return;
            }
            Field f = Fields.getFieldById(fid);
            switch (f.DataType)
            {
                case DataType.Text:
                    if (f.EnEditor)
                    {
                        _ck.Visible = true;
                        _ck.Text = f.DefaultVal;
                        // The rich editor's content is copied back by UpdateEditorElement before
                        // doConfirm runs, so the posted value holds the edited text.
                        btnUpdate.OnClientClick = "UpdateEditorElement('" + _ck.ClientID + "');return doConfirm();";
                        dm.RegisterScript("MakeEditor('#" + _ck.ClientID + "', 'Min', 112, false, false);");
                    }
                    else
                    {
                        _tb.Visible = true;
                        _tb.Text = f.DefaultVal;
                        // A text length over 50, or below 1, gives a four-row multi-line box:
                        // ContentLen 200 or 0 is multi-line, 30 stays single-line.
                        if (f.ContentLen > 50 || f.ContentLen < 1) { _tb.TextMode = TextBoxMode.MultiLine; _tb.Rows = 4; }
                    }
                    break;
                case DataType.DateTime:
                    _tb.Visible = true;
                    // The date box gets no default text; clicking it opens WdatePicker with the
                    // field's format.
                    _tb.Attributes["onclick"] = "WdatePicker({dateFmt:'" + Time.getFormat(f.DateTimeType, false) + "'});";
                    break;
                case DataType.SingleList:
                    // More than five options use a dropdown that honours AllowNull; five or fewer
                    // use a radio list, which never offers an empty choice.
                    if (f.Options.Count > 5)
                    {
                        _ddl.Visible = true;
                        ui.InitDdlViaOptions(_ddl, f.Options, f.DefaultVal, f.AllowNull);
                    }
                    else
                    {
                        _rbl.Visible = true;
                        ui.InitDdlViaOptions(_rbl, f.Options, f.DefaultVal, false);
                    }
                    break;
                case DataType.MultipleList:
                    _cbl.Visible = true;
                    ui.InitDdlViaOptions(_cbl, f.Options, null, false);
                    // The default holds values split on '|', such as "A|C"; values with no
                    // matching option are skipped.
                    foreach (string v in Util.SplitToList(f.DefaultVal, '|'))
                    {
                        ListItem item = _cbl.Items.FindByValue(v);
                        if (item != null) item.Selected = true;
                    }
                    break;
                case DataType.YesNo:
                    _cb.Visible = true;
                    _cb.Text = f.Name;
                    bool b;
                    // Checked only when the default parses as a boolean and is true; an unparsable
                    // default leaves it unchecked.
                    _cb.Checked = Util.TryParseBool(f.DefaultVal, out b) && b;
                    break;
                case DataType.HyperLink:
                    ui.SetVisible(true, _tbUrl, _tbText);
                    break;
                case DataType.Photo:
                case DataType.File:
                    // Photo and file fields show no editor control here.
                    break; //文件由上传控件经回发参数提交
                default: //数值、特定格式文本、变量值
                    _tb.Visible = true;
                    _tb.Text = f.DefaultVal;
                    break;
            }
        }

        /// <summary>
        /// 粘贴复制或剪切的模板（Session["SourceTemplet"]：copy|tid 或 cut|tid）到当前文件夹
        /// </summary>
        protected void Paste(object sender, EventArgs e)
        {
            if (Session["SourceTemplet"] == null)
                throw new Exception("粘贴失败：找不到粘贴源！");
            // The session value must look like "copy|tid" or "cut|tid", and the part after '|'
            // must parse as an integer.
            string[] objs = ((string)Session["SourceTemplet"]).Split('|');
            int _tid;
            if (!int.TryParse(objs[1], out _tid))
                throw new Exception("粘贴失败：无效的粘贴源！");
            Templet tp = Templets.getTempletById(_tid);
            if (tp == null) throw new Exception("粘贴失败：找不到要粘贴的源模板！");
            // Cut moves the template itself: it needs full (All) power, updates the folder only
            // when it differs, and then clears the clipboard and pasteSource, so the same cut
            // can't be pasted twice.
            if (objs[0].StartsWith("cut"))
            {
                if (Power.getTempletPower(_tid).MainPower != OperatePower.All)
                    throw new Exception("操作失败：没有权限！");
                if (tp.FolderID != folderid)
                {
                    tp.FolderID = folderid;
                    Templets.Update(tp);
                }
                Session.Remove("SourceTemplet");
                pasteSource.Value = "";
            }
            else
            {
                // Copy clones the template and its fields and adds them as a new schema in the
                // current folder; the session entry stays, so the same source can be pasted again.
                tp = Util.FullClone(tp);
                List<Field> fs = Util.FullClone(Fields.getFields(_tid, false, false));
                Templets.AddTempletSchema(tp, fs, folderid, false);
            }
            // The template list is rebound in both cases so the moved or added template shows at
            // once.
            BindTemplets(null);
        }
    }
}
