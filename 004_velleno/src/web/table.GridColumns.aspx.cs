/*
 * Builds the grid's columns and fills its footer and its edit row. AddGridViewCols rebuilds every
 * column in a fixed order: a select-all checkbox, an operation column, one column for each custom
 * operation the user's roles allow, the data fields, then the base attributes. On the first
 * request, default visibility and the saved layout decide which columns show; on a postback, the
 * selections in fs decide. SetFooterText reads Items["UpdateFooter"], which AddGridViewCols and
 * the two change handlers set. It then fills the footer with per-column icons or with computed
 * statistics. BindEditingRow relies on the column order and on each column's AccessibleHeaderText
 * or SortExpression to put input controls into the row being edited.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Collections.Generic;
using velleno.Model;

namespace velleno.web
{
    public partial class table : MyPage
    {
        #region 初始化
        /// <summary>
        /// Clears the grid and adds every column again, so colsChanged can call it on each
        /// postback. BindEditingRow skips columns 0 and 1, so the checkbox and operation columns
        /// must stay first.
        /// </summary>
        protected void AddGridViewCols()
        {
            gv.Columns.Clear();
            List<Field> allFields = getFields(false);
            // Only shows a message; the fixed columns are still added even when there are no
            // fields.
            if (allFields.Count == 0)
                ToShowMsg("《" + t.Name + "》中没有任何可读取的字段！", PromptType.Info);

            //加入多选框列
            BoundField bf = new BoundField();
            bf.ReadOnly = true;
            bf.HtmlEncode = false;
            // HtmlEncode is off so the header renders as a real checkbox. The checkbox is disabled
            // whenever btnBatch is hidden.
            bf.HeaderText = "<input type='checkbox' onclick='selectAll();' title='全部选中/取消'" + (btnBatch.Visible == true ? "" : " disabled='disabled'") + " />";
            bf.HeaderStyle.Width = new Unit(26);
            // Fixed columns get "disdrag", while data field headers get "drag" further down.
            bf.HeaderStyle.CssClass = "disdrag";
            bf.ItemStyle.CssClass = "th";
            gv.Columns.Add(bf);

            //加入编辑按钮列
            bf = new BoundField();
            bf.ReadOnly = true;

            bf.HeaderText = "操作";
            bf.HeaderStyle.Width = new Unit(30);
            bf.HeaderStyle.CssClass = "disdrag";
            bf.ItemStyle.CssClass = "opr";
            gv.Columns.Add(bf);
            //加入自定义操作列
            if (t.Operations != null && t.Operations.Count > 0)
            {
                // Custom operation columns are added only when there is no workflow or its
                // DataOpera is Standard, and only when Power.Protected for Delete returns false.
                if (t.WorkFlow == null || t.WorkFlow.DataOpera == DataOpera.Standard)
                    if (!Power.Protected(t, Operate.Delete))//对于删除权限的排斥
                    {
                        string[] roles = ui.UserContext.Roles;
                        Dictionary<int, Operation> dops = new Dictionary<int, Operation>();
                        Dictionary<int, string> opers = new Dictionary<int, string>();
                        foreach (Operation op in t.Operations)
                            if (Users.InRoles(op.Roles, roles))
                            {
                                bf = new BoundField();
                                bf.ReadOnly = true;
                                bf.HeaderText = op.Name;
                                bf.HeaderStyle.CssClass = "disdrag";
                                // The width is the text width of the operation name plus 10, so a
                                // name measuring 40 gets a 50-pixel header.
                                bf.HeaderStyle.Width = new Unit(Util.getStringWidth(op.Name) + 10);
                                bf.HtmlEncode = true;

                                // The index is read before Add, so it equals the new column's
                                // position. With the two fixed columns present, the first
                                // operation gets 2 and the next gets 3.
                                int index = gv.Columns.Count;
                                // dops keeps the whole Operation for this request only, while
                                // opers keeps just the ID in ViewState so that it survives
                                // postbacks.
                                dops.Add(index, op);
                                opers.Add(index, op.ID);//用于操作触发逻辑的时候判断用

                                gv.Columns.Add(bf);
                                // Buttons are added only on the first request; ReAddOperaBtns
                                // rebuilds the placeholder later.
                                if (!IsPostBack)
                                {
                                    aOpr.Visible = true;
                                    phOprs.Controls.Add(new LiteralControl("<input type=\"button\" onclick=\"doOpera('" + op.ID + "');\" value=\"" + Util.ToHtml(op.Name) + "\" class=\"btn\" />"));
                                }
                            }
                        // When no operation is allowed, neither key is written, so readers of
                        // DictOprs must handle a missing value.
                        if (dops.Count > 0)
                        {
                            Items["DictOprs"] = dops;
                            ViewState["DictOprs"] = opers;
                        }
                    }
            }
            #region 加入数据栏

            var curLayout = getLayout();
            SerializableDictionary<int, ColPosition> pos;
            // On a postback, column widths come from the serialized string in ViewState; otherwise
            // they come from the saved layout.
            if (ViewState["ColsStatus"] != null)
                pos = makeLayoutDict(ViewState["ColsStatus"] as string);
            else
                pos = curLayout.Fields;
            bool showThumbs = ShowThumbs();

            string[] attrNames = Enum.GetNames(typeof(BaseAttribute));//属性字段的所有名称
            var baseFields = new System.Collections.Specialized.StringCollection();//记录显示的属性字段
            List<Field> showFields;

            if (!IsPostBack)//默认显示
            {
                // Defaults to every field except the 文件, 照片 and 手写签名 types, plus every attribute
                // not listed in HiddenCols.
                showFields = allFields.FindAll(f => f.DataType != DataType.文件 && f.DataType != DataType.照片 && f.DataType != DataType.手写签名);//不显示附件和照片列
                foreach (var att in attrNames)//加入不隐藏的属性列
                    if (!curLayout.HiddenCols.Contains(att))
                        baseFields.Add(att);
            }
            else
            {
                // li is shared by the lambda and the attribute loop below.
                ListItem li;
                // A field shows only if fs has an item with its ID as value and that item is
                // selected; a field missing from fs stays hidden.
                showFields = allFields.FindAll(f =>
                {
                    li = fs.Items.FindByValue(f.ID.ToString());
                    return li != null && li.Selected;
                });
                foreach (string attn in attrNames)
                {
                    li = fs.Items.FindByValue(attn);
                    if (li != null && li.Selected)
                        baseFields.Add(attn);
                }
            }
            foreach (var f in showFields)
            {
                bf = new BoundField();
                // The field ID lets getColumn and BindEditingRow map the column back to its field.
                // Attribute columns leave this empty and are found by SortExpression instead.
                bf.AccessibleHeaderText = f.ID.ToString();//放置field的ID
                bf.HeaderText = f.Name; //显示列标题
                bf.HeaderStyle.CssClass = "drag";

                Field rf = Fields.getRealField(f);
                // The && binds tighter than the ||: sorting is off for 简短文本 with EnEditor true, or
                // on SQL Server 2000 when ContentLen is below 1 or above 4000. For example,
                // ContentLen 5000 there gives no sort, and 200 without an editor stays sortable.
                bool noSort = rf.DataType == DataType.简短文本 && (rf.EnEditor == true || Sys.DatabaseType == DatabaseType.SQLServer2000 && (rf.ContentLen < 1 || rf.ContentLen > 4000));//大文本不是顶级单行不是排序的, 有的数据库需要4000以下才支持排序
                if (!noSort)
                    bf.SortExpression = f.FieldName; //指定排序字段

                bf.HeaderStyle.Width = new Unit(ui.getFieldWidth(f, showThumbs, pos));

                // The "Photo" marker is how SetFooterText recognizes photo columns and gives them
                // the thumbnail toggle icon.
                if (rf.DataType == DataType.照片)
                    bf.NullDisplayText = "Photo";//当绑定字段为空字符串Null时要显示的文本
                gv.Columns.Add(bf);
            }
            foreach (string bad in baseFields)//属性一律不排序
            {
                BaseAttribute ba = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), bad);
                bf = new BoundField();
                // Only the 区段 column is left writable, so it is the only attribute column
                // BindEditingRow visits.
                bf.ReadOnly = (ba != BaseAttribute.区段);//区段显示为文本可以修改
                bf.HeaderText = Fields.getBaseAttrName(ba);
                bf.HeaderStyle.CssClass = "disdrag";

                // The enum name serves as the sort key. getColumn and SetFooterText also use it to
                // recognize attribute columns.
                bf.SortExpression = bad;
                bf.HeaderStyle.Width = new Unit(ui.getAttrFieldWidth(ba));
                if (ba == BaseAttribute.时间)
                    bf.DataFormatString = "{0:yyyy-MM-dd HH:mm}";//显示格式
                else if (ba == BaseAttribute.区段)
                    bf.DataFormatString = "<img src='images/sec{0}.gif' />";
                bf.HtmlEncode = false;
                // The bound data must expose a column named exactly like the enum member.
                bf.DataField = bad;
                gv.Columns.Add(bf);
            }

            //每次AddGridviewCols()都执行，有一些每新加的列的时候要处理的
            AddFields(showFields);

            // Items lasts one request; UpdateFooter set here makes SetFooterText recompute on this
            // postback.
            Items["Fields"] = showFields;
            Items["UpdateFooter"] = true;
            #endregion

        }
        /// <summary>
        /// 获取用户配置中是否显示缩略图
        /// </summary>
        private bool ShowThumbs()
        {
            // Returns false when the key is unset or holds something other than a bool.
            if (ViewState["ShowThumbs"] is bool)
                return (bool)ViewState["ShowThumbs"];
            return false;
        }
        /// <summary>
        /// 重置上传按钮
        /// </summary>
        private void ReAddOperaBtns()
        {
            // Clears the placeholder, then re-adds a button for each operation matching the user's
            // roles. This applies only the role filter, without the workflow and delete-permission
            // conditions used in AddGridViewCols, and does not change aOpr.
            if (t.Operations != null)
            {
                string[] roles = ui.UserContext.Roles;
                phOprs.Controls.Clear();
                foreach (Operation op in t.Operations)
                    if (Users.InRoles(op.Roles, roles))
                        phOprs.Controls.Add(new LiteralControl("<input type=\"button\" onclick=\"doOpera('" + op.ID + "');\" value=\"" + Util.ToHtml(op.Name) + "\" class=\"btn\" />"));
            }
        }
        #endregion
        #region 页脚统计
        /// <summary>
        /// Sets FooterText on every column. It returns early when the footer is hidden, or on a
        /// postback where nothing in this request set UpdateFooter.
        /// </summary>
        private void SetFooterText()
        {
            if (!gv.ShowFooter)
                return;
            // Any value other than a bool counts as false.
            bool updateFooter = Items["UpdateFooter"] is bool ? (bool)Items["UpdateFooter"] : false;
            if (IsPostBack && !updateFooter)
                return;//不需要查询

            // In "Field" mode, photo columns get a link or thumbnail toggle icon. Columns without
            // a SortExpression (the fixed columns, operation columns and unsortable fields) or
            // attribute columns show their header text.
            if (stats.SelectedValue == "Field")
                foreach (DataControlField dcf in gv.Columns)
                    if (((BoundField)dcf).NullDisplayText == "Photo")//Photo字段
                        if (ShowThumbs())
                            dcf.FooterText = "<img src='images/link.png' class='pointer' onclick='switchThumb();' title='显示为链接' />";
                        else
                            dcf.FooterText = "<img src='images/thumbnail.gif' class='pointer' onclick='switchThumb();' title='显示为缩略图' />";
		            else
			            if (string.IsNullOrEmpty(dcf.SortExpression) || Fields.IsAttrField(dcf.SortExpression))//序号字段
				            dcf.FooterText = dcf.HeaderText;
			            else
			            {
                            // Fields of the listed types get a contain icon carrying their ID in
                            // fid; any other field, or a name that resolves to no field, shows the
                            // header text.
                            Field f = Fields.getField(t.ID, dcf.SortExpression);
				            if (f != null && (f.DataType == DataType.简短文本 && f.EnEditor == false || f.DataType == DataType.SpecialText || f.DataType == DataType.AutoNumber || f.DataType == DataType.Photo))//需要计算数量的字段
                                dcf.FooterText = "<img src='images/contain.gif' fid='" + f.ID + "' />";
					        else
						        dcf.FooterText = dcf.HeaderText;
			            }

            else//使用computableFields计算
            {
                // Any other stats value must be a ComputeFunction member name, because Enum.Parse
                // throws otherwise.
                string computableFields = gv.Attributes["ComputableFields"];
                // ComputableFields is a pipe-separated list of names kept as a grid attribute.
                List<string> cfs = Util.SplitStringAsList(computableFields, new char[] { '|' }, false);
                ComputeFunction cf = (ComputeFunction)Enum.Parse(typeof(ComputeFunction), stats.SelectedValue);
                // Results come back keyed by field name and are matched to columns below; a field
                // without a column in the grid is skipped.
                Dictionary<string, double> ndf = Data.ComputeFields(t, tp, setting, cfs, cf);
                List<DataControlField> used = new List<DataControlField>(ndf.Count);//记录已经显示结果的字段
                foreach (var fv in ndf)
                {
                    Field f = Fields.getField(t.ID, fv.Key);
                    if (f != null)
                    {
                        DataControlField dcf = getColumn(f);
                        if (dcf != null)
                        {
                            NumberFormat nf;
                            // count always uses zero decimals; the other functions use the field's
                            // own number format.
                            if (cf == ComputeFunction.count)
                                nf = new NumberFormat(0, false);
                            else
                                nf = Fields.getNumFormat(f);
                            dcf.FooterText = Comm.getDoubleTxt(fv.Value, nf, false);
                            used.Add(dcf);
                            // Count-style results stay bare numbers. Every other function wraps
                            // the text as currency symbol + formatted value + unit.
                            switch (cf)
                            {
                                case ComputeFunction.count:
                                case ComputeFunction.CountData:
                                case ComputeFunction.DistinctCount:
                                    break;//这几项不用计算单位
                                default:
                                    dcf.FooterText = nf.CurrencySymbol + dcf.FooterText + Fields.getUnit(f);
                                    break;
                            }
                        }
                    }
                }
                // Columns that got no result show "/", except photo columns, which keep their
                // toggle icon. The cast holds because AddGridViewCols adds only BoundFields.
                foreach (DataControlField dcf in gv.Columns)
                    if (!used.Contains(dcf))
                        if (((BoundField)dcf).NullDisplayText == "Photo")//Photo字段
                            if (ShowThumbs())
                                dcf.FooterText = "<img src='images/link.png' class='pointer' onclick='switchThumb();' title='显示为链接' />";
                            else
                                dcf.FooterText = "<img src='images/thumbnail.gif' class='pointer' onclick='switchThumb();' title='显示为缩略图' />";
                        else
                            dcf.FooterText = "/";
            }
        }
        #endregion

        /// <summary>
        /// 获取该列显示字段
        /// </summary>
        /// <param name="f"></param>
        /// <returns></returns>
        private DataControlField getColumn(Field f)
        {
            // Attribute fields are matched on SortExpression because their columns have no
            // AccessibleHeaderText; other fields are matched on their ID string. It returns null
            // when f is null or no column matches.
            if (f != null)
            {
                if (f.DataType == DataType.属性)//属性字段按排序字段查找
                {
                    foreach (DataControlField dc in gv.Columns)
                        if (dc.SortExpression == f.FieldName)
                            return dc;
                    return null;
                }
                foreach (DataControlField dc in gv.Columns)
                    if (dc.AccessibleHeaderText == f.ID.ToString())
                        return dc;
            }
            return null;
        }

        #region 绑定编辑行
        private void BindEditingRow()
        {
            // Requires a valid EditIndex and a numeric "rid" attribute on the row; int.Parse
            // throws otherwise.
            GridViewRow row = gv.Rows[gv.EditIndex];
            int i = int.Parse(row.Attributes["rid"]);
            ObjItem o = Data.getObjItem(t.ID, i, true);
            // When the item no longer exists, the row keeps its bound text unchanged.
            if (o == null)
                return;
            for (int fi = 2; fi < gv.Columns.Count; fi++)//前两列为选择和操作列
            {
                DataControlField dc = gv.Columns[fi];
                // ReadOnly columns are skipped, which includes the custom operation columns and
                // every attribute except 区段.
                if (!((BoundField)dc).ReadOnly)
                {
                    Field f;
                    int fid;
                    // Field columns carry their ID; the 区段 column has none and is looked up by its
                    // SortExpression.
                    if (int.TryParse(dc.AccessibleHeaderText, out fid))
                        f = Fields.getFieldById(fid);
                    else
                        f = Fields.getField(t.ID, dc.SortExpression);
                    object fv = Data.getFieldValue(o, f);
                    TableCell tc = row.Cells[fi];
                    //不仅有权限还要有填写条件,增加子表在流程环节中仍可修改编辑
                    bool readOnly = !(subFromFlow || tp.WritableField(f.ID)) || f.DataType == DataType.Photo || f.DataType == DataType.照片 || f.DataType == DataType.文件 || f.DataType == DataType.表格 || f.DataType == DataType.手写签名 || f.IsDynamicType || f.DataType == DataType.AutoNumber || f.DataType == DataType.简短文本 && f.EnEditor;
                    // Auto-filled fields can be edited only when their AutoComplete marks them
                    // Editable.
                    if (!readOnly && f.AutoComplete != null && f.AutoComplete.Value.AutoFill)
                        readOnly = !f.AutoComplete.Value.Editable;//自动填充的字段
                    // The foreign key column, when one is stored in ViewState, is always
                    // read-only.
                    if (!readOnly && ViewState["ForeKeyFieldId"] != null)
                    {
                        int? foreKeyFieldId = (int?)ViewState["ForeKeyFieldId"];
                        if (foreKeyFieldId.HasValue && fid == foreKeyFieldId.Value)
                            readOnly = true;//外键字段不可修改
                    }
                    if (readOnly)//没有修改权限或者条件
                    {
                        tc.Text = ui.makeValueHtml(f, o.ID, fv, ShowThumbs());

                        //排版方面： 长文本，富文本与图片左对齐，数字右对齐
                        DataType dt = Fields.getDataType(f);
                        // 照片, 手写签名, 表格 and 简短文本 with an editor or a ContentLen outside 1..20 are
                        // aligned left. So ContentLen 50 goes left while 10 keeps the default;
                        // numbers go right.
                        if (dt == DataType.照片 || dt == DataType.手写签名 || dt == DataType.表格 || dt == DataType.简短文本 && (f.EnEditor == true || !(f.ContentLen > 0 && f.ContentLen <= 20)))
                            tc.Attributes.Add("align", "left");
                        else if (Fields.IsNumberField(f))//数字右对齐
                            tc.Attributes["align"] = "right";
                    }
                    else
                    {
                        // Each editor gets the ID "C" plus the field ID, so field 15 becomes C15.
                        tc.Controls.Clear();
                        if (f.DataType == DataType.简短文本)
                        {
                            TextBox tb = new TextBox();
                            tb.ID = "C" + f.ID;
                            tb.CssClass = "editBox";
                            tb.Text = Util.ToNotNull(fv, "");
                            // A value containing a newline gets a multi-line box; MaxLength is
                            // applied only to single-line boxes.
                            if (tb.Text.IndexOf("\n") > -1)
                                tb.TextMode = TextBoxMode.MultiLine;
                            else if (f.ContentLen > 0)
                                tb.MaxLength = f.ContentLen;
                            if (!string.IsNullOrEmpty(f.Note))
                                tb.ToolTip = f.Note;
                            tc.Controls.Add(tb);
                            ui.SetAutoComplete(tb, f, true);
                        }
                        else if (f.DataType == DataType.Numeric)
                        {
                            TextBox tb = new TextBox();
                            tb.ID = "C" + f.ID;
                            tb.CssClass = "editBox";
                            if (Util.IsDbNullOrNull(fv))
                                tb.Text = "";
                            else
                                tb.Text = Convert.ToDouble(fv).ToString("0.###############");
                            if (!string.IsNullOrEmpty(f.Note))
                                tb.ToolTip = f.Note;
                            tc.Controls.Add(tb);
                            tb.Attributes["enchars"] = "+-.";
                            ui.SetAutoComplete(tb, f, true);
                        }
                        else if (f.DataType == DataType.DateTime)
                        {
                            TextBox tb = new TextBox();
                            tb.ID = "C" + f.ID;
                            tb.CssClass = "editBox";
                            if (Util.IsDbNullOrNull(fv))
                                tb.Text = "";
                            else
                                tb.Text = Time.getTimeText((System.DateTime)fv, f.DateTimeType);
                            if (!string.IsNullOrEmpty(f.Note))
                                tb.ToolTip = f.Note;
                            tc.Controls.Add(tb);
                            tb.Attributes["AutoComplete"] = "off";
                            // The date picker is attached only when the field has no AutoComplete,
                            // but NeedDatePicker is set in either case.
                            if (f.AutoComplete != null)
                                ui.SetAutoComplete(tb, f, true);//自动完成
                            else
                                tb.Attributes["onclick"] = "WdatePicker({dateFmt:'" + Time.getFormat(f.DateTimeType, false) + "'});";
                            this.Items["NeedDatePicker"] = true;
                        }
                        else if (f.DataType == DataType.单选)
                        {
                            DropDownList ddl = new DropDownList();
                            ddl.ID = "C" + f.ID;
                            ddl.Width = new Unit("100%");
                            ddl.DataSource = f.Options;
                            ddl.DataBind();
                            // The blank option is appended after the bound options, so it appears
                            // last.
                            if (f.AllowNull)
                                ddl.Items.Add(new ListItem("", ""));//加上空白
                            Util.TrySetListValue(ddl, Util.ToNotNull(fv, ""));
                            if (!string.IsNullOrEmpty(f.Note))
                                ddl.ToolTip = f.Note;
                            tc.Controls.Add(ddl);
                        }
                        else if (f.DataType == DataType.文件)
                        {
                            continue;
                        }
                        else if (f.DataType == DataType.勾选)
                        {
                            CheckBox cb = new CheckBox();
                            cb.ID = "C" + f.ID;
                            // A null or DBNull value leaves the box unchecked; any other value is
                            // cast to bool.
                            cb.Checked = Util.IsDbNullOrNull(fv) ? false : (bool)fv;
                            if (!string.IsNullOrEmpty(f.Note))
                                cb.ToolTip = f.Note;
                            tc.Controls.Add(cb);
                        }
                        else if (f.DataType == DataType.SpecialText)
                        {
                            TextBox tb = new TextBox();
                            tb.ID = "C" + f.ID;
                            tb.CssClass = "editBox";
                            tb.Text = Util.ToNotNull(fv, "");
                            if (tb.Text.IndexOf("\n") > -1)
                                tb.TextMode = TextBoxMode.MultiLine;
                            if (!string.IsNullOrEmpty(f.Note))
                                tb.ToolTip = f.Note;
                            tc.Controls.Add(tb);
                            SpecialText st = (SpecialText)f.Argument;
                            // Phone types allow at most 12 characters and only digits; other
                            // SpecialText kinds get name autocompletion instead.
                            if (st == SpecialText.手机号 || st == SpecialText.座机号)//手机号
                            {
                                tb.MaxLength = 12;
                                tb.Attributes["enchars"] = "0123456789";
                            }
                            else
                                ui.SetAutoCompleteNames(tb, st);
                            ui.SetAutoComplete(tb, f, true);
                        }
                        else if (f.DataType == DataType.AutoNumber)
                        {
                            continue;//自动编号 不可修改
                        }
                        else if (f.DataType == DataType.属性)
                        {
                            BaseAttribute ba = (BaseAttribute)f.Argument;
                            // 区段 becomes a dropdown, with the fixed ID ddlSecLevel, only when
                            // Power.Addable allows it; otherwise it shows as the section image.
                            if (ba == BaseAttribute.区段)
                                if (Power.Addable(t.ID, tp, true, t.WorkFlow))
                                {
                                    DropDownList ddl = new DropDownList();
                                    ddl.ID = "ddlSecLevel";
                                    ui.BindSecLevelList(ddl);
                                    Util.TrySetListValue(ddl, o.SecLevel.ToString());
                                    tc.Controls.Add(ddl);
                                }
                                else
                                    tc.Text = "<img src='images/sec" + o.SecLevel + ".gif' />";
                            else//时间等属性不能修改
                                tc.Text = ui.makeValueHtml(f, o.ID, fv, false);
                        }
                    }
                }
            }
            // Shows the edit-row help popup only when the user's settings allow it.
            if (ui.AllowShowPopHelp("EditRow"))
                ScriptManager.RegisterStartupScript(upObjs, this.GetType(), "PromptSave", "ShowPopHelp('EditRow', 1000);", true);
        }
        #endregion
        #region 页面容器事件
        /// <summary>
        /// Marks the footer for recomputation before rebinding, so the new statistic is applied.
        /// </summary>
        protected void stats_Changed(object sender, EventArgs e)
        {
            Items["UpdateFooter"] = true;
            showObjItems();
        }
        /// <summary>
        /// Rebuilds the columns, rebinds the rows, then runs initHeader() so the client repositions
        /// the headers.
        /// </summary>
        protected void colsChanged(object sender, EventArgs e)
        {
            Items["UpdateFooter"] = true;
            AddGridViewCols();
            showObjItems();
            p.RegisterScript("initHeader();");//重新定位列
        }
        #endregion
        /// <summary>
        /// 设置尾栏
        /// </summary>
        protected void GvRowCreated(object sender, GridViewRowEventArgs e)
        {
            // Moves the stats selector into the first footer cell and makes it span two columns.
            // Removing the second cell keeps the footer's cell count equal to the number of
            // columns.
            if (e.Row.RowType == DataControlRowType.Footer)
            {
                this.Page.Controls.Remove(stats);//先移除stats，然后再添加
                e.Row.Cells[0].Controls.Add(stats);
                e.Row.Cells[0].ColumnSpan = 2;
                e.Row.Cells.Remove(e.Row.Cells[1]);
            }
        }
    }
}
