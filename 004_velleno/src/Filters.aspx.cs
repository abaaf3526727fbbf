/*
 * Code-behind for a template's filter list page: it checks the template id and the user's data
 * rights, then binds the template's filters to a repeater that shows each filter's conditions as
 * readable HTML. Row commands delete a filter, open it for editing, or show where it is
 * referenced. A separate postback reorders the filters from a list posted by the browser. Each
 * change loads the template through Templets.getTempletById, changes its Filters list and writes
 * it back with Templets.Update. The tp field holds the user's rights for the current request and
 * is reset on every load, because the row and command handlers read it.
 */
using System;
using System.Collections.Specialized;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using velleno.Model;

namespace velleno
{
    public partial class Filters : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Rights for the template named by the tid query value. Page_Load sets it before any
        /// repeater or command event reads it.
        /// </summary>
        TempletPower tp;//当前模板的权限
        protected void Page_Load(object sender, EventArgs e)
        {
            //设置不缓存
            Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();
            // On a first load the template is checked and the list is bound. On postbacks only tp
            // is reloaded from tid, so the command handlers can check delete rights.
            if (!IsPostBack)
            {
                //验证模板是否存在
                int tid;
                if (!int.TryParse(Request["tid"], out tid)) ToShowMsg("参数错误！", PromptType.Error);
                Templet t = Templets.getTempletById(tid);
                if (t == null) ToShowMsg("指定的模板不存在！", PromptType.Alert);
                tp = Power.getTempletPower(tid);
                if (!Power.EnDataAdmin(tid, tp))//无数据管理权限时不能浏览
                {
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                }
                pageTitle.InnerText = Page.Title = t.Name + " > 过滤器";
                //绑定过滤器
                BindFilters(t);
            }
            else tp = Power.getTempletPower(int.Parse(Request["tid"]));
            // Registered on every request so the sort button posts back asynchronously through the
            // script manager sm.
            sm.RegisterAsyncPostBackControl(btnSort);
        }

        /// <summary>
        /// 绑定全部过滤器
        /// </summary>
        void BindFilters(Templet t)
        {
            rptFilters.DataSource = t.Filters;
            rptFilters.DataBind();
            // Only one of the repeater and the empty prompt is shown, depending on whether any
            // filter was bound.
            rptFilters.Visible = rptFilters.Items.Count > 0;
            EmptyPrompt.Visible = rptFilters.Items.Count == 0;
            if (EmptyPrompt.Visible)
            {
                EmptyPrompt.InnerHtml = "<i class='infoico'></i>暂无过滤器，请点击“添加过滤器”来添加！";
            }
        }

        /// <summary>
        /// 填充过滤器列表中的一行
        /// </summary>
        protected void rptFilters_ItemBound(object sender, RepeaterItemEventArgs e)
        {
            // Header, footer and separator items have no Filter data item, so they are skipped.
            if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                Filter filter = (Filter)e.Item.DataItem;
                HtmlTableRow tr = (HtmlTableRow)e.Item.FindControl("ItemTr");

                // The filter name is kept on the row so rptFilters_Command can find which filter a
                // clicked button belongs to.
                tr.Attributes["FilterName"] = filter.Name;
                // Row numbers start at 1.
                tr.Cells[0].Controls.Add(new LiteralControl((e.Item.ItemIndex + 1).ToString()));
                HyperLink hl = new HyperLink();
                hl.Text = HttpUtility.HtmlEncode(filter.Name);
                // The link opens the advanced search with this filter applied. The name is
                // URL-encoded because it may hold spaces or other reserved characters.
                hl.NavigateUrl = "advSearch.aspx?tid=" + filter.TempletID + "&mode=applyFilter&filterName=" + Server.UrlEncode(filter.Name);
                tr.Cells[1].Controls.Add(hl);
                string ctxt = "";
                int fsCount = filter.Filters.Count;
                for (int i = 0; i < fsCount; i++)
                {
                    FilterCondition fc = filter.Filters[i];
                    string fv1 = Data.ReplaceVarText(fc.Value1);
                    string fv2 = Data.ReplaceVarText(fc.Value2);
                    //如果是属性值则加上字段名称
                    if (!string.IsNullOrEmpty(fv1) && Regs.FieldCode.IsMatch(fv1))
                    {
                        // A value matching Regs.FieldCode is shown as the field's name. Square
                        // brackets are trimmed from both ends first, so "[Code]" is looked up as
                        // "Code". If the field is not found, the raw value stays.
                        Field f = Fields.getField(filter.TempletID, fv1.Trim(new char[] { '[', ']' }));
                        if (f != null) fv1 = f.Name;
                    }
                    if (!string.IsNullOrEmpty(fv2) && Regs.FieldCode.IsMatch(fv2))
                    {
                        Field f = Fields.getField(filter.TempletID, fv2.Trim(new char[] { '[', ']' }));
                        if (f != null) fv2 = f.Name;
                    }
                    string tstr = getFieldText(filter.TempletID, fc.FieldName);
                    // For the 介于 operator, a value starting with "{" is parsed as a JSON DateSpan
                    // and shown as a relative date range. Any other value is shown as a range from
                    // Value1 to Value2.
                    if (fc.Operator == CondOperator.介于)
                    {
                        if (fv1.StartsWith("{"))//日期
                        {
                            var ds = Util.ParseJson<DateSpan>(fv1, false);
                            tstr += "在" + Data.getDatePartText(ds.DatePart, ds.DateSection);
                            if (Util.Is(ds.DatePart, DatePart.Last, DatePart.Future, DatePart.Last, DatePart.Future)) tstr += ds.SectionNum;
                            tstr += ui.getDateSectionText(ds.DateSection) + "内";
                        }
                        else tstr += "介于\"" + HttpUtility.HtmlEncode(fv1) + "\"到\"" + HttpUtility.HtmlEncode(fv2) + "\""; //数字
                    }
                    else //比较
                    {
                        // The operator enum's name is written as text. 包含于 and 不包含于 put a space
                        // before the value and " 条记录" after it, while other operators wrap the
                        // value in quotes.
                        tstr += fc.Operator
                        + (Util.Is(fc.Operator, CondOperator.包含于, CondOperator.不包含于) ? " " : "\"");
                        if (fc.DataType == DataType.YesNo)
                        {
                            tstr += (fc.BoolValue ? "是" : "否");
                        }
                        else
                        {
                            tstr += HttpUtility.HtmlEncode(fv1);
                        }
                        tstr += (Util.Is(fc.Operator, CondOperator.包含于, CondOperator.不包含于) ? " 条记录" : "\"");
                    }
                    // Conditions are folded from the left, with LogicOperators[i - 1] joining
                    // condition i to everything before it. For A, B, C joined by And then Or, the
                    // text becomes "((A 并且 B) 或者 C)".
                    if (i == 0) ctxt = tstr;//第一个比较
                    //后面的比较
                    else switch (filter.LogicOperators[i - 1])
                        {
                            case LogicOperator.And: ctxt = "(" + ctxt + " <span class='gray'>并且</span> " + tstr + ")"; break;
                            case LogicOperator.Or: ctxt = "(" + ctxt + " <span class='gray'>或者</span> " + tstr + ")"; break;
                        }
                }
                // Removes the outermost parentheses, so the example becomes "(A 并且 B) 或者 C". A
                // single condition has no wrapping parentheses and is left as it is.
                if (ctxt.StartsWith("(") && ctxt.EndsWith(")")) ctxt = ctxt.Substring(1, ctxt.Length - 2);
                tr.Cells[2].InnerHtml = ctxt;
                CheckBox cb1 = new CheckBox();
                // The checkbox is ticked when the filter is not visible. It is disabled because it
                // only displays the state.
                cb1.Checked = !filter.Visible;
                cb1.Enabled = false;
                tr.Cells[3].Controls.Add(cb1);
                // Users without full rights do not get the delete and edit buttons on the row.
                if (tp.MainPower != OperatePower.All)
                    ui.SetVisible(false, e.Item.FindControl("ibDel"), e.Item.FindControl("ibEdit"));
            }
        }
        /// <summary>
        /// 执行过滤器html表格中一行的操作
        /// </summary>
        protected void rptFilters_Command(object sender, RepeaterCommandEventArgs e)
        {
            HtmlTableRow tr = (HtmlTableRow)e.Item.FindControl("ItemTr");
            string filterName = tr.Attributes["FilterName"];
            if (e.CommandName == "del")
            {
                // The rights are checked again on the server, because hiding the button in
                // rptFilters_ItemBound does not stop the command from being posted.
                if (tp.MainPower != OperatePower.All)
                    throw new Exception("你没有权限进行该操作！");
                int tid = int.Parse(Request["tid"]);
                Templet t = Templets.getTempletById(tid);
                // Only the first filter with that name is removed. If no filter matches, nothing
                // is saved, but the list is still rebound.
                Filter filter = t.Filters.Find((f) => { return f.Name == filterName; });
                if (filter != null)
                {
                    t.Filters.Remove(filter);
                    Templets.Update(t);
                    // After a delete is saved, the page script reloadBar() is run.
                    ScriptManager.RegisterStartupScript(this, GetType(), "reloadBar", "reloadBar();", true);
                }
                BindFilters(t);//绑定全部过滤器
            }
            else if (e.CommandName == "edit")
            {
                Response.Redirect("advSearch.aspx?tid=" + Request["tid"] + "&mode=editFilter&FilterName=" + Server.UrlEncode(filterName));
            }
            else if (e.CommandName == "showRefed")
            {
                int tid = int.Parse(Request["tid"]);
                Templet t = Templets.getTempletById(tid);
                string refText = Data.getFilterRefs(t, filterName);
                // An empty result is shown as an error instead of an empty dialog.
                if (string.IsNullOrEmpty(refText)) throw new Exception("未找到对该过滤器的引用。");
                BindFilters(t);
                this.divRefs.InnerHtml = refText.ToString();
                refs.Title = filterName + " > 引用";
                refs.Show();
            }
        }

        //获取字段的名称
        string getFieldText(int tid, string fieldName)
        {
            Field f = Fields.getField(tid, fieldName);
            // A condition whose field no longer exists shows this placeholder in place of the
            // field name.
            if (f == null) return "\"[已删除字段]\"";
            else return "<span class='fname'>" + HttpUtility.HtmlEncode(f.Name) + "</span> ";
        }


        //添加过滤器
        protected void toAdd(object sender, EventArgs e)
        {
            Response.Redirect("advSearch.aspx?tid=" + Request["tid"] + "&mode=addFilter");
        }
        //保存顺序
        protected void SaveOrder(object sender, EventArgs e)
        {
            //获取全部过滤器名称,并添加到集合中
            NameValueCollection postForm = Request.Form;
            // The posted event argument is a comma-separated list of Base64-encoded filter names
            // in their new order. Empty entries are dropped.
            var orderArray = postForm[postEventArgumentID];
            StringCollection coll = new StringCollection();
            foreach (string s in orderArray.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string fName = Util.DecodeBase64(s);
                coll.Add(fName);
            }
            try
            {
                int tid = int.Parse(Request["tid"]);
                Templet t = Templets.getTempletById(tid);
                // Filters are ordered by their position in the posted list, and names not in the
                // list are given int.MaxValue so they sort last. Example: posted [B, A] with
                // filters A, B, C gives B, A, C.
                t.Filters.Sort((x, y) =>
                {
                    int xIndex = coll.IndexOf(x.Name), yIndex = coll.IndexOf(y.Name);
                    if (xIndex == -1) xIndex = int.MaxValue;
                    if (yIndex == -1) yIndex = int.MaxValue;
                    return xIndex.CompareTo(yIndex);
                });
                Templets.Update(t);
            }
            catch (Exception ex)
            {
                // Any failure while loading, sorting or saving is reported to the user in a script
                // alert. The message is passed through ui.ProcessMsgForJs first.
                RegScript("alert('" + ui.ProcessMsgForJs("保存排序失败：" + ex.Message) + "');", "saveOrderError");
            }
        }
        //当使用turePage分页时ajax不刷新DataGrid,可使用此方法强制刷新
        protected void AddScript(object sender, EventArgs e)
        {
            // Queues a call to the page script Init() that runs after the update panel up
            // refreshes.
            ScriptManager.RegisterStartupScript(up, GetType(), "InitTable", "Init();", true);
        }
        ///<summary>没有其他用的仅用于消除vs 代码提示报错</summary>
        protected ProfileCommon Profile
        {
            // Returns the context profile cast to ProfileCommon.
            get{ return (ProfileCommon) Context.Profile ;}
        }
        ///<summary>没有其他用的仅用于消除vs 代码提示报错</summary>
        protected ASP.global_asax ApplicationInstance
        {
            get{ return (ASP.global_asax) Context.ApplicationInstance ;}
        }
    }
}
