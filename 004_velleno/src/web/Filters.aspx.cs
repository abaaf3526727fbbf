/*
 * Lists the saved filters of the template named by the "tid" query value and lets the user add,
 * edit, delete and reorder them. Page_Load checks the template and the user's rights, then binds
 * the filters to rptFilters; rptFilters_ItemBound turns each filter's conditions into a readable,
 * nested expression. Deletion and reordering happen on postback, while adding and editing redirect
 * to advSearch.aspx. The field tp is reloaded on every request in Page_Load, so the item-bound and
 * command handlers that follow can check MainPower.
 */
namespace velleno.web
{
    using velleno.DAL;
    using velleno.Model;
    using velleno.Utility;
    using System;
    using System.Collections.Specialized;
    using System.Web;
    using System.Web.SessionState;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;
    using System.Xml.Linq;

    /// <summary>
    /// Session state is requested through IRequiresSessionState.
    /// </summary>
    public class Filters : MyPage, IRequiresSessionState
    {
        protected System.Web.UI.ScriptManager sm;
        protected System.Web.UI.WebControls.ValidationSummary ValSum;
        protected System.Web.UI.HtmlControls.HtmlGenericControl pageTitle;
        protected System.Web.UI.HtmlControls.HtmlGenericControl EmptyPrompt;
        protected System.Web.UI.WebControls.Repeater rptFilters;
        protected System.Web.UI.UpdatePanel up;
        protected System.Web.UI.WebControls.Button btnAdd;
        protected System.Web.UI.WebControls.Button btnSort;
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        /// <summary>
        /// Rights of the current user on the current template; set in both branches of Page_Load so
        /// later handlers in the same request can read it.
        /// </summary>
        private TempletPower tp;

        protected ProfileCommon Profile
        {
            get
            {
                return (ProfileCommon) Context.Profile;
            }
        }

        protected ASP.global_asax ApplicationInstance
        {
            get
            {
                return (ASP.global_asax) Context.ApplicationInstance;
            }
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            // No caching or storing, so a reload always shows the current filters and order after
            // a delete or sort.
            base.Response.Cache.SetCacheability(HttpCacheability.NoCache);
            base.Response.Cache.SetNoStore();
            if (!base.IsPostBack)
            {
                int num;
                // The template id comes from the query or form value "tid"; a value that doesn't
                // parse is reported through ToShowMsg.
                if (!int.TryParse(base.Request["tid"], out num))
                {
                    this.ToShowMsg("参数错误！", MyPage.PromptType.Error);
                }
                Templet templetById = velleno.DAL.Templets.getTempletById(num);
                if (templetById == null)
                {
                    this.ToShowMsg("指定的模板不存在！", MyPage.PromptType.Alert);
                }
                this.tp = velleno.DAL.Power.getTempletPower(num);
                // Data-admin rights on this template are needed to open the page at all; the finer
                // FullPower check is made per row and per command.
                if (!velleno.DAL.Power.EnDataAdmin(num, this.tp))
                {
                    this.ToShowMsg(velleno.DAL.ui.getNoRightMsg(), MyPage.PromptType.Alert);
                }
                string str = "《" + templetById.Name + "》过滤器管理";
                // One string serves as both the browser title and the visible heading.
                this.pageTitle.InnerText = (this.Page.Title = str);
                this.BindFilters(templetById);
            }
            else
            {
                // On postback "tid" is parsed with int.Parse, which throws if the value is missing
                // or not a number.
                this.tp = velleno.DAL.Power.getTempletPower(int.Parse(base.Request["tid"]));
            }
            // Registered on every request so that clicks on btnSort post back asynchronously
            // through the ScriptManager.
            this.sm.RegisterAsyncPostBackControl(this.btnSort);
        }

        private void BindFilters(Templet t)
        {
            this.rptFilters.DataSource = t.Filters;
            this.rptFilters.DataBind();
            // Exactly one of the repeater and the empty prompt is shown, based on how many rows
            // were bound.
            this.rptFilters.Visible = this.rptFilters.Items.Count > 0;
            this.EmptyPrompt.Visible = this.rptFilters.Items.Count == 0;
            if (this.EmptyPrompt.Visible)
            {
                this.EmptyPrompt.InnerHtml = "<img src='images/info.gif' align='absMiddle' /> 暂无过滤器，请点击“添加过滤器”来添加！";
            }
        }

        protected void rptFilters_ItemBound(object sender, RepeaterItemEventArgs e)
        {
            // Header, footer and separator items are skipped; only data rows are filled in.
            if ((e.Item.ItemType == ListItemType.Item) || (e.Item.ItemType == ListItemType.AlternatingItem))
            {
                Filter dataItem = (Filter)e.Item.DataItem;
                HtmlTableRow row = (HtmlTableRow)e.Item.FindControl("ItemTr");
                // rptFilters_Command reads this attribute back to find which filter a clicked row
                // belongs to.
                row.Attributes["FilterName"] = dataItem.Name;
                // The ordinal shown is 1-based.
                row.Cells[0].Controls.Add(new LiteralControl((e.Item.ItemIndex + 1).ToString()));
                HyperLink child = new HyperLink();
                child.Text = HttpUtility.HtmlEncode(dataItem.Name);
                // The name is HTML-encoded for display and URL-encoded for the query string.
                child.NavigateUrl = "~/advSearch.aspx?tid=" + dataItem.TempletID + "&mode=applyFilter&filterName=" + Server.UrlEncode(dataItem.Name);
                row.Cells[1].Controls.Add(child);
                string str = "";
                string str2 = "";
                for (int i = 0; i < dataItem.Filters.Count; i++)
                {
                    FilterCondition condition = dataItem.Filters[i];
                    string str3 = velleno.DAL.Data.ReplaceVarText(condition.Value1);
                    string str4 = velleno.DAL.Data.ReplaceVarText(condition.Value2);
                    // A value matching regFieldCode names a field; the brackets are trimmed from
                    // both ends, e.g. "[abc]" becomes "abc", and the field's display name is used
                    // if the lookup finds one, otherwise the value stays as it is.
                    if (!string.IsNullOrEmpty(str3) && velleno.DAL.Regs.regFieldCode.IsMatch(str3))
                    {
                        Field field = velleno.DAL.Fields.getField(dataItem.TempletID, str3.Trim("[]".ToCharArray()));
                        if (field != null)
                        {
                            str3 = field.Name;
                        }
                    }
                    if (!string.IsNullOrEmpty(str4) && velleno.DAL.Regs.regFieldCode.IsMatch(str4))
                    {
                        Field field2 = velleno.DAL.Fields.getField(dataItem.TempletID, str4.Trim("[]".ToCharArray()));
                        if (field2 != null)
                        {
                            str4 = field2.Name;
                        }
                    }
                    string fieldText = string.Empty;
                    // If the field lookup throws, the exception message becomes the cell text and
                    // the loop stops, so a partly built expression is never shown.
                    try
                    {
                        fieldText = HttpUtility.HtmlEncode(this.getFieldText(dataItem.TempletID, condition.FieldName));
                    }
                    catch (Exception exception)
                    {
                        str2 = "<span class='red'>" + HttpUtility.HtmlEncode(exception.Message) + "</span>";
                        break;
                    }
                    string str5;
                    // For the 介于 operator, a first value starting with "{" is read as a JSON
                    // DateSpan (a relative date range); otherwise both values are shown as a
                    // literal from–to range.
                    if (condition.Operator == CondOperator.介于)
                    {
                        if (str3.StartsWith("{"))
                        {
                            DateSpan span = Util.JsonDeserialize<DateSpan>(str3);
                            str5 = fieldText + "在" + velleno.DAL.ui.getDatePartDisplayText(span.DatePart);
                            // The count is included only for the DaysBefore and DaysAfter parts,
                            // which need a number of days.
                            if ((span.DatePart == DatePart.DaysBefore) || (span.DatePart == DatePart.DaysAfter))
                            {
                                str5 = str5 + span.SectionNum.ToString();
                            }
                            str5 = str5 + velleno.DAL.ui.getDateSectionText(span.DateSection) + "内";
                        }
                        else
                        {
                            str5 = fieldText + "介于“" + HttpUtility.HtmlEncode(str3) + "”到“" + HttpUtility.HtmlEncode(str4) + "”";
                        }
                    }
                    else
                    {
                        // The operator is turned into text by the enum's ToString, so its member
                        // name appears in the output.
                        str5 = fieldText + condition.Operator + "“";
                        if (condition.DataType == DataType.YesNo)
                        {
                            str5 = str5 + (condition.BoolValue ? "是" : "否");
                        }
                        else
                        {
                            str5 = str5 + HttpUtility.HtmlEncode(str3);
                        }
                        str5 = str5 + "”";
                    }
                    // Conditions are folded left to right, and LogicOperators[i-1] joins condition
                    // i to everything before it. Conditions A, B and C with And then Or give "((A
                    // and B) or C)".
                    if (i == 0)
                    {
                        str = str5;
                    }
                    else
                    {
                        switch (dataItem.LogicOperators[i - 1])
                        {
                            case LogicOperator.And:
                                str = "(" + str + " <span class='red'>并且</span>" + str5 + ")";
                                break;

                            case LogicOperator.Or:
                                str = "(" + str + " <span class='red'>或者</span>" + str5 + ")";
                                break;
                        }
                    }
                }
                if (str2 != "")
                {
                    row.Cells[2].Controls.Add(new LiteralControl(str2));
                }
                else
                {
                    // Only the single outer pair added by the fold is removed, so "((A and B) or
                    // C)" is shown as "(A and B) or C".
                    if (str.StartsWith("(") && str.EndsWith(")"))
                    {
                        str = str.Substring(1, str.Length - 2);
                    }
                    // Set as HTML because the parts were encoded above and the red span markup
                    // must render.
                    row.Cells[2].InnerHtml = str;
                }
                CheckBox box = new CheckBox();
                // The read-only box is ticked when the filter is not Visible.
                box.Checked = !dataItem.Visible;
                box.Enabled = false;
                row.Cells[3].Controls.Add(box);
                // Without FullPower the delete button is shown as disabled with a different image,
                // and the edit link is hidden.
                if (this.tp.MainPower != OperatePower.FullPower)
                {
                    ImageButton button = (ImageButton)e.Item.FindControl("ibDel");
                    button.ImageUrl = "images/reject.gif";
                    button.Enabled = false;
                    button.ToolTip = "";
                    e.Item.FindControl("ibEdit").Visible = false;
                }
            }
        }

        protected void rptFilters_Command(object sender, RepeaterCommandEventArgs e)
        {
            // The filter is identified by the name stored on the row in rptFilters_ItemBound.
            string filterName = ((HtmlTableRow)e.Item.FindControl("ItemTr")).Attributes["FilterName"];
            if (e.CommandName == "del")
            {
                // Rights are checked again on the server, because a disabled button alone doesn't
                // stop a crafted postback.
                if (this.tp.MainPower != OperatePower.FullPower)
                {
                    throw new Exception("你没有权限进行该操作！");
                }
                Templet templetById = velleno.DAL.Templets.getTempletById(int.Parse(base.Request["tid"]));
                // Find returns the first filter with this name; if none matches, nothing is
                // removed and the list is simply rebound.
                Filter item = templetById.Filters.Find(f => f.Name == filterName);
                if (item != null)
                {
                    string str;
                    // The delete goes ahead when the postback argument is "Confirmed" or
                    // filterRefed reports no reference. Because of the short-circuit, filterRefed
                    // isn't called once the user has confirmed; otherwise str receives what refers
                    // to the filter.
                    if ((base.Request.Form[this.postEventArgumentID] == "Confirmed") || !velleno.DAL.Templets.filterRefed(templetById.TableName, filterName, out str))
                    {
                        templetById.Filters.Remove(item);
                        velleno.DAL.Templets.Update(templetById);
                    }
                    else
                    {
                        str = "该过滤器被" + str + "所引用，删除后将导致浏览时出错。 是否仍要删除？";
                        // The clicked button's UniqueID and the message go to the client
                        // confirmDel function, both JavaScript-string-encoded.
                        ScriptManager.RegisterStartupScript(this.up, base.GetType(), "confirmDel", "confirmDel('" + HttpUtility.JavaScriptStringEncode(((ImageButton)e.CommandSource).UniqueID) + "','" + HttpUtility.JavaScriptStringEncode(str) + "');", true);
                        // The panel must be updated for a startup script registered against it to
                        // be sent in the partial response.
                        this.up.Update();
                    }
                }
                // Rebinding happens whether the filter was removed or not, so the rows reflect the
                // saved state.
                this.BindFilters(templetById);
            }
            else if (e.CommandName == "edit")
            {
                base.Response.Redirect("advSearch.aspx?tid=" + base.Request["tid"] + "&mode=editFilter&FilterName=" + Server.UrlEncode(filterName));
            }
        }

        /// <summary>
        /// Returns the field's display name in Chinese quotes, or a quoted deleted-field marker
        /// when the lookup finds nothing; the caller HTML-encodes the result.
        /// </summary>
        private string getFieldText(int tid, string fieldName)
        {
            Field field = velleno.DAL.Fields.getField(tid, fieldName);
            if (field == null)
            {
                return "“[已删除的字段]”";
            }
            return ("“" + field.Name + "”");
        }

        protected void toAdd(object sender, EventArgs e)
        {
            base.Response.Redirect("advSearch.aspx?tid=" + base.Request["tid"] + "&mode=addFilter");
        }

        protected void SaveOrder(object sender, EventArgs e)
        {
            // The posted argument is a comma-separated list of Base64-encoded filter names in
            // their new order; empty entries are dropped.
            string[] strArray = base.Request.Form[this.postEventArgumentID].Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            StringCollection coll = new StringCollection();
            foreach (string str in strArray)
            {
                string item = Util.DecodeBase64(str);
                coll.Add(item);
            }
            try
            {
                Templet templetById = velleno.DAL.Templets.getTempletById(int.Parse(base.Request["tid"]));
                // Each filter sorts by its position in the posted list. Posted names B, A with
                // filters A, B and C give B, A, C. Names not in the list get int.MaxValue and go
                // last; List.Sort isn't stable, so their order among themselves isn't fixed.
                templetById.Filters.Sort((x, y) =>
                {
                    int num = coll.IndexOf(x.Name);
                    int num2 = coll.IndexOf(y.Name);
                    if (num == -1)
                    {
                        num = int.MaxValue;
                    }
                    if (num2 == -1)
                    {
                        num2 = int.MaxValue;
                    }
                    return num.CompareTo(num2);
                });
                velleno.DAL.Templets.Update(templetById);
            }
            catch (Exception exception)
            {
                // Any failure while loading, sorting or saving is shown to the user as an alert
                // instead of an error page.
                ScriptManager.RegisterStartupScript(this.up, base.GetType(), "saveOrderError", "alert('" + HttpUtility.JavaScriptStringEncode("保存排序失败：" + exception.Message) + "');", true);
            }
        }

        protected void AddScript(object sender, EventArgs e)
        {
            // Queues a call to the client-side Init function under the key "InitTable", sent with
            // any response that updates the panel.
            ScriptManager.RegisterStartupScript(this.up, base.GetType(), "InitTable", "Init();", true);
        }
    }
}
