/*
 * Renders a help page that shows the section chosen by the "subject" request value and sets its
 * heading to match. For the FAQ subject it also builds a sorted list of the directories the user
 * may access. It also derives a DataCenter address from the current request and fills an iframe
 * embed snippet and the initial-password text. Two postback handlers change the "popHelp" session
 * value that the pop-up help bubbles read. An empty rendering-check override lets controls render
 * without the usual server-form check.
 */
using System;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Text.RegularExpressions;
using System.Web.UI.HtmlControls;

using CKFinder;

using velleno.Model;
using velleno.Common;
using velleno.DAL;
using velleno.web.comm;

namespace velleno.web
{
    public class help : PageBase
    {
        /// <summary>
        /// Fields bound by ID to server controls in the page markup. Page_Load sets Visible on the
        /// Panel fields and writes to helpTitle, urls, hyDatacenter, iframecode and lInitPwd; the
        /// handlers below change resetPopHelp and the session.
        /// </summary>
        protected HtmlForm form1;
        protected ScriptManager s1;
        protected HtmlGenericControl helpTitle;
        protected HtmlAnchor aHome;
        protected HtmlGenericControl msg;
        protected Panel index;
        protected HyperLink HyperLink1;
        protected HyperLink HyperLink2;
        protected LinkButton resetPopHelp;
        protected LinkButton switchPopHelp;
        protected UpdatePanel up1;
        protected HtmlGenericControl pPopHelp;
        protected HyperLink HyperLink3;
        protected HtmlAnchor guide;
        protected HyperLink HyperLink6;
        protected HyperLink HyperLink8;
        protected HyperLink HyperLink7;
        protected HyperLink HyperLink30;
        protected HtmlAnchor about;
        protected Panel start;
        protected HyperLink HyperLink4;
        protected HyperLink HyperLink5;
        protected Panel admin;
        protected Panel eshopsetting;
        protected Panel backup;
        protected HtmlGenericControl aboutInfoPower;
        protected HtmlGenericControl aboutDirPower;
        protected HyperLink HyperLink13;
        protected HyperLink HyperLink14;
        protected HyperLink HyperLink15;
        protected Panel power;
        protected HyperLink HyperLink11;
        protected HyperLink HyperLink10;
        protected Panel users;
        protected HyperLink HyperLink12;
        protected HyperLink HyperLink9;
        protected HyperLink HyperLink16;
        protected Panel roles;
        protected Panel advsearch;
        protected HyperLink HyperLink17;
        protected Panel filters;
        protected Panel datahome;
        protected Panel buildchart;
        protected Panel cart;
        protected Panel detaillayout;
        protected HyperLink HyperLink18;
        protected Panel dir;
        protected HyperLink HyperLink23;
        protected Panel edit;
        protected Panel orderadmin;
        protected Panel myorder;
        protected HyperLink HyperLink19;
        protected Panel templet;
        protected HyperLink HyperLink20;
        protected Panel templets;
        protected HyperLink HyperLink25;
        protected HyperLink HyperLink24;
        protected Panel dataadmin;
        protected Panel viewdata;
        protected Panel report;
        protected Panel viewobj;
        protected Panel detail;
        protected Panel overview;
        protected Panel editor;
        protected Panel fastfilter;
        protected Panel infoEdit;
        protected Panel CondFormat;
        protected HtmlGenericControl urls;
        protected HyperLink hyDatacenter;
        protected HtmlGenericControl iframecode;
        protected HyperLink HyperLink21;
        protected Literal lInitPwd;
        protected Panel faq;
        protected Panel access;
        protected Panel sqlserver;
        protected Panel knack;
        protected Panel three;
        protected HtmlInputButton fullWindow;

        public help()
        {
            // Sets the PageBase flag ClearNoCache when the page object is constructed, before any
            // lifecycle event runs.
            ClearNoCache = true;
        }
        
        protected void Page_Load(object sender, EventArgs e)
        {
            // Request.Params merges query string, form, cookies and server variables. If "subject"
            // is missing the cast yields null, which matches no case, so no panel is made visible
            // here and helpTitle keeps its markup content. An unrecognised subject behaves the
            // same way.
            switch ((string)Request.Params["subject"])
            {
                case "index":
                    index.Visible = true;
                    helpTitle.InnerHtml = "首页";
                    break;
                case "start":
                    start.Visible = true;
                    helpTitle.InnerHtml = "启动和登录";
                    break;
                case "admin":
                    admin.Visible = true;
                    helpTitle.InnerHtml = "系统设置";
                    break;
                case "eshopsetting":
                    eshopsetting.Visible = true;
                    helpTitle.InnerHtml = "店铺设置";
                    break;
                case "backup":
                    backup.Visible = true;
                    helpTitle.InnerHtml = "系统备份和还原";
                    break;
                case "power":
                    power.Visible = true;
                    helpTitle.InnerHtml = "用户、角色及权限";
                    break;
                case "users":
                    users.Visible = true;
                    helpTitle.InnerHtml = "用户管理";
                    break;
                case "roles":
                    roles.Visible = true;
                    helpTitle.InnerHtml = "角色管理";
                    break;
                case "advsearch":
                    advsearch.Visible = true;
                    helpTitle.InnerHtml = "高级搜索";
                    break;
                case "filters":
                    filters.Visible = true;
                    helpTitle.InnerHtml = "过滤器管理";
                    break;
                case "faq":
                    faq.Visible = true;
                    helpTitle.InnerHtml = "FAQ(常见问题解答)";
                    // Directory rows are copied into a typed DataTable so a DataView can sort them
                    // by several columns before they are rendered.
                    DataTable dt = new DataTable();
                    dt.Columns.Add(new DataColumn("SmallSort", Type.GetType("System.Int32")));
                    dt.Columns.Add(new DataColumn("Sort", Type.GetType("System.Int32")));
                    dt.Columns.Add(new DataColumn("ID", Type.GetType("System.Int32")));
                    dt.Columns.Add(new DataColumn("name", Type.GetType("System.String")));
                    dt.Columns.Add(new DataColumn("DirName", Type.GetType("System.String")));
                    dt.Columns.Add(new DataColumn("InfoView", Type.GetType("System.Int32")));
                    dt.Columns.Add(new DataColumn("Access", Type.GetType("System.Int32")));
                    // Loads the directory records with the filter text "Special=0" and copies them
                    // row by row.
                    foreach (velleno.Model.DirPower dir in DirPowerExtended.Bll.SelectList("Special=0"))
                    {
                        // A directory is listed only if its Access value is above zero, or if the
                        // current user is master, in which case every directory is listed.
                        if (dir.Access > 0 || Vars.IsMaster)
                        {
                            DataRow dr = dt.NewRow();
                            dr["SmallSort"] = dir.SmallSort;
                            dr["Sort"] = dir.Sort;
                            dr["ID"] = dir.ID;
                            dr["name"] = dir.name;
                            // DirName holds the display name after substituting the variable
                            // values in Vars.InfoVariablesKeyValues; the raw name is kept
                            // alongside it for the encoded part of each line.
                            dr["DirName"] = velleno.Common.Basic.Translate(dir.name, Vars.InfoVariablesKeyValues);
                            dr["InfoView"] = dir.InfoView;
                            dr["Access"] = dir.Access;
                            dt.Rows.Add(dr);
                        }
                    }
                    DataView dv = dt.DefaultView;
                    // Orders the rows by SmallSort, then Sort, then name. For example, two rows
                    // with SmallSort 1 and Sort values 2 and 1 come out with the Sort 1 row first,
                    // whatever their names.
                    dv.Sort = "SmallSort,Sort,name";
                    foreach (DataRowView dr in dv)
                    {
                        // Each item reads "InfoView=[display name] Access [translated name,
                        // URL-encoded] application URL". If the display name equals Vars.InfoType,
                        // Vars.InfoCenterText is shown instead. UrlEncode also encodes the
                        // brackets, so a row with InfoView 3, name Products and Access 1 begins
                        // "3=[Products] 1 %5bProducts%5d".
                        urls.Controls.Add(new LiteralControl("<li>" + (int)dr["InfoView"] + "=[" + (dr["DirName"].ToString() == Vars.InfoType ? Vars.InfoCenterText : dr["DirName"]) + "] " + (int)dr["Access"] + " " + Server.UrlEncode("[" + velleno.Common.Basic.Translate((string)dr["name"], Vars.InfoVariablesKeyValues) + "]") + " " + Vars.VarsApplication.Url + "</li>"));
                    }
                    string dataCenterUrl = Regex.Replace(Request.Url.GetLeftPart(UriPartial.Path), "help\\.aspx", "DataCenter.aspx", RegexOptions.IgnoreCase);
                    // The link and the iframe snippet below both add the same ?style=gray query to
                    // the derived address.
                    hyDatacenter.NavigateUrl = dataCenterUrl + "?style=gray";
                    // InnerText HTML-encodes the markup, so the embed code shows as copyable text
                    // rather than being rendered as a live iframe on this page.
                    iframecode.InnerText = "<style type=\"text/css\">\r\n" +
                        "    #subPage{width:780px;height:600px;}\r\n" +
                        "</style>\r\n" +
                        "<div id='subPage' style='POSITION: relative; border:1px dotted #999999;background-color:#ffffff'>\r\n" +
                        "    <iframe frameborder='0'\r\n" +
                        "        src='" + dataCenterUrl + "?style=gray' \r\n" +
                        "        height='100%' width='100%' \r\n" +
                        "        id='ifClient' \r\n" +
                        "        scrolling='auto'></iframe>\r\n" +
                        "</div>\r\n";
                    // Puts the configured initial password into the FAQ text.
                    lInitPwd.Text = Vars.InitPwd;
                    break;
                case "knack":
                    knack.Visible = true;
                    helpTitle.InnerHtml = "技巧";
                    break;
                case "three":
                    three.Visible = true;
                    helpTitle.InnerHtml = "三分钟入门";
                    break;
                case "editor":
                    editor.Visible = true;
                    helpTitle.InnerHtml = "文本编辑器";
                    break;
                case "overview":
                    overview.Visible = true;
                    helpTitle.InnerHtml = "浏览数据";
                    break;
                case "viewdata":
                    viewdata.Visible = true;
                    helpTitle.InnerHtml = "批量处理数据 - 一次性引用模板管理";
                    break;
                case "report":
                    report.Visible = true;
                    helpTitle.InnerHtml = "批量处理数据 - 报表";
                    break;
                case "viewobj":
                    viewobj.Visible = true;
                    helpTitle.InnerHtml = "批量处理数据 - 一次性引用选项（筛选器）";
                    break;
                case "detail":
                    detail.Visible = true;
                    helpTitle.InnerHtml = "浏览数据 - 排序列";
                    break;
                case "detaillayout":
                    detaillayout.Visible = true;
                    helpTitle.InnerHtml = "浏览数据 - 字段排序";
                    break;
                case "dir":
                    dir.Visible = true;
                    helpTitle.InnerHtml = "模板管理";
                    break;
                case "edit":
                    edit.Visible = true;
                    helpTitle.InnerHtml = "模板管理 - 编辑模板 - “编辑文本”";
                    break;
                case "templets":
                    templets.Visible = true;
                    helpTitle.InnerHtml = "模板管理";
                    break;
                case "templet":
                    templet.Visible = true;
                    helpTitle.InnerHtml = "模板管理 - 编辑模板";
                    break;
                case "dataadmin":
                    dataadmin.Visible = true;
                    // These titles are built from configurable labels (Vars.InfoCenterText,
                    // Vars.OrderText), so the heading follows whatever names the application is
                    // set up with.
                    helpTitle.InnerHtml = Vars.InfoCenterText + " - 过滤数据";
                    break;
                case "orderadmin":
                    orderadmin.Visible = true;
                    helpTitle.InnerHtml = Vars.OrderText + " - 过滤数据";
                    break;
                case "myorder":
                    myorder.Visible = true;
                    helpTitle.InnerHtml = Vars.OrderText + " - 我的"+Vars.OrderText;
                    break;
            }
        }

        /// <summary>
        /// Writes -1 to the "popHelp" session value. The page only reports that the change takes
        /// effect when the next bubble is triggered; the bubble code reads the value elsewhere.
        /// </summary>
        protected void ResetPopHelp(object sender, EventArgs e)
        {
            Session["popHelp"] = -1;
            resetPopHelp.Text = "操作成功接收，将在下一个气泡触发时生效。";
            // Once the reset is accepted, returning false on the client keeps further clicks on
            // the link from posting back again. The link stays as a static confirmation with the
            // "success" style.
            resetPopHelp.OnClientClick = "return false;";
            resetPopHelp.CssClass = "success";
        }

        /// <summary>
        /// Toggles "popHelp": a null value becomes "done", and any other value, including the -1
        /// set by ResetPopHelp, is cleared back to null.
        /// </summary>
        protected void SwitchPopHelp(object sender, EventArgs e)
        {
            if (Session["popHelp"] != null)
            {
                Session["popHelp"] = null;
            }
            else
            {
                Session["popHelp"] = "done";
            }
        }
        
        /// <summary>
        /// Left empty so that calls which normally throw for controls rendered outside a form with
        /// runat=server pass silently; the base check is never run for this page.
        /// </summary>
        public override void VerifyRenderingInServerForm(Control control)
        {
        }
    }
}
