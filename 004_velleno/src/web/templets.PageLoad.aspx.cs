/*
 * Builds the module list page. The constructor wires a TemplateSelector, and Page_Load runs Init
 * on the first request. Init calls UrlParser to resolve the module, user and powers from the URL
 * and Session, then sets which menus show. BindAll later collects posted svals2 values and calls
 * BindTwoPartWithData, which swaps the two-part control into DataForm and fills its table. Fields
 * such as curModuleId, curType, curUser, powers, readOnly and isFolder carry state between these
 * methods, and previousObjId travels between requests in ViewState.
 */
namespace velleno.web
{
    using System;
    using System.Data.SqlClient;
    using System.Web;
    using System.Web.Security;
    using System.Web.UI;
    using System.Web.UI.WebControls;
    using System.Web.UI.WebControls.WebParts;
    using velleno.Model;
    using velleno.DAL;
    using velleno.BLL;
    using velleno.Common;

    public partial class templets : System.Web.UI.Page
    {
        public templets()
        {
            // The selector is given this page and later supplies the user control that BindTwoPart
            // places into Two_Part.
            templetSelector = new TemplateSelector(this);
        }
        /// <summary>
        /// 页面载入
        /// </summary>
        /// <param name="sender">Object</param>
        /// <param name="e">EventArgs</param>
        protected void Page_Load(object sender, EventArgs e)
        {
            // Menus and module state are only built on the first request; postbacks do not rebuild
            // them.
            if (!IsPostBack)
            {
                ObjectMenu.Style.Add("display", "none");//始终都隐藏菜单。因为现在是页内浏览。
                Init();
            }
            // This check runs on every request, postbacks included; a curType of 0 or no resolved
            // user sends code 8 to Forbidden.
            if (curType == 0 || curUser == null)//判断是否有权限访问
                Forbidden("8");
        }
        public bool AllowDelete(object creatorName)
        {
            // Type 2 users may delete any row; others only rows whose creator name matches their
            // userName ignoring case, so "Admin" matches "admin".
            if (curType == 2)
                return true;
            else
                return string.Compare(curUser.userName, (string)creatorName, true) == 0;
        }

        private void UrlParser()
        {
            // For URL "/docs/123.aspx/" the slashes are trimmed to "docs/123.aspx", the last
            // segment is "123.aspx" and curField becomes "123".
            string url = base.Request.ServerVariables["URL"].ToLower();
            if (url.StartsWith("/"))
                url = url.Substring(1);
            if (url.EndsWith("/"))
                url = url.Substring(0, url.Length - 1);
            string[] url_arr = url.Split('/');
            curField = url_arr[url_arr.Length - 1].Split('.')[0];
            // The bare templets page has no module, so it returns here before user, powers and
            // menus are set.
            if (curField == "templets")
            {
                curModule = null;
                return;
            }
            bll_algorithm ball = new bll_algorithm(curField);
            // A numeric segment is the module id and its description becomes curField; other text
            // is a name whose moduleId is looked up. In both cases ball was built with the
            // original segment.
            if (!int.TryParse(curField, out curModuleId))
                curModuleId = (int)ball.getObjValue(curField, "moduleId");
            else
            {
                curModuleId = int.Parse(curField);
                curField = (string)ball.getObjValue(curModuleId.ToString(), "description");
            }

            // A missing or non-numeric curType in Session counts as 0, which Page_Load treats as
            // no access.
            if (!int.TryParse((Session["curType"] ?? "0").ToString(), out curType)) curType = 0;//当前用户类型，个人用户(2)、小组用户(1)
            // Type 2 users are read from users and other types from work_group; without a type or
            // a userId in Session, curUser stays null.
            if (curType != 0 && Session["userId"] != null)
                ball = new bll_algorithm((curType == 2 ? "users" : "work_group"));
            else
                ball = null;
            curUser = ball == null ? null : (userInfo)ball.getObject((string)Session["userId"]);


            if (curModuleId < 1)
                Forbidden("8");

            hasData = false;
            bool rb = false;//当前用户浏览权限
            // CheckPower fills rb and hasData by reference; a powers value of "r" means read-only
            // and drives readOnly below.
            powers = bll_security.CheckPower(curModuleId.ToString(), curField, curUser, ref rb, ref hasData);//在设计模式及访问受限的文档时返回string.Empty
            readOnly = (powers == "r");
            ddlViews.DataSource = templetinformation.GetViewslist(curModuleId.ToString());
            ddlViews.DataTextField = "viewName";
            ddlViews.DataValueField = "viewId";
            ddlViews.DataBind();
            tab2.Visible = safemanager.IsProtect(curModuleId.ToString());
            dm.CanelButtonText = readOnly ? "确定" : "取消";
            // Pages whose script name contains attributeviewer hide the attributes popup even for
            // writable users.
            bool hideAttributes = Request.ServerVariables["SCRIPT_NAME"].ToLower().Contains("attributeviewer");
            if (hideAttributes)
                attr.Visible = false;
            if (readOnly)
            {
                dm.CanelButtonText = "确定";
                fsIO.Visible = false;
                update.Visible = false;
                power.Visible = false;
                attr.Visible = false;
            }
            else
            {
                // Excel import and export only show when csEnv is 0 and the jet check passes.
                excel.Visible = btnToExcel.Visible = uploadXls.Visible = (AppConfig.csEnv == 0 && AppConfig.jet_isExist());
                fsData.Visible = curType == 2;
                attr.Visible = !hideAttributes;
            }
        }

        /// <summary>
        /// 刷新菜单状态
        /// </summary>
        public void Init()
        {
            // Design mode is requested here but kept after UrlParser only when the user is not
            // read-only.
            this.IsInDesignMode = (Request.QueryString["mode"] == "design");//如果是设计模式，则获得最高管理权限
            UrlParser();
            this.IsInDesignMode = IsInDesignMode && !readOnly;
            // Outside design mode, a module id of 0 redirects to tree2.aspx with a message.
            if (!IsInDesignMode && curModuleId == 0)
            {
                Response.Redirect("tree2.aspx?msg=" + HttpUtility.UrlEncode("请指定模块！"));
            }
            if (!IsInDesignMode)
            {
                Page.Title = templetinformation._getInfo(curModuleId.ToString()).tableName + " - 精易文档管理系统";
            }
            else
            {
                Page.Title = "设计模式 - 精易文档管理系统";
            }



            // readOnly is recomputed so that design mode always clears it.
            readOnly = IsInDesignMode ? false : (powers == "r");
            if (IsInDesignMode || curModuleId > 0)
            {
                // The object id saved by BindAll comes back from ViewState, defaulting to 0 on
                // first load.
                previousObjId = ViewState["previousObjId"] == null ? 0 : (int)ViewState["previousObjId"];
                filtersAdmin.Attributes["class"] = powers == string.Empty ? "" : "hasChart";//存在条件时，改变菜单的样式
            }
            else
                HtmlTools.SwitchControlVisable(ObjectMenu, false);
            delFolder.Visible = rename.Visible = cut.Visible = copy.Visible = del.Visible = HasWritePower;
            Open.Visible = appendData.Visible = export.Visible = !isFolder;
            filtersAdmin.Visible = showAttributes.Visible = showPower.Visible = curType == 2;

            forTemplet.Visible = HasWritePower;
            if (HasWritePower)//如果有读写权限
            {
                design.Attributes["class"] = curModuleId == 0 ? "hidden" : "none";
                paste.Attributes["class"] = (pasteSource.Value == string.Empty) ? "hidden" : "none";//有否粘贴项
                restore.Visible = import.Visible = uploadDir.Visible = curModuleId == 0;
                exportSelected.Visible = exportAll.Visible =  false;
                paste.Visible = restore.Visible;
            }
            else
            {
                design.Visible = false;
            }

            // Short sort keys are mapped to field names, bytime to Time and byname to Title; other
            // values pass through unchanged.
            switch (svals0[0])//初始化排序方式
            {
                case "bytime":
                    svals0[0] = "Time";
                    break;
                case "byname":
                    svals0[0] = "Title";
                    break;
            }
            bool isDataSource = curModuleId != 0;
            // A type 0 user viewing a module has the cut, folder delete, attribute, power and
            // filter menus hidden.
            bool isAttention = curType == 0 && isDataSource; 
            if (isAttention)
            {
                cut.Visible = delFolder.Visible = showAttributes.Visible = showPower.Visible = filtersAdmin.Visible = false;
            }
            // Visibility depends on which numbers divide partId, which is 3 for type 2 users and 8
            // otherwise. With partId 3, bodyMenu and its group show only for a module, since 3 % 3
            // == 0. With partId 8 they show only at module 0, since 8 % 2 == 0. Neither 3 nor 8 is
            // divisible by 5, 7, 11 or 13, so the four tests below evaluate to false.
            int partId = curType == 2 ? 3 : 8;
            bodyMenu.Visible = forTemplet.Visible = restore.Visible = import.Visible = uploadDir.Visible = partId % (curModuleId == 0 ? 2 : 3) == 0;
            dataManage.Visible = isDataSource && partId % 5 == 0 && HasWritePower;
            fastFilter.Visible = isDataSource && partId % 7 == 0;
            showAttributes.Visible = isDataSource && partId % 11 == 0;
            showPower.Visible = isDataSource && partId % 13 == 0;
            shortcut.Visible = isDataSource;
        }
        /// <summary>
        /// 绑定对象
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="e">EventArgs</param>
        protected void BindAll(object sender, EventArgs e)
        {
            // The raw form body is split on & so every posted svals2[0] value is kept,
            // comma-joined in posting order; values a then b give "a,b".
            foreach (string s in Request.Form.ToString().Split('&'))
            {
                string[] pair = velleno.Common.Tools.GetUrlencodeString(s);
                if (pair[0] == "svals2[0]")
                {
                    if (svals2 == null)
                        svals2 = pair[1];
                    else
                        svals2 += "," + pair[1];
                }
            }
            svals2 = tools.AsString(svals2);
            // In design mode only the HTML-encoded selection is written out, and no data is bound.
            if (IsInDesignMode)
            {
                Write(HttpUtility.HtmlEncode(selectedTids.Value));
                return;
            }
            int objid = 0;
            if (svals0[0] == null) svals0[0] = "bytime";
            // When svals0[1] is not a number, a folder view starts from the Session id stored
            // under templet_plid plus the module id; other views start from 0.
            if (!int.TryParse(svals0[1], out objid))
                objid = (isFolder ? (int)Session["templet_plid" + curModuleId.ToString()] : 0);
            strLoc = "";
            BindTwoPartWithData(objid);
            // For a writable folder whose template is usercontrols_bwork_T, the popup menu is
            // attached between the _span and _link controls of its DataForm.
            if (isFolder && HasWritePower)
            {
                //当前桌面为空，且工作区有数据时，其中的对象应当可以为当前浏览对象
                if (this.objsDiv.ContentTemplate is usercontrols_bwork_T)
                {
                    usercontrols_bwork_T t = (usercontrols_bwork_T)this.objsDiv.ContentTemplate;
                    Control div = t.FindControl("DataForm");
                    if (div != null)
                    {
                        Control first = HtmlTools.FindControl("_span", div);
                        Control last = HtmlTools.FindControl("_link", div);
                        HideAllAttMenu();
                        AttachPopupMenuEvents(first, last);
                    }
                }
            }
            // previousObjId is saved here for Init to restore on the next request.
            ViewState["previousObjId"] = previousObjId;
            ViewState["Time"] = "Time";
            ViewState["Title"] = "Title";
            // Read-only users get an empty selection; others get the current sort key.
            selectedTids.Value = readOnly ? "" : svals0[0];
            return;
        }
        /// <summary>
        /// 绑定二级列表, 但不显示其中的数据.
        /// </summary>
        protected void BindTwoPart()
        {
            // With no usable curField, the URL path without its leading slash is used instead.
            if (curField == null || curField == "0")
                curField = Request.ServerVariables["URL"].ToLower().Substring(1);
            usercontrols_T u = templetSelector.GetTwoPart(curModuleId);
            Control t2part = HtmlTools.FindControl("Two_Part", DataForm);

            // Hosting the plain two-part control turns folder mode off, so the Forbidden call in
            // BindTwoPartWithData then passes -1 instead of the Session folder id.
            if (t2part.GetType().FullName == "ASP.usercontrols_twopart_twopart_aspx" && isFolder)
                isFolder = false;
            t2part.Controls.Clear();
            t2part.Controls.Add(u);
            LytebaxControls.AddRange(HtmlTools.FindLyteboxControls(u));
        }
        /// <summary>
        /// 绑定数据
        /// </summary>
        protected void BindTwoPartWithData(int objId)
        {
            int sel_st;
            int sel_id;

            GetStartEnd(objId, out sel_st, out sel_id);
            // Folder views always start at 1, and an svals0[3] of "1" raises xcount to 500.
            if (isFolder)
            {
                sel_st = 1;
                if (svals0[3] == "1")
                    xcount = 500;
            }
            // webscan$lst entries are removed from svals2 before it is passed on as a filter.
            svals2 = HtmlTools.RemoveString(svals2, "webscan$lst");
            BindTwoPart();
            usercontrols_twopartwithdata twopart = (usercontrols_twopartwithdata)FindControl("two_part_with_data");
            // The out argument fills the xtable of the two_part_with_data control; the last
            // argument is the Session folder id for folder views and -1 otherwise.
            bll_security.Forbidden(curUser, curModuleId.ToString(), svals0[0].ToString(), selectedTids, svals2, out twopart.xtable, xcount, (isFolder ? (int)Session["templet_plid" + curModuleId.ToString()] : -1));
        }

        #region 用户控件

        /// <summary>
        /// FileUploader.ascx
        /// </summary>
        protected FileUploader _uploader; 
        /// <summary>
        /// pop.ascx
        /// </summary>
        protected usercontrols_pop_ascx power;
        /// <summary>
        /// pop.ascx
        /// </summary>
        protected usercontrols_pop_ascx attr;
        /// <summary>
        /// pop.ascx
        /// </summary>
        protected usercontrols_pop_ascx ff;
        /// <summary>
        /// pop.ascx
        /// </summary>
        protected usercontrols_pop_ascx dm;
        /// <summary>
        /// pop.ascx
        /// </summary>
        protected usercontrols_pop_ascx res;
        #endregion //用户控件
    }
}
