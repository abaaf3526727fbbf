/*
 * Builds the page's "generate" and "add to" actions and runs paging, sorting and column loading
 * for the grid gv. InitGenerate walks every templet and emits menu anchors, pipe-separated buttons
 * and drop-down entries, and ToGenerate and ToAdd later split those same argument strings, build a
 * GeneratorContext and either call Data.AddTo or park the context in Session["ToBuild"] for an
 * edit popup. Paging handlers move setting.PageIndex, then showObjItems reloads rows and writes
 * the total to ViewState["ItemsCount"], which UpdatePagerBar reads to clamp the index and redraw
 * the pager. getFields caches columns in Session["FieldsCache"], and AddFields extends the chosen
 * columns with fields named in conditions.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Text;
using velleno.Model;
using velleno.DAL;

namespace velleno.web
{
    public partial class table : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Fills three outputs in one pass over all templets: anchors in sub_gen, button HTML in
        /// divBuild, and entries in ddlAddTo. A templet takes part only if one of its generators
        /// names t.Name.
        /// </summary>
        private void InitGenerate()
        {
            System.Collections.Generic.List<Templet> templets = Templets.getTemplets();

            StringBuilder sb = new StringBuilder();
            foreach (Templet templet in templets) //生成菜单
            {
                if (templet.Generators == null || templet.Generators.Count == 0) continue;

                // Generator names are compared with t.Name case-insensitively; templets with no
                // matching generator add nothing, not even related-record buttons.
                if (templet.Generators.Find(generator => t.Name.Equals(generator.Templet, StringComparison.OrdinalIgnoreCase)) == null) continue;

                TempletPower power = Power.getTempletPower(templet.ID); //获取节点权限

                // Add permission alone is not enough; isAddable is also false when any relation of
                // t already targets this templet's table. Both the drop-down entries and the plain
                // generate button depend on it.
                bool isAddable = Power.Addable(templet.ID, power, false, templet.WorkFlow) && (t.Relations == null || !t.Relations.Exists(relation => templet.TableName == relation.TempletTable));

                // A workflow templet gets an anchor whenever the user can start its flow, even if
                // isAddable is false; a templet without workflow needs isAddable.
                if ((templet.WorkFlow == null && isAddable) || Power.Startable(templet.WorkFlow, ui.UserContext.UserInfo))
                {
                    HtmlAnchor a = new HtmlAnchor();
                    a.InnerText = Util.TrimStr(templet.Name, 8); //菜单文字
                    a.HRef = "#"; //菜单链接

                    string layout = templet.ViewSetting.EditSetting.DefaultLayout;
                    // The "MutliRows" layout is sent as an empty layout parameter; any other
                    // default layout is passed through unchanged.
                    if ("MutliRows".Equals(layout, StringComparison.OrdinalIgnoreCase)) layout = "";

                    // The edit URL sits in a baseUrl attribute while href stays "#"; mode=flow is
                    // appended only for workflow templets.
                    a.Attributes["baseUrl"] = "edit.aspx?srctid=" + t.ID + "&tid=" + templet.ID + "&layout=" + layout + (templet.WorkFlow != null ? "&mode=flow" : ""); //菜单URL
                    sub_gen.Controls.Add(a);
                }


                // Inner scan over all templets, t excepted, for relations whose TempletTable is
                // this templet's table; each one can yield a related-record button and a drop-down
                // entry.
                foreach (Templet item in templets) //根据生成器生成菜单项
                {
                    if (item.ID == t.ID) continue;
                    if (item.Relations == null || item.Relations.Count == 0) continue;

                    foreach (Relation relation in item.Relations)
                    {
                        if (relation.SynAdd) continue; //同步新增
                        if (relation.TempletTable != templet.TableName) continue; //同一源表

                        // KeyField is looked up on the related item and ForeignKeyField on the
                        // outer templet; if either is missing or not key-capable, the relation is
                        // skipped.
                        Field keyField = Fields.getField(item.ID, relation.KeyField);
                        Field foreignKeyField = Fields.getField(templet.ID, relation.ForeignKeyField);
                        if (keyField == null || foreignKeyField == null) continue;

                        if (!(Fields.MayasKey(keyField) && Fields.MayasForeignKey(foreignKeyField))) continue;

                        bool haveRight = false;
                        // Without a workflow, or with an Add workflow, both isAddable and add
                        // rights on item are needed. Otherwise the user must be able to start
                        // item's flow and hold add rights at its start node.
                        if (item.WorkFlow == null || item.WorkFlow.DataOpera == DataOpera.Add) haveRight = isAddable && Power.Addable(item.ID, Power.getTempletPower(item.ID), false, item.WorkFlow);
                        else if (Power.Startable(item.WorkFlow, ui.UserContext.UserInfo))
                            haveRight = Power.Addable(templet, power, item.WorkFlow.StartNode, item.ID);

                        if (haveRight)
                        {
                            // The four-part argument is "templet|foreignKey|key|item", e.g.
                            // "5|12|3|9", which ToGenerate's four-part branch splits back in that
                            // order.
                            sb.Append("<input type='button' class='btn' onclick=\"toGener('" + templet.ID + "|" + foreignKeyField.ID + "|" + keyField.ID + "|" + item.ID + "');\" value='" + HttpUtility.HtmlEncode(item.Name) + "' />");
                        }

                        // The drop-down entry needs isAddable even when haveRight was true, so a
                        // button can appear without a matching entry.
                        if (!isAddable) continue;

                        string value = templet.ID + "|" + foreignKeyField.ID + "|" + keyField.ID + "|" + item.ID;
                        string text = keyField.Name;
                        string key = item.ID + "|" + keyField.ID;
                        // The value joins three comma-separated parts: the same four-part
                        // argument, "item|keyField" and the key field name. ToAdd expects only the
                        // four-part section in the posted argument.
                        ListItem li = new ListItem(item.Name, value + "," + key + "," + text);
                        ddlAddTo.Items.Add(li);
                    }
                }

                if (isAddable)
                {
                    // A button carrying only the templet ID, which ToGenerate treats as a plain
                    // generate.
                    sb.Append("<input type='button' class='btn' onclick=\"toGener('" + templet.ID + "');\" value='" + HttpUtility.HtmlEncode(templet.Name) + "' />");
                }

            }

            // buildTo shows only when at least one button was appended; divBuild is left as is
            // otherwise.
            buildTo.Visible = sb.Length > 0;
            if (sb.Length > 0) divBuild.InnerHtml = sb.ToString();

            addTo.Visible = ddlAddTo.Items.Count > 0;


            // The menu and its trigger aGen show only if at least one anchor was added above.
            ui.SetVisibility(sub_gen.Controls.Count > 0, sub_gen, aGen); //是否有操作菜单
        }

        /// <summary>
        /// Adds the chosen source records under a target record identified by the key text in
        /// tbKey, using the four-part argument posted from the add-to controls.
        /// </summary>
        protected void ToAdd(object sender, EventArgs e)
        {
            // By default the whole current query, setting, is the source; with rbSelected the
            // selected IDs string replaces it, and an empty selection throws.
            object filter = this.setting;
            if (rbSelected.Checked) //筛选已选
            {
                string selectedItem = this.curObjItemId.Value;
                if (selectedItem.Length == 0)
                {
                    throw new Exception("请至少选择一条记录！");
                }
                filter = selectedItem;
            }

            string arg = Request.Form[postEventArgumentID];
            string[] args = arg.Split('|');

            // Exactly four parts are required; args[1] is the foreign field and args[2] the key
            // field, matching the order built in InitGenerate.
            if (args.Length != 4) throw new Exception("参数无效！");

            string key = tbKey.Text.Trim();

            int targetID = int.Parse(args[0]);
            
            GeneratorContext context = new GeneratorContext();
            context.SourceTempletID = t.ID;
            context.TargetTempletID = targetID;
            context.KeyFieldID = int.Parse(args[2]);
            context.ForeignFieldID = int.Parse(args[1]);
            context.SourceData = filter;
            context.KeyFieldValue = key;

            // The result of AddTo is kept in Session["Generated"], which the range=generated link
            // in the message relies on.
            Session["Generated"] = Data.AddTo(null, context, false);

            // The message is HTML inside a single-quoted script string, so the key is URL-encoded
            // for the href and HTML-encoded for the link text, and each is then
            // script-string-encoded.
            batch.RegisterScript("ShowMsgPop('已添加到：<a href=\"detail.aspx?tid=" + HttpUtility.JavaScriptStringEncode(HttpUtility.UrlEncode(args[3])) + "&fid=" + context.KeyFieldID + "&value=" + HttpUtility.JavaScriptStringEncode(Server.UrlEncode(key)) + "\" onclick=\"return toPopup(this.href);\">" + HttpUtility.JavaScriptStringEncode(HttpUtility.HtmlEncode(key)) + "</a>。 <a href=\"table.aspx?tid=" + targetID + "&range=generated\" onclick=\"return toPopup(this.href);\">查看添加的记录</a>');");

        }

        /// <summary>
        /// Dispatches on the number of pipe-separated parts: one part generates straight away, four
        /// parts set up a related-record build in a popup, and any other count throws.
        /// </summary>
        protected void ToGenerate(object sender, EventArgs e)
        {
            object filter = this.setting;
            if (rbSelected.Checked) //筛选已选
            {
                string selectedItem = this.curObjItemId.Value;
                if (selectedItem.Length == 0)
                {
                    throw new Exception("请至少选择一条记录！");
                }
                filter = selectedItem;
            }

            string arg = Request.Form[postEventArgumentID];
            string[] args = arg.Split('|');

            // A single part is the target templet ID, parsed from the whole argument.
            if (args.Length == 1) //1个参数：生成
            {
                GeneratorContext context = new GeneratorContext();
                context.SourceTempletID = t.ID;
                context.TargetTempletID = int.Parse(arg);
                context.SourceData = filter;

                Session["Generated"] = Data.AddTo(null, context, false);

                batch.RegisterScript("ShowMsgPop('操作成功！<a href=\"table.aspx?tid=" + context.TargetTempletID + "&range=generated\" onclick=\"return toPopup(this.href);\">查看生成的《" + HttpUtility.JavaScriptStringEncode(HttpUtility.HtmlEncode(Templets.getAttribute(context.TargetTempletID, "Name"))) + "》</a>');");
            }
            else if (args.Length == 4) //4个参数：生成关联记录
            {
                GeneratorContext context = new GeneratorContext();
                context.SourceTempletID = t.ID;
                context.TargetTempletID = int.Parse(args[0]);
                context.KeyFieldID = int.Parse(args[2]);
                context.ForeignFieldID = int.Parse(args[1]);
                context.SourceData = filter;

                // The four-part context is not run here; it is stored in Session["ToBuild"] for
                // the edit page opened with the build parameter.
                Session["ToBuild"] = context;

                // args[3] is the related templet whose edit page opens, and TargetTempletID
                // travels as the build value.
                int tempID = int.Parse(args[3]);

                string url = "edit.aspx?tid=" + tempID + "&build=" + context.TargetTempletID;
                Templet temp = Templets.getTempletById(tempID);
                // mode=flow is added only when that templet has a workflow and the user lacks
                // direct add rights on it.
                if (temp.WorkFlow != null && !Power.Addable(tempID, Power.getTempletPower(tempID), false, temp.WorkFlow))
                {
                    url += "&mode=flow";
                }

                ScriptManager.RegisterStartupScript(gen, this.GetType(), "toBuild", "toPopup('" + url + "');", true);
            }
            else
            {
                throw new Exception("参数无效！");
            }
        }

        /// <summary>
        /// Returns true only when flowid parses, the flow instance exists, tp.RefFrom equals the
        /// flow's templet, the user may query the flow, and SubTempletReadable agrees; any failed
        /// step returns false.
        /// </summary>
        private bool SubFromFlow(TempletPower tp)
        {
            int flowInstanceID;
            if (int.TryParse(Request["flowid"], out flowInstanceID))
            {
                FlowInstance flow = wf.getFlowInstance(flowInstanceID);
                if (flow != null && tp.RefFrom == flow.TempletID)
                {
                    if (Power.FlowOperable(flow, ui.UserContext.UserInfo, FlowOperate.Query))
                    {
                        return Power.SubTempletReadable(tp, t.TableName, new FlowContext(flow, null, null));
                    }
                    return false;
                }
            }
            return false;
        }

        /// <summary>
        /// Runs after the event handlers, so the title reflects the final setting.Description. With
        /// noCache, setting is written back to ViewState after any handler changes.
        /// </summary>
        protected void Page_PreRender(object sender, EventArgs e)
        {
            this.Page.Title = setting.Description;
            tbTitle.Text = setting.Description;
            if (noCache) //每次请求强制获取最新数据
                ViewState["Setting"] = setting;
        }

        /// <summary>
        /// The sender picks the target page. Next has no upper bound here; UpdatePagerBar clamps it
        /// after reload.
        /// </summary>
        protected void ToPage(object sender, EventArgs e)
        {
            if (sender == btnFirst)
            {
                setting.PageIndex = 0;
            }
            else if (sender == btnPrevious)
            {
                setting.PageIndex--;
                if (setting.PageIndex < 0)
                    setting.PageIndex = 0;
            }
            else if (sender == btnNext)
            {
                setting.PageIndex++;
            }
            else if (sender == btnLast)
            {
                // Last uses the final ddlPager value, so it depends on the list built by
                // GeneratePagerList on the previous render.
                setting.PageIndex = int.Parse(ddlPager.Items[ddlPager.Items.Count - 1].Value);
            }
            else if (sender == ddlPager)
            {
                setting.PageIndex = int.Parse(ddlPager.SelectedValue);
            }

            // Leaves any row edit mode before rebinding.
            gv.EditIndex = -1;

            // showObjItems must run first because UpdatePagerBar reads the ItemsCount it stores.
            this.showObjItems();
            UpdatePagerBar(null, null);

            if (IsPostBack)
            {
                ScriptManager.RegisterStartupScript(upPager, this.GetType(), "toTop", "scrollToTop();", true);
            }
        }

        /// <summary>
        /// Reads ViewState["ItemsCount"] as an int, so showObjItems must have run at least once
        /// before this is called.
        /// </summary>
        protected void UpdatePagerBar(object sender, EventArgs e)
        {
            int pagerCount = (int)ViewState["ItemsCount"];
            if (batch.Visible && rbAll.Enabled)
            {
                rbAll.Text = "当前所有记录 (" + pagerCount + ")";
                // range.Update is skipped when the call comes from btnUpdate or btnOpr.
                if (sender != btnUpdate && sender != btnOpr)
                    range.Update();
            }

            if (pagerCount > 0)
            {
                int pageCount = ui.getPageCount(pagerCount, setting.PageSize);

                // If pageCount is 3 and PageIndex is 5, Min gives 2 and Max keeps it at least 0;
                // rows are then reloaded for that page.
                if (setting.PageIndex < 0 || setting.PageIndex > pageCount - 1) //新增数据会导致页码超过当前最大页数
                {
                    setting.PageIndex = Math.Max(0, Math.Min(setting.PageIndex, pageCount - 1));
                    showObjItems();
                }
                else if (sender == btnDel || sender == Del) //有删除会引起数据记录变化
                {
                    showObjItems();
                }

                // The count is read again because the reloads above may have changed the total,
                // and a second clamp covers a shrunken result.
                pagerCount = (int)ViewState["ItemsCount"];
                pageCount = ui.getPageCount(pagerCount, setting.PageSize);
                if (setting.PageIndex > Math.Max(0, pageCount - 1))
                {
                    setting.PageIndex = Math.Max(0, pageCount - 1);
                    showObjItems();
                }

                // With one page the navigation buttons and lblCount hide and rCount shows the
                // total instead.
                bool multiPagers = pageCount > 1;

                ui.SetVisibility(multiPagers, btnFirst, btnNext, btnPrevious, btnLast, lblCount); //只有1页时不显示分页按钮


                ui.SetVisibility(!multiPagers, rCount); //单页时显示记录项数
                ui.SetVisibility(true, ddlPagesize, ddlPager);
                if (multiPagers)
                {
                    // Each button is enabled and styled together with its pair: First with
                    // Previous, Next with Last.
                    btnFirst.Enabled = btnPrevious.Enabled = setting.PageIndex != 0;
                    btnFirst.CssClass = btnPrevious.CssClass = setting.PageIndex == 0 ? "disabled" : null;
                    btnNext.Enabled = btnLast.Enabled = setting.PageIndex < pageCount - 1;
                    btnNext.CssClass = btnLast.CssClass = setting.PageIndex >= pageCount - 1 ? "disabled" : null;
                    // With PageIndex 1, 3 pages and 21 items the label reads 2/3 followed by the
                    // total of 21.
                    lblCount.Text = (setting.PageIndex + 1) + "<span>/</span>" + pageCount + "<span>,</span> 共<span>" + pagerCount + "</span>项";
                }
                else
                {
                    //单页时记录提示
                    rCount.Items.Clear();
                    rCount.Items.Add(new ListItem("共 " + pagerCount + " 项", ""));
                }

                ui.GeneratePagerList(ddlPager, pageCount, setting.PageIndex);

                Util.TrySetListValue(ddlPager, setting.PageIndex.ToString());
            }
            else
            {
                // With no records every pager control is hidden, including the page size list.
                ui.SetVisibility(false, btnFirst, btnNext, btnPrevious, btnLast, ddlPagesize, ddlPager, lblCount, rCount);
            }

            // recordCount is updated in both branches.
            recordCount.Text = pagerCount.ToString();

            upPager.Update();
        }

        /// <summary>
        /// The size is set after the index reset; ToPage with btnFirst resets to 0 again and
        /// reloads.
        /// </summary>
        protected void PageSizeChanged(object sender, EventArgs e)
        {
            setting.PageIndex = 0;
            setting.PageSize = int.Parse(ddlPagesize.SelectedValue);
            ToPage(btnFirst, null);
        }

        /// <summary>
        /// On the first request columns come from AddGridViewCols through Items["Fields"]. On
        /// postback they are rebuilt from the selected fs items, excluding ForeignKey fields, and
        /// then extended by AddFields.
        /// </summary>
        protected void showObjItems()
        {
            List<Field> cols;
            if (!IsPostBack)
            {
                AddGridViewCols();
                cols = Items["Fields"] as List<Field>;
            }
            else
            {
                cols = new List<Field>();
                foreach (System.Web.UI.WebControls.ListItem item in fs.Items)
                {
                    if (item.Selected)
                    {
                        Field f = Fields.getField(t.ID, item.Value);
                        if (f != null && f.DataType != DataType.ForeignKey)
                        {
                            cols.Add(f);
                        }
                    }
                }
                AddFields(cols);
            }

            int count;
            // The total matching count comes back through count and is stored for UpdatePagerBar.
            List<ObjItem> objs = Data.getObjItems(t, setting, cols, true, out count);

            ViewState["ItemsCount"] = count;
            setting.Fresh = false;

            gv.ShowFooter = objs.Count > 0;
            // When no rows match, the footer is hidden and one empty ObjItem is bound in their
            // place.
            if (objs.Count == 0) objs.Add(new ObjItem());

            gv.DataSource = objs;

            // EditProtected is true when the templet disables editing and the user is in none of
            // the exempt roles; it lasts for this request only.
            Items["EditProtected"] = t.SecOptions.DisEdit && !Users.InRoles(t.SecOptions.ExceptiveRoles, ui.UserContext.Roles);

            SetFooterText();
            gv.DataBind();

            upObjs.Update();
        }

        /// <summary>
        /// A sort expression that is not a SortAccording name falls back to Natural, but the raw
        /// expression is still kept.
        /// </summary>
        protected void GvSorting(object sender, GridViewSortEventArgs e)
        {
            SortSetting ss = new SortSetting();
           
            try
            {
                ss.According = (SortAccording)Enum.Parse(typeof(SortAccording), e.SortExpression);
            }
            catch
            {
                ss.According = SortAccording.Natural;
            }

            ss.SortExpression = e.SortExpression;
            // Sorting the same expression again flips the direction. Switching from another column
            // to ID starts descending. Everything else, including the first sort when SortSetting
            // is null, starts ascending.
            if (setting.SortSetting != null && setting.SortSetting.SortExpression == ss.SortExpression)
            {
                ss.SortDirection = setting.SortSetting.SortDirection == SortDirection.Ascending ? SortDirection.Descending : SortDirection.Ascending;
            }
            else if (setting.SortSetting != null && setting.SortSetting.SortExpression != ss.SortExpression && ss.SortExpression == SortAccording.ID.ToString())
            {
                ss.SortDirection = SortDirection.Descending;
            }
            else
            {
                ss.SortDirection = SortDirection.Ascending;
            }
            setting.SortSetting = ss;
            setting.Fresh = true;
            ViewState["reader"] = setting.GetHashCode();

            // Every sort change returns to the first page and reloads.
            ToPage(btnFirst, null);
        }

        /// <summary>
        /// The session cache is reused unless refresh is set, it is empty, or its first field
        /// belongs to a different templet than t.
        /// </summary>
        private List<Field> getFields(bool refresh)
        {
            object obj = Session["FieldsCache"];
            List<Field> fields = (List<Field>)obj;

            if (refresh || fields == null || fields.Count == 0 || fields[0].TempletId != t.ID)
            {
                fields = Fields.getFields(t.ID, !subFromFlow, true);

                SerializableDictionary<int, ColPosition> status;

                // A column layout string in ViewState["ColsStatus"] takes priority over the stored
                // layout.
                if (ViewState["ColsStatus"] != null)
                {
                    status = makeLayoutDict(ViewState["ColsStatus"] as string);
                }
                else
                {
                    status = getLayout().Fields; //还未存储排序时默认value、createdate排在前面
                }

                Fields.SortTableFields(fields, status);

                Session["FieldsCache"] = fields;
            }

            return fields;
           
        }

        /// <summary>
        /// Parses "id,a,b" entries separated by '|'; "7,0,1|9,1,2" gives 7→(0,1) and 9→(1,2). Empty
        /// entries are dropped, and any non-numeric part makes int.Parse throw.
        /// </summary>
        private SerializableDictionary<int, ColPosition> makeLayoutDict(string strLayout)
        {
            string[] info = strLayout.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            SerializableDictionary<int, ColPosition> status = new SerializableDictionary<int, ColPosition>();
            foreach (string item in info)
            {
                string[] cols = item.Split(',');
                status.Add(int.Parse(cols[0]), new ColPosition(int.Parse(cols[1]), int.Parse(cols[2])));
            }
            return status;
        }

        /// <summary>
        /// Gathers conditions from conditional formats, operations, security options and the read
        /// and edit conditions in tp, then appends each field they name to list.
        /// </summary>
        void AddFields(List<Field> list)
        {
            List<Filter> conds = new List<Filter>();
            Dictionary<string, string> addnames = new Dictionary<string, string>();

            if (t.ViewSetting.CondFormats != null)
            {
                foreach (CondFormat item in t.ViewSetting.CondFormats)
                {
                    if (item.Condition != null)
                    {
                        conds.Add(item.Condition);
                    }
                }
            }

            if (t.Operations != null)
            {
                foreach (Operation item in t.Operations)
                {
                    if (item.Condition != null)
                    {
                        conds.Add(item.Condition);
                    }
                }
            }

            if (t.SecOptions.Condition != null)
            {
                conds.Add(t.SecOptions.Condition);
            }

            if (tp.ReadConditions != null)
            {
                conds.AddRange(tp.ReadConditions);
            }

            if (tp.EditConditions != null)
            {
                conds.AddRange(tp.EditConditions);
            }

            foreach (Filter item in conds)
            {
                foreach (FilterCondition cond in item.Filters)
                {
                    // The dictionary keys remove duplicate field names; the values are unused.
                    addnames[cond.FieldName] = null;
                }
            }

            //将条件中新出现的字段添加到字段列表中（只有条件表达式含此字段时才进行添加）
            foreach (string name in addnames.Keys)
            {
                // Attribute fields are skipped, and fields already in list or not found on t are
                // not added.
                if (Fields.IsAttrField(name))
                    continue;

                Field f = Fields.getField(t.ID, name);
                if (f != null && !list.Contains(f))
                {
                    list.Add(f);
                }
            }
        }
    }
}
