/*
 * Code-behind for a page that lists templets inside a folder and runs in one of two modes chosen
 * by the "mode" query value: templet design administration or data administration. Page_Load reads
 * the mode and folder id and builds the title from the folder chain. On the first request it also
 * shows or hides toolbar, menu and popup controls by mode and by the current user's powers, and
 * fills the list controls the popups use. On data-mode postbacks it rebuilds the filter UI for the
 * templet held in curFilterTid. Event handlers prefill the auto-number popup, add a shortcut and
 * toggle price controls, and three static web methods let client script add, rename and delete
 * templets, reporting errors as returned strings.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.Model;
using velleno.DAL;
using velleno.Utility;
using System.Web.UI.HtmlControls;
using System.Web.Security;
using System.Drawing.Imaging;
using ShowMessage;
using System.Web.Services;
using System.Xml.Serialization;
using System.Net.Mail;
using System.Web.Hosting;
using ui = velleno.Utility.ui;
using velleno.Utility.TempletHandler;

namespace velleno.web
{
    public partial class templets : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Set on every request in Page_Load: DataAdmin only when the query value mode equals
        /// "data", otherwise TempletAdmin. It decides which controls are hidden and which postback
        /// branch runs.
        /// </summary>
        private PageMode curPageMode;
        /// <summary>
        /// Taken from the query value folder and left at 0 when that is missing or not an integer,
        /// in which case no folder path is added to the title. It is also written into client
        /// script as the global variable folderid.
        /// </summary>
        private int folderid = 0;

        /// <summary>
        /// Page_Load registers toolbar and menu anchors on this script manager as asynchronous
        /// postback controls, so their clicks refresh update panels instead of reloading the whole
        /// page.
        /// </summary>
        protected ScriptManager s1;
        protected UpdatePanel upDirs;
        protected UpdatePanel objsDiv;
        protected HiddenField curFolderId;
        /// <summary>
        /// AddShortcut reads this with Int32.Parse, so client script must fill it with an integer
        /// templet id before that postback.
        /// </summary>
        protected HiddenField curTempletId;
        protected HiddenField selectedTids;
        /// <summary>
        /// Filled from Session["SourceTemplet"] on the first load, so a paste source kept in the
        /// session is available to client script after a fresh page load.
        /// </summary>
        protected HiddenField pasteSource;
        protected HtmlAnchor Open;
        protected HtmlAnchor appendData;
        protected HtmlAnchor Search;
        protected HtmlAnchor design;
        protected HtmlAnchor export;
        protected HtmlAnchor cut;
        protected HtmlAnchor copy;
        protected HtmlAnchor del;
        protected HtmlAnchor rename;
        protected HtmlAnchor fastFilter;
        protected HtmlAnchor filtersAdmin;
        protected HtmlAnchor shortcut;
        protected HtmlAnchor dataManage;
        protected HtmlAnchor showPower;
        protected HtmlAnchor showAttributes;
        protected HtmlAnchor delFolder;
        protected HtmlGenericControl folderMenu;
        protected HtmlAnchor ams;
        protected HtmlAnchor aAddFlow;
        protected HtmlGenericControl import;
        protected HtmlAnchor exportSelected;
        protected HtmlGenericControl forTemplet;
        protected HtmlAnchor backupSelected;
        protected HtmlAnchor operaAll;
        protected HtmlGenericControl restore;
        protected HtmlAnchor cutSelected;
        protected HtmlAnchor paste;
        protected HtmlAnchor addfolder;
        protected HtmlGenericControl bodyMenu;
        protected HtmlAnchor byName;
        protected HtmlAnchor byTime;
        protected HtmlAnchor byCustom;
        protected UpdatePanel sub_sort;
        protected HtmlGenericControl filters;
        protected CheckBox cbPowerAs;
        protected DropDownList ddlPowerFrom;
        protected HtmlGenericControl powerAs;
        protected DropDownList ddlDataOpera;
        protected HtmlGenericControl dataOpera;
        protected DropDownList roles;
        protected CheckBox cbFullPower;
        protected DropDownList ddlReadPower;
        protected CheckBox cbReadCond;
        protected RadioButton rbNo;
        protected RadioButton rbAll;
        protected RadioButton rbSome;
        protected CheckBoxList cblFields;
        protected CheckBox cbEnAdd;
        protected CheckBox cbProtOthers;
        protected CheckBox cbEditCond;
        protected CheckBox cbReadMent;
        protected CheckBox cbWriteMent;
        protected CheckBox cbAdminMent;
        protected HtmlGenericControl divMent;
        protected CheckBox cbHide;
        protected CheckBox cbApplyToAll;
        protected pop power;
        protected HtmlGenericControl liFlow;
        protected HtmlGenericControl liBuild;
        protected HtmlGenericControl liOpr;
        protected Literal fCount;
        protected Literal rCount;
        protected DropDownList ddlViews;
        protected DropDownList ddlSort;
        protected DropDownList ddlfx;
        protected RadioButton rbDir;
        protected HtmlAnchor aDefaultDir;
        protected RadioButton rbNone;
        protected HtmlGenericControl divDir;
        protected DropDownList ddlThumb;
        protected DropDownList fieldList_m;
        protected CheckBoxList cblViews;
        protected CheckBoxList uKeys;
        protected CheckBox cbEShop;
        protected Literal lblPrice;
        protected DropDownList ddlPrice;
        protected HtmlGenericControl aboutEshop;
        protected CheckBox cbComment;
        protected CheckBox cbAdminBySelf;
        protected CheckBox cbAdminOwn;
        protected HtmlGenericControl subArea;
        protected HtmlGenericControl divAddSub;
        protected Button btnDel;
        protected Button btnSync;
        protected UpdatePanel upChildren;
        protected HtmlGenericControl parent;
        protected HtmlGenericControl relation;
        protected HtmlAnchor aFlow;
        protected HtmlImage imgDel;
        protected HtmlGenericControl wfArea;
        protected CheckBox cbDisRead;
        protected CheckBox cbDisEdit;
        protected CheckBox cbDisDel;
        protected CheckBox cbRange;
        protected CheckBox cbDisAdd;
        protected CheckBox cbDisExport;
        protected CheckBoxList cblRoles;
        protected HtmlGenericControl divReminds;
        protected HtmlGenericControl divAddRem;
        protected Button btnRemind;
        protected UpdatePanel remind;
        protected HtmlGenericControl divGeners;
        protected HtmlGenericControl divAddGener;
        protected Button btnBuild;
        protected UpdatePanel build;
        protected HtmlGenericControl oprs;
        protected HtmlAnchor aAddOpr;
        protected HtmlGenericControl divAddOpr;
        protected Button btnOpr;
        protected UpdatePanel divOpr;
        protected pop attr;
        protected TextBox tbOprName;
        protected DropDownList fs1;
        protected TextBox tbValue1;
        protected DropDownList fs2;
        protected TextBox tbValue2;
        protected HtmlGenericControl li2;
        protected DropDownList fs3;
        protected TextBox tbValue3;
        protected HtmlGenericControl li3;
        protected DropDownList fs4;
        protected TextBox tbValue4;
        protected HtmlGenericControl li4;
        protected DropDownList fs5;
        protected TextBox tbValue5;
        protected HtmlGenericControl li5;
        protected HtmlGenericControl addopr;
        protected TextBox oprRoles;
        protected CheckBox cbOprOnly;
        protected DropDownList ddlVars;
        protected pop opr;
        protected DropDownList ddlSource;
        protected DropDownList mapSrc;
        protected DropDownList mapTarget;
        protected HtmlGenericControl maps;
        protected HtmlGenericControl mapArea;
        protected pop gen;
        protected DropDownList ddlChildren;
        protected DropDownList ddlSubFields;
        protected DropDownList ddlCurFields;
        protected CheckBox cbUpdate;
        protected CheckBox cbDel;
        protected CheckBox cbAdd;
        protected HtmlGenericControl union;
        protected HtmlGenericControl unionMsg;
        protected HtmlGenericControl subZone;
        protected HtmlGenericControl subMsg;
        protected pop sub;
        protected TextBox tbRemindName;
        protected HtmlInputCheckBox cbMsg;
        protected HtmlInputCheckBox cbMail;
        protected HtmlInputCheckBox cbSms;
        protected HtmlInputCheckBox cbWx;
        protected HtmlAnchor aExer;
        protected RadioButton rbLoop;
        protected TextBox tbStart;
        protected TextBox tbFqcy;
        protected DropDownList ddlTimeUnit;
        protected RadioButton rbUpdate;
        protected DropDownList ddlTime;
        protected pop rem;
        protected TextBox tbUsers;
        protected TextBox tbRoles;
        protected TextBox tbUnits;
        protected UpdatePanel divFields;
        protected TextBox tbNoUsers;
        protected HtmlGenericControl audient;
        /// <summary>
        /// When non-empty on a data-mode postback, Page_Load parses it again and calls
        /// BuildFilterUI. The filter UI is therefore rebuilt on every such postback, not only when
        /// it is first shown.
        /// </summary>
        protected HiddenField curFilterTid;
        protected HtmlGenericControl ulFilter;
        protected pop ff;
        protected Button backup;
        protected Button clearAll;
        protected Button removeTo;
        protected HtmlGenericControl fsData;
        protected HtmlGenericControl uploadXls;
        protected Button btnToExcel;
        protected Button excel;
        protected HtmlGenericControl fsIO;
        protected DropDownList forUpdate;
        protected DropDownList ddlValue;
        protected TextBox _tb;
        protected Literal ddltext;
        protected DropDownList _ddl;
        protected HtmlGenericControl ddlspan;
        protected CheckBox _cb;
        protected CheckBoxList _cbl;
        protected RadioButtonList _rbl;
        protected TextBox _ck;
        protected FileUploader _uploader;
        protected TextBox _tbText;
        protected TextBox _tbUrl;
        protected HtmlTable _hl;
        protected HtmlGenericControl editArea;
        protected HtmlGenericControl update;
        protected CheckBox cbFilter;
        protected Button btnUpdate;
        protected HtmlTable updateFilter;
        protected pop dm;
        protected pop seek;
        protected pop importMode;
        protected TextBox tbMain;
        protected TextBox tbKeyName;
        protected DropDownList keyType;
        protected CheckBox cbPrefix;
        protected TextBox tbPrefix;
        protected CheckBox cbRandom;
        protected CheckBox cbTime;
        protected TextBox tbTime;
        protected CheckBox cbSerial;
        protected TextBox tbSerial;
        protected TextBox tbInitValue;
        protected TextBox tbStep;
        protected DropDownList ddlLoop;
        protected CheckBox cbSuffix;
        protected TextBox tbSuffix;
        protected TextBox tbChildren;
        protected pop ms;
        protected PlaceHolder phPowers;
        protected pop rps;
        protected HtmlInputButton Updater;
        protected Button btnOpera;
        protected HtmlForm form1;

        /// <summary>
        /// Mode, folder and title are worked out before the postback branch, because both branches
        /// and the control registration at the end depend on curPageMode.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            curPageMode = Request["mode"] == "data" ? PageMode.DataAdmin : PageMode.TempletAdmin;
            // TryParse leaves folderid at 0 on failure, and the title loop below is then skipped.
            int.TryParse(Request["folder"], out folderid);
            this.Page.Title = "";
            // Walks from the current folder up through ParentID and inserts each name at the
            // front, so the path reads from the top folder down. For example, folder 7 "C" under 3
            // "B" under 1 "A" (parent 0) gives " > A > B > C". The walk stops at ParentID 0 or
            // when getFolder returns null.
            if (folderid > 0)
            {
                var tmp_1 = Templets.getFolder(folderid);
                while (tmp_1 != null)
                {
                    Page.Title = Page.Title.Insert(0, " > " + tmp_1.Name);
                    if (tmp_1.ParentID == 0) break;
                    tmp_1 = Templets.getFolder(tmp_1.ParentID);
                }
            }
            // The name of the mode's center is prepended last, so it comes before the folder path.
            Page.Title = this.Page.Title.Insert(0, curPageMode == PageMode.DataAdmin ? Sys.DataCenterText : "设计中心");
            if (!IsPostBack)
            {
                // No-cache and no-store are set only on the first render of the listing.
                Response.Cache.SetCacheability(HttpCacheability.NoCache);
                Response.Cache.SetNoStore();
                if (License.OutofTimeLimit()) ToShowMsg("经检查发现，本系统为盗版，不能继续使用！<br />请访问http://vendor.example购买正版，获取注册码后进入“系统管理-关于本系统”重新注册。", PromptType.Info);

                // Loads the sort setting for this folder from the user's profile orders, passing
                // along whether the user is a system admin. MarkSortBy marks the matching sort
                // option, then BindAll is called directly with null sender and arguments, like an
                // event handler.
                SortSetting oldSS = Templets.getTempletSort(folderid, Profile.TempletOrders, ui.UserContext.RolePower.SysAdmin);
                MarkSortBy(oldSS);
                BindAll(null, null);

                if (curPageMode==PageMode.TempletAdmin)
                {
                    // Users who are not templet admins still get the page, but ToShowMsg shows the
                    // no-right message. In this mode the data-use items such as Open, shortcut,
                    // filters and data management are hidden for every user.
                    if(!ui.UserContext.TempletAdmin) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    ui.SetVisibility(false, Open, shortcut, appendData, Search, filtersAdmin, fastFilter, dataManage, restore, backupSelected, ff, dm);

                    ui.BindSecLevelList(ddlReadPower);
                    // The read power list is bracketed by a "none" entry with value -1 at the top
                    // and a "max" entry with int.MaxValue at the end, around the security levels
                    // bound by ui.BindSecLevelList.
                    ddlReadPower.Items.Insert(0, new ListItem("无", "-1"));
                    ddlReadPower.Items.Add(new ListItem("最大", int.MaxValue.ToString()));

                    roles.DataSource = Roles.GetAllRoles();
                    roles.DataBind();
                    // The anonymous-user entry is offered only when the system allows anonymous
                    // access. Index 0 is selected afterwards, which is that entry if it was added,
                    // otherwise the first role.
                    if (Sys.DenyAnonymous == false)
                        roles.Items.Insert(0, new ListItem("匿名用户", "匿名用户"));
                    roles.SelectedIndex = 0;

                    // All four controls call the same client function setVisible on click.
                    cbFullPower.Attributes["onclick"] = rbNo.Attributes["onclick"] = rbAll.Attributes["onclick"] = rbSome.Attributes["onclick"] = "setVisible();";
                    // Each view entry uses the DataViews enum name as its value.
                    ddlViews.Items.Add(new ListItem("缩略视图", DataViews.ThumbView.ToString()));
                    ddlViews.Items.Add(new ListItem("表格视图", DataViews.DataForm.ToString()));
                    ddlViews.Items.Add(new ListItem("概要视图", DataViews.QuickView.ToString()));
                    ddlViews.Items.Add(new ListItem("详情视图", DataViews.Details.ToString()));
                    ddlViews.Items.Add(new ListItem("图表视图", DataViews.ChartView.ToString()));
                    ddlViews.Items.Add(new ListItem("报表视图", DataViews.ReportView.ToString()));

                    ui.BindTimeUnitList(ddlTimeUnit);
                    ddlTimeUnit.SelectedValue = TimeSpanUnit.Hour.ToString();
                    // The reminder start defaults to today at 10:00 in the Time.Date format, with
                    // hours as the frequency unit.
                    tbStart.Text = DateTime.Now.ToString(Time.Date) + " 10:00";
                    // The templet creation section and the copy anchor stay visible only for roles
                    // allowed to create templets.
                    ui.SetVisibility(ui.UserContext.RolePower.EnCreatTemplet, forTemplet, copy);
                }
                else // DataAdmin
                {
                    // In data mode the bulk operation anchor is relabelled for backing up all
                    // data, and the design, power, attribute and other design popups are hidden.
                    // Only templet admins keep restore.
                    operaAll.InnerText = "备份所有数据";
                    ui.SetVisibility(false, design, export, copy, del, rename, showPower, showAttributes, power, attr, sub, rem, forTemplet, ms, gen, rps);
                    restore.Visible = ui.UserContext.TempletAdmin;
                }

                // 与管理模板页上的管理员工具栏不同，这里是缩略图上右击弹出的菜单
                if (!ui.UserContext.TempletAdmin)
                {
                    // For users who are not templet admins, the body menu gets range="min" and cut
                    // and copy are hidden, whichever mode is active.
                    bodyMenu.Attributes["range"] = "min";
                    ui.SetVisibility(false, cut, copy);
                }
                #region 界面按权限细化
                // audient shows only in templet mode for templet admins. The add-flow anchor needs
                // templet mode and workflow enabled.
                audient.Visible = (curPageMode == PageMode.TempletAdmin) && ui.UserContext.TempletAdmin;
                aAddFlow.Visible = (curPageMode == PageMode.TempletAdmin) && Sys.WorkFlow.Enabled;
                
                // Adding folders and the folder menu are limited to system administrators.
                ui.SetVisibility(ui.UserContext.RolePower.SysAdmin, addfolder, folderMenu);

                if (Session["SourceTemplet"] != null)
                    pasteSource.Value = (string)Session["SourceTemplet"];
                #endregion
            }
            else if (curPageMode == PageMode.DataAdmin && curFilterTid.Value != "")
            {
                Templet filtered = Templets.getTempletById(Int32.Parse(curFilterTid.Value));
                BuildFilterUI(filtered);
            }

            // Runs on every request, postback or not, because asynchronous postback registration
            // on a ScriptManager is not kept between requests.
            foreach (Control ctl in new Control[] { showAttributes, showPower, dataManage, fastFilter, shortcut, exportSelected, backupSelected, operaAll, export, delFolder, Updater, btnOpera, paste, ams })
                s1.RegisterAsyncPostBackControl(ctl);

            // Emits folderid as a global client variable. It is an int, so it always forms a valid
            // script literal.
            ClientScript.RegisterStartupScript(this.GetType(), "SetFolderID", "var folderid = " + folderid + ";", true);
        }

        /// <summary>
        /// 显示生成业务编号的窗口
        /// </summary>
        protected void ShowMsPop(object sender, EventArgs e)
        {
            // The popup is prefilled from a newly built default rule each time, not from a saved
            // rule. Each part's checkbox is ticked only when that part of the rule is set.
            AutoNumberRule anr = new AutoNumberRule(null, "yyyyMMdd", null, 3, 1, 1);
            cbPrefix.Checked = !string.IsNullOrEmpty(anr.Prefix);
            cbRandom.Checked = anr.RandomString;
            if (cbPrefix.Checked)
                tbPrefix.Text = anr.Prefix;
            cbTime.Checked = !string.IsNullOrEmpty(anr.TimeFormat);
            if (cbTime.Checked)
                tbTime.Text = anr.TimeFormat;
            // ddlLoop is cleared before the four periods are added, so opening the popup again
            // does not duplicate entries.
            ddlLoop.Items.Clear();
            ddlLoop.Items.Add(new ListItem("无", NumberPeriod.None.ToString()));
            ddlLoop.Items.Add(new ListItem("日", NumberPeriod.Day.ToString()));
            ddlLoop.Items.Add(new ListItem("月", NumberPeriod.Month.ToString()));
            ddlLoop.Items.Add(new ListItem("年", NumberPeriod.Year.ToString()));
            // The serial fields are filled only when SerialDigit is non-zero. Otherwise the
            // textboxes keep whatever they already held.
            cbSerial.Checked = anr.SerialDigit != 0;
            if (cbSerial.Checked)
            {
                tbSerial.Text = anr.SerialDigit.ToString();
                tbInitValue.Text = anr.SerialInitValue.ToString();
                tbStep.Text = anr.StepValue.ToString();
                Util.TrySetListValue(ddlLoop, anr.NumberPeriod.ToString());
            }
            cbSuffix.Checked = !string.IsNullOrEmpty(anr.Suffix);
            if (cbSuffix.Checked)
                tbSuffix.Text = anr.Suffix.ToString();

            // Links each checkbox to the inputs it governs through ui.SetAutoCheck. Serial digits,
            // initial value, step and period share one checkbox.
            ui.SetAutoCheck(cbPrefix, tbPrefix);
            ui.SetAutoCheck(cbTime, tbTime);
            ui.SetAutoCheck(cbSerial, tbSerial, tbInitValue, tbStep, ddlLoop);
            ui.SetAutoCheck(cbSuffix, tbSuffix);

            ms.Show();
        }

        protected void AddShortcut(object sender, EventArgs e)
        {
            int tid = Int32.Parse(curTempletId.Value);
            // The postback event argument picks the shortcut kind. Empty means the whole templet;
            // any other value means the first item whose key equals it. For example, key "A001" in
            // templet 5 gives the description 《templet name》- A001 and the title A001.
            string tmpKey = Request.Form[postEventArgumentID];
            getData_setting setting = String.IsNullOrEmpty(tmpKey) ? new getData_setting(GettingDataWay.TheSpecifiedTemplet, tid) : new getData_setting(GettingDataWay.TheFirstItemByTheKeyValue, new KeyValuePair<int,string>(tid, tmpKey));
            // The shortcut stores the templet's default sort, not the sort currently shown on this
            // page.
            setting.SortSetting = Templets.getDefaultSort(tid);
            setting.Description = String.IsNullOrEmpty(tmpKey) ? (string)Templets.getAttribute(tid, "Name") : "《" + Templets.getAttribute(tid, "Name") + "》- " + tmpKey;
            ui.AddShortcut(new Shortcut(String.IsNullOrEmpty(tmpKey) ? setting.Description : tmpKey, setting));
        }

        protected void cbEShop_changed(object sender, EventArgs e)
        {
            // The price label and price list are shown or hidden together with the e-shop
            // checkbox.
            lblPrice.Visible = cbEShop.Checked;
            ddlPrice.Visible = cbEShop.Checked;
        }

        #region WebMethods
        /// <summary>
        /// On success this returns the new templet id prefixed with an underscore, e.g. "_42". On
        /// failure it returns the failure text plus the exception message, so the first character
        /// tells the two cases apart.
        /// </summary>
        [WebMethod]
        public static string addTemplet(string name, int folderid)
        {
            try { return "_"+Templets.addTemplet(name, folderid).ToString(); }
            catch (Exception e) { return "添加模板失败：" + e.Message; }
        }
        /// <summary>
        /// An empty string means success. Any exception comes back as a message instead of an HTTP
        /// error.
        /// </summary>
        [WebMethod]
        public static string renameTemplet(int tid, string newName)
        {
            try { Templets.renameTemplet(tid, newName); return ""; }
            catch (Exception e) { return "重命名模板失败：" + e.Message; }
        }
        [WebMethod]
        public static string delTemplet(string strTid)
        {
            try
            {
                int tid;
                // A non-numeric id returns a parameter error message before anything is deleted.
                if(Int32.TryParse(strTid, out tid)==false) return "参数错误！";
                Templets.delTemplet(tid);
                // After deletion, flows bound to the deleted templet are removed from the current
                // user context's startable flows.
                ui.UserContext.StartableFlows.RemoveAll(delegate(WorkFlow wf) { return wf.TempletID == tid; });
                return "";
            }
            catch (Exception e)
            {
                // Unlike the other two methods, this returns the raw exception message with no
                // prefix.
                return e.Message;
            }
        }
        #endregion
    }
}
