/*
 * Runs a page that lists templets and folders in either a design mode or a data mode, chosen per
 * request. Page_Load builds the breadcrumb from the folder chain. On first load it sets up
 * toolbars, dropdowns and visibility by mode and role, and can open the power or attribute pop-up
 * straight from request parameters. On postbacks it rebinds the lists, rebuilds the filter UI and
 * registers the async postback controls. Static page methods add, rename and delete templets and
 * add folders, each returning a string the client script inspects; ShowDataManage and BatchUpdate
 * drive the data-management pop-up, while ShowPower loads per-role permissions into Session for
 * InitPower to show role by role.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Data.Common;
using System.Text;
using velleno.Model;
using System.Web.UI.WebControls;

namespace velleno
{
    public partial class templets : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // A missing or unrecognised mode counts as design mode; only "data" or "DataAdmin", in
            // any letter case, switch to data mode.
            designMode = !String.Equals(Request["mode"], "data", StringComparison.OrdinalIgnoreCase) && !String.Equals(Request["mode"], "DataAdmin", StringComparison.OrdinalIgnoreCase);
            // A missing or non-numeric folder value leaves folderid at 0, which skips the
            // breadcrumb walk below.
            int.TryParse(Request["folder"], out folderid);

            //构建导航条
            string curPos = "";
            // Breadcrumb links keep the data-mode flag, so clicking a folder stays in the current
            // mode.
            string urlGotoTemp = designMode ? "templets.aspx" : "templets.aspx?mode=data";
            TempletFolder folder;
            if (folderid > 0)
            {
                folder = Templets.getFolder(folderid);
                if (folder == null) ToShowMsg("不存在该文件夹！", PromptType.Info);
                else
                    while (folder != null)
                    {
                        // Each ancestor is inserted at the front, so the path reads root-first:
                        // folder C inside B inside A gives " > A > B > C" in both Title and
                        // curPos.
                        Title = Title.Insert(0, " > " + folder.Name);
                        curPos = curPos.Insert(0, " > <a href=\"" + Util.AddUrlParam(urlGotoTemp, "folder", folder.ID.ToString()) + "\">" + folder.Name + "</a>");
                        // ParentID 0 marks a top-level folder and ends the walk; a parent that no
                        // longer exists also ends it because getFolder then returns null.
                        if (folder.ParentID == 0) break;
                        folder = Templets.getFolder(folder.ParentID);
                    }
            }
            string navtitle = (designMode ? "设计中心" : Sys.DataCenterText);
            // The root label is inserted last so it ends up before the whole folder chain.
            Title = Title.Insert(0, navtitle);
            curInfo.InnerHtml = "<li>位置：<a href=\"" + urlGotoTemp + "\">" + navtitle + "</a>" + curPos + "</li>";

            //如果不是回调的话，根据设计还是数据模式输出不同界面
            if (!IsPostBack)
            {
                // Client caching is turned off so the role-dependent toolbar and lists are rebuilt
                // on every visit.
                Response.Cache.SetCacheability(HttpCacheability.NoCache);
                Response.Cache.SetNoStore();

                //sys：允许管理员等一切权限；
                if (Data.RightExpired()) if (Sys.LicenseType == RightType.盗版) ToShowMsg("经检查发现，本系统为盗版，不能继续使用！<br />请访问https://vendor.example购买正版，获取注册码后进入“系统管理-关于本系统”重新注册。", PromptType.Info);
                    else ToShowMsg("软件授权已过期，请重新购买授权！", PromptType.Info);
                bool sys = ui.My.RolePower.SysAdmin;

                //得到当前排序方式；第一次访问时可能为null
                SortSetting sorter = Templets.getTempletSort(folderid, Profile.TempletOrders, sys);
                // The sort is looked up per folder and admin status and applied before BindAll
                // binds the lists.
                MarkSortBy(sorter);

                // Event handlers are reused as plain methods by passing null sender and args.
                BindAll(null, null);

                //设计模式
                if (designMode)
                {
                    //判断是否可以编辑模板
                    if (!ui.My.TempletAdmin) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    ui.ProcessPopHelp("templets");//如果是第一次打开此页面，显示帮助框（指定名称的）
                    ui.SetVisible(false, Open, appendData, Search, filtersAdmin, fastFilter, dataManage, restore, backupSelected, ff, dm); //数据模式下的工具栏图标
                    ui.BindSecLevelList(ddlReadPower); //绑定模板的保密级别列表
                    // "-1" at the top means no read level and int.MaxValue at the end means the
                    // maximum; InitPower maps stored ReadPower values below 0 and above 10 onto
                    // these two items.
                    ddlReadPower.Items.Insert(0, new ListItem("无", "-1"));
                    ddlReadPower.Items.Add(new ListItem("最大", int.MaxValue.ToString()));
                    roles.DataSource = Roles.GetAllRoles();
                    roles.DataBind();
                    // The anonymous role is offered only when anonymous access is allowed; index 0
                    // then becomes the role whose powers ShowPower shows first.
                    if (!Sys.DenyAnonymous) roles.Items.Insert(0, new ListItem("匿名用户", "匿名用户"));
                    roles.SelectedIndex = 0;
                    // All four controls share one client function that refreshes which power
                    // options are shown.
                    cbFullPower.Attributes["onclick"] = rbNo.Attributes["onclick"] = rbAll.Attributes["onclick"] = rbSome.Attributes["onclick"]
                        = "setVisible();";
                    foreach (DropDownList ddl in new DropDownList[] { ddlViews, mViews })
                    {
                        // Both view dropdowns get the same six view types; mViews also gets an
                        // empty "unspecified" entry at the top below.
                        ddl.Items.Add(new ListItem("缩略视图", DataViews.Thumbnail.ToString()));
                        ddl.Items.Add(new ListItem("表格视图", DataViews.Table.ToString()));
                        ddl.Items.Add(new ListItem("概要视图", DataViews.Overview.ToString()));
                        ddl.Items.Add(new ListItem("详情视图", DataViews.Detail.ToString()));
                        ddl.Items.Add(new ListItem("图表视图", DataViews.Chart.ToString()));
                        ddl.Items.Add(new ListItem("报表视图", DataViews.Report.ToString()));
                    }
                    mViews.Items.Insert(0, new ListItem("-未指定-", ""));
                    //初始化时间单位的下拉框
                    var ddlitems = ddlTimeUnit.Items;
                    // Time units are added in enum order, then Year is moved to sit right after
                    // Quarter; if either entry is missing the order is left as is.
                    foreach (TimeSpanUnit tu in Enum.GetValues(typeof(TimeSpanUnit))) ddlitems.Add(new ListItem(ui.getTimeUnitName(tu), tu.ToString()));
                    var _n = ddlitems.FindByValue(TimeSpanUnit.Quarter.ToString());
                    var _y = ddlitems.FindByValue(TimeSpanUnit.Year.ToString());
                    if (_n != null && _y != null)
                    {
                        ddlitems.Remove(_y);
                        ddlitems.Insert(ddlitems.IndexOf(_n) + 1, _y);
                    }
                    // Creation-related menu items depend on the role's EnCreatTemplet right.
                    ui.SetVisible(ui.My.RolePower.EnCreatTemplet, forTemplet, copy, aAdv, sepAdv, sub_adv);
                    ui.SetVisible(false, co.FindControl("Body"), co.FindControl("btns"));//文件夹只显示模板列表
                }
                //数据模式
                else
                {
                    //模板管理员
                    operaAll.InnerText = "备份所有数据";
                    // Data mode hides every design-only tool, including the power and attribute
                    // pop-ups.
                    ui.SetVisible(false, design, export, copy, del, rename, showPower, showAttrs, power,
                        attr, sub, adduq, rem, forTemplet, ms, gen, rps, co, aAdv, sepAdv, sub_adv);
                    restore.Visible = ui.My.TempletAdmin;
                }
                if (!ui.My.TempletAdmin)
                {
                    //如果不是模板管理员，则菜单中的“剪切”、“复制”项设为禁用
                    bodyMenu.Attributes["range"] = "min";
                    // Non-admins lose cut and copy both in the menu range and as visible items.
                    ui.SetVisible(false, cut, copy);
                }
                audient.Visible = designMode && ui.My.TempletAdmin; //设计模式且是模板管理员时才显示授权功能
                aAddFlow.Visible = designMode && Sys.WorkFlow.Enabled;
                tsOnline.Visible = designMode && sys && !Sys.HideCopyright;
                ui.SetVisible(sys, addfolder, folderMenu);//文件夹的操作目前只允许sys执行

                // A value stored in Session under SourceTemplet is carried into the hidden paste
                // field so the client can offer a paste.
                if (Session["SourceTemplet"] != null) pasteSource.Value = (string)Session["SourceTemplet"];

                //如果提交的参数中带有power或setting等参数，则打开相应窗口
                string powInit = Request["power"], setInit = Request["setting"];
                // The power parameter wins over setting; only numeric values are used, so the
                // registered script only ever receives a number.
                if (Util.IsNumeric(powInit))
                {
                    // ShowPower and ShowAttributes read the templet id from curTempletId, so it
                    // must be set before they are called.
                    curTempletId.Value = powInit;
                    power.RegisterScript("srcObj=null;currentTid=" + powInit + ";");//屏蔽掉初始化事件
                    ShowPower(null, null);
                }
                else if (Util.IsNumeric(setInit))
                {
                    curTempletId.Value = setInit;
                    attr.RegisterScript("srcObj=null;currentTid=" + setInit + ";");//屏蔽掉初始化事件
                    ShowAttributes(null, null);
                }
                // On mobile the help pop-up is shown only while the profile still allows the
                // "templets_m" help, after a 2000 ms delay.
                if (IsMobile && Sys.AllowPopHelp && ui.My.AllowPopHelper && Profile.PopHelper.AllowShow("templets_m"))
                    ClientScript.RegisterStartupScript(this.GetType(), "showPophelp", "ShowPopHelp('templets_m', 2000);", true);
            }
            else if (!designMode && curFilterTid.Value != "")//用于在回调时重建数据过滤操作界面（高级过滤）
            {
                // A non-empty curFilterTid means an advanced filter UI was built earlier;
                // dynamically built controls have to be recreated on each postback to keep their
                // state and events.
                Templet curTemp = Templets.getTempletById(int.Parse(curFilterTid.Value));
                BuildFilterUI(curTemp);
            }
            //整页回发（如弹出框的“确定”）时也要重新绑定：目录和模板列表是后台生成的内容，不存于ViewState
            if (IsPostBack && !s1.IsInAsyncPostBack) BindAll(null, null);
            //对一些执行Postback的控件触发异步刷新，
            //因为可能存在嵌套冒泡的情况，所以这里冒泡向上的控件一定要先注册相应事件，否则无法触发异步刷新
            foreach (var ctl in new System.Web.UI.Control[] { showAttrs, showPower, dataManage, fastFilter, exportSelected, backupSelected,
                operaAll, export, delFolder, Updater, btnOpera, btnUq, paste, ams}) s1.RegisterAsyncPostBackControl(ctl);

            // Exposes the current folder id to client script as a global variable.
            ClientScript.RegisterStartupScript(this.GetType(), "SetFolderID", "var folderid = " + folderid.ToString() + ";", true);
        }

        //添加头的短跳路径
        protected void AddShortcut(object sender, EventArgs e)
        {
            // int.Parse throws if no templet is selected in the hidden field.
            int tid = int.Parse(curTempletId.Value);
            // The postback event argument carries a row id; empty means the shortcut points to the
            // whole templet, otherwise to one record.
            string rowId = Request.Form[postEventArgumentID];
            getData_setting getData;
            if (string.IsNullOrEmpty(rowId))
            {
                getData = new getData_setting(GettingDataWay.Templet, tid);
                getData.SortSetting = Templets.getDefaultSort(tid);
                getData.Description = (string)Templets.getAttribute(tid, "Name");
                // The whole-templet shortcut is titled with the templet's name and uses the
                // templet's default sort.
                ui.AddShortcut(new Shortcut(getData.Description, getData));
            }
            else
            {
                // A row shortcut pairs the templet id with the row id; for row "42" the
                // description reads "《Name》- 42" while the shortcut title is just "42".
                getData = new getData_setting(GettingDataWay.Templet, new KeyValuePair<int, string>(tid, rowId));
                getData.SortSetting = Templets.getDefaultSort(tid);
                getData.Description = "《" + Templets.getAttribute(tid, "Name") + "》- " + rowId;
                ui.AddShortcut(new Shortcut(rowId, getData));
            }
        }

        protected void ShowMsPop(object sender, EventArgs e)
        {
            // The dialog is always filled from a fresh default rule, not a saved one; each
            // checkbox is ticked only when the matching part of that rule is set.
            AutoNumberRule r = new AutoNumberRule(null, "yyyyMMdd", null, 3, 1, 1);
            cbPrefix.Checked = !string.IsNullOrEmpty(r.Prefix);
            cbRandom.Checked = r.RandomString;
            if (cbPrefix.Checked) tbPrefix.Text = r.Prefix;
            cbTime.Checked = !string.IsNullOrEmpty(r.TimeFormat);
            if (cbTime.Checked) tbTime.Text = r.TimeFormat;
            // Clearing first keeps repeated openings from adding the period items twice.
            ddlLoop.Items.Clear();
            ddlLoop.Items.Add(new ListItem("无", NumberPeriod.None.ToString()));
            ddlLoop.Items.Add(new ListItem("日", NumberPeriod.Day.ToString()));
            ddlLoop.Items.Add(new ListItem("月", NumberPeriod.Month.ToString()));
            ddlLoop.Items.Add(new ListItem("年", NumberPeriod.Year.ToString()));
            cbSerial.Checked = r.SerialDigit > 0;
            if (cbSerial.Checked)
            {
                tbSerial.Text = r.SerialDigit.ToString();
                tbInitValue.Text = r.SerialInitValue.ToString();
                tbStep.Text = r.StepValue.ToString();
                // The period is selected only if a matching list item exists.
                Util.TrySetListValue(ddlLoop, r.NumberPeriod.ToString());
            }
            cbSuffix.Checked = !string.IsNullOrEmpty(r.Suffix);
            if (cbSuffix.Checked) tbSuffix.Text = r.Suffix.ToString();

            // Each checkbox is linked to the inputs it enables.
            ui.SetAutoCheck(cbPrefix, tbPrefix);
            ui.SetAutoCheck(cbTime, tbTime);
            ui.SetAutoCheck(cbSerial, tbSerial, tbInitValue, tbStep, ddlLoop);
            ui.SetAutoCheck(cbSuffix, tbSuffix);

            ms.Show();
        }

        protected void cbEShop_changed(object sender, EventArgs e)
        {
            // Price fields are shown only while the e-shop option is ticked.
            ui.SetVisible(cbEShop.Checked, lblPrice, ddlPrice);
        }

        /// <summary>
        /// Called from client script; success returns "_" plus the new id, e.g. "_57", while
        /// failures return a message, so the client can tell them apart by the leading underscore.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string addTemplet(string name, int folderid)
        {
            try
            {
                string hasIDHead = "_";
                int tid = Templets.addTemplet(name, folderid);
                return hasIDHead + tid.ToString();
            }
            catch (Exception ex)
            {
                return "添加模板失败：" + ex.Message;
            };
        }

        /// <summary>
        /// An empty string means success; any exception comes back as a prefixed message instead of
        /// an HTTP error.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string renameTemplet(int tid, string newName)
        {
            try
            {
                Templets.renameTemplet(tid, newName);
                return "";
            }
            catch (Exception ex)
            {
                return "重命名模板失败：" + ex.Message;
            };
        }

        [System.Web.Services.WebMethod]
        public static string delTemplet(string strTid)
        {
            try
            {
                int tid;
                // A non-numeric id is reported as a parameter error without touching data.
                if (!int.TryParse(strTid, out tid)) return "参数错误！";
                Templet t = Templets.getTempletById(tid);
                // When design protection is on, this session has not passed validation, and the
                // templet's table is protected, deletion stops and the client receives
                // "PasswordRequired"; an unknown id skips this check and goes straight to
                // delTemplet.
                if (t != null && Sys.DesignProtector != null && Sys.DesignProtector.Enabled && System.Web.HttpContext.Current.Session["ProtectValidated"] == null && Sys.DesignProtector.Protected.Contains(t.TableName)) return "PasswordRequired";
                Templets.delTemplet(tid);
                return "";
            }
            catch (Exception ex)
            {
                return ex.Message;
            };
        }

        [System.Web.Services.WebMethod]
        public static string AddFolder(string name, int _folderid)
        {
            try
            {
                // Success returns "D" plus the folder id, e.g. "D12", which separates folder ids
                // from templet ids on the client.
                return "D" + Templets.addFolder(name, _folderid).ToString();
            }
            catch (Exception ex)
            {
                return "新建文件夹失败：" + ex.Message;
            }
        }

        protected void ShowDataManage(object sender, EventArgs e)
        {
            // The templet id comes from the hidden field the client fills before posting.
            int tid = Convert.ToInt32(curTempletId.Value);
            Templet templet = Templets.getTempletById(tid);
            if (templet == null) throw new Exception("该模板已不存在！");
            TempletPower power = Power.getTempletPower(tid);
            // Only Write main power counts as full data rights here; it widens carryover access
            // and exposes the auto-fill fields.
            bool mainAllow = power.MainPower == OperatePower.Write;
            dm.Title = templet.Name;
            ui.SetVisible(true, fsData, fsIO);

            //工作流是否允许直接操作数据
            bool flowPassed = templet.WorkFlow == null || templet.WorkFlow.DataOpera == DataOpera.Enable;
            //是否可以删除当前显示的所有数据
            bool allowDel = flowPassed && (!templet.SecOptions.DisDel || templet.SecOptions.Condition != null || Users.InRoles(templet.SecOptions.ExceptiveRoles, ui.My.Roles));
            clearAll.Visible = allowDel;
            //是否可以批量更新
            bool allowUpdate = flowPassed && (!Power.Protected(templet, Operate.Edit) || !templet.SecOptions.DisEdit || Users.InRoles(templet.SecOptions.ExceptiveRoles, ui.My.Roles));
            ui.SetVisible(allowUpdate, uploadXls, excel);

            //备份
            bool allowBackup = !Power.Protected(templet, Operate.Import);
            ui.SetVisible(allowBackup, backup);

            //xls导出
            if (!allowBackup)
            {
                // CommandArgument "0" marks export as blocked, and the client click shows an alert
                // and cancels the postback.
                btnToExcel.CommandArgument = "0";
                btnToExcel.OnClientClick = "alert('此数据已被设定为禁止导出！');return false;";
            }
            else
            {
                btnToExcel.CommandArgument = "1";
                btnToExcel.OnClientClick = null;
            }
            //移动
            //可执行的结转
            ui.SetVisible(flowPassed && !Power.Protected(templet, Operate.Delete), update, updateFilter);
            // BatchUpdate later reads the templet id back from btnUpdate's tid attribute.
            backup.Attributes["tid"] = clearAll.Attributes["tid"] = btnUpdate.Attributes["tid"] = curTempletId.Value;
            // A negative DefaultDir hides the move option.
            removeTo.Visible = templet.DefaultDir >= 0;
            StringBuilder sb = new StringBuilder();
            if (Util.Have(templet.Carryovers))
                foreach (Carryover co in templet.Carryovers) if (co.Enabled)
                    {
                        // A carryover needs delete-level rights when its moment is enabled and it
                        // either runs automatically or on change.
                        bool need2_Delete = co.CarryMoment.Enabled && (co.AutoRun || co.CarryMoment.OnChange);
                        // Since && binds tighter than ||, a user without Write power is allowed
                        // only when the carryover does not need delete rights and the current time
                        // is inside its moment; Carryoverable must hold in every case.
                        bool allow = (mainAllow || !need2_Delete && Data.InMoment(co.CarryMoment))
                            && Power.Carryoverable(templet, co);
                        if (allow && !Util.Have(co.SyncCarryover))
                        {
                            List<Templet> temps = Templets.getTemplets();
                            if (temps.Exists(p => p.ID == co.TargetTempletID)) allow = false;
                        }
                        // Allowed carryovers get an active button calling carryover with their id;
                        // blocked ones are shown disabled with the reason, time window first, then
                        // permission, and other blocked cases get no button.
                        if (allow) sb.AppendLine("<input type='button' class='btn smaller' onclick=\"carryover(this,'" + co.ID + "');\" value='" + Util.EncodeHtmlQuots(co.ButtonText) + "' />");
                        else if (!Data.InMoment(co.CarryMoment)) sb.AppendLine("<input type='button' class='btn smaller' disabled title='非结转时段，或本周期已结转' value='" + Util.EncodeHtmlQuots(co.ButtonText) + "' />");
                        else if (!Power.Carryoverable(templet, co)) sb.AppendLine("<input type='button' class='btn smaller' disabled title='没有权限' value='" + Util.EncodeHtmlQuots(co.ButtonText) + "' />");
                    }
            phCos.Text = sb.ToString();

            // Each group is shown only if at least one of its parts is; with nothing at all to
            // offer, the dialog is refused with an exception.
            fsData.Visible = backup.Visible || clearAll.Visible || removeTo.Visible || phCos.Text.Length > 0;
            fsIO.Visible = allowUpdate || allowBackup;
            if (!fsData.Visible && !fsIO.Visible && !update.Visible) throw new Exception("由于数据保护设置的原因，没有可执行的数据管理操作！");

            #region 批量更新用
            // ddlValue lists every field as a copy source, behind two fixed entries: "0" for a
            // typed value and "1" for auto-fill; BatchUpdate treats other values as a source field
            // id.
            List<Field> uf = Fields.getFields(tid, false, false);
            ddlValue.DataSource = uf;
            ddlValue.DataTextField = "Name";
            ddlValue.DataValueField = "ID";
            ddlValue.DataBind();
            ddlValue.Items.Insert(0, new ListItem("-自动填充值-", "1"));
            ddlValue.Items.Insert(0, new ListItem("-指定值-", "0"));
            ddlValue.SelectedIndex = 0;
            ddlValue.Style["max-width"] = "150px";
            // The width fits the default entry's text plus 24 px of padding, capped at 150 px.
            ddlValue.Style["width"] = (Util.getStringWidth("-指定值-") + 24) + "px";
            List<int> reFillFields = new List<int>();
            // Formula fields are collected for re-filling and dropped from the target list,
            // together with types that cannot take one typed value, read-only or long fields, and
            // fields outside _Fields(tid).
            uf.RemoveAll(p =>
            {
                if (p.IsFormul) { reFillFields.Add(p.ID); return true; }
                return p.DataType == DataType.Photo || p.DataType == DataType.File || p.DataType == DataType.Query ||
                    p.DataType == DataType.SpecialText || p.DataType == DataType.Formula ||
                    p.IsRichText || p.IfReadOnly || p.ContentLen > 100 || !_Fields(tid).Contains(p) ||
                    p.DataType == DataType.Variable;
            });
            bool admin = mainAllow; //拥有完全权限时可以看到自动填充的字段
            // ViewState ReFill holds the formula field ids only for users with Write power;
            // BatchUpdate's "-1" branch relies on it.
            this.ViewState["ReFill"] = admin && reFillFields.Count > 0 ? reFillFields : null;
            forUpdate.DataSource = uf;
            forUpdate.DataTextField = "Name";
            forUpdate.DataValueField = "ID";
            forUpdate.DataBind();
            // Target "0" means the security level and "-1" means re-fill all auto-fill fields.
            forUpdate.Items.Insert(0, new ListItem("保密级别", "0"));
            if (admin && reFillFields.Count > 0) forUpdate.Items.Add(new ListItem("-自动填充字段-", "-1"));
            forUpdate.SelectedIndex = 0;
            #endregion

            //设置可编辑字段的特殊控件
            SetEditControls(null, null);

            // TempFilter is cleared so a condition must be set again before a filtered update
            // runs.
            cbFilter.Checked = true;
            Session["TempFilter"] = null;
            if (ui.AllowPopHelp("import")) dm.RegisterScript("ShowPopHelp('import',0);");
            dm.Show();
        }

        protected void BatchUpdate(object sender, EventArgs e)
        {
            //获取限定记录条数
            Filter templetFilter = null;
            // With the filter option ticked, Session must hold a Filter for this same templet, or
            // the update is refused.
            if (cbFilter.Checked)//需要符合条件
            {
                templetFilter = Session["TempFilter"] as Filter;
                if (templetFilter == null || templetFilter.TempletID.ToString() != curTempletId.Value)
                    throw new Exception("您勾选了“仅更新符合条件的记录”，但未设置条件！");
            }
            //获取值
            int id = int.Parse(forUpdate.SelectedValue);
            // dest: 0 = typed value, 1 = auto-fill, any other value = id of the source field to
            // copy from.
            int dest = int.Parse(ddlValue.SelectedValue);
            Field uf;
            // Positive ids are real fields; 0 is the security level attribute and -1 re-fills the
            // formula fields.
            if (id > 0) uf = Fields.getFieldById(id);
            else
            {
                int tid = int.Parse(btnUpdate.Attributes["tid"]);
                if (id == 0) uf = Fields.getField(tid, BaseAttribute.SecLevel.ToString());
                else//执行保留字段的重新填充操作
                {
                    List<int> reFillFields = this.ViewState["ReFill"] as List<int>;
                    if (reFillFields == null) throw new Exception("当前没有可更新的自动填充字段！");
                    string actionDone;
                    // Re-fill uses the same optional filter and reports how many records changed
                    // and what was done.
                    int reCount = Data.ReAutoFill(tid, reFillFields, templetFilter, out actionDone);
                    dm.RegisterScript("ShowMsgPop('" + (reCount > 0 ? "成功更新" + reCount + "条记录的" + actionDone + "！" : "执行完毕。没有任何记录被更新。") + "');");
                    return;
                }
            }
            object val = null;
            int count;

            // The security level always takes a typed value, whatever ddlValue shows.
            if (dest == 0 || id == 0)//指定值：需要判断合法性：数字的范围；task取值范围
            {
                switch (uf.DataType)
                {
                    case DataType.Text:
                        // The rich editor's content is used when the field has an editor,
                        // otherwise the trimmed textbox.
                        string text = (uf.DataType == DataType.Text && uf.EnEditor) ? _ck.Text : _tb.Text.Trim();
                        // ContentLen 0 means no limit; with ContentLen 20, a 25-character text is
                        // rejected.
                        if (uf.ContentLen > 0 && text.Length > uf.ContentLen) throw new Exception("输入的内容长度超出了字段限制（" + uf.ContentLen + "）！");
                        if (uf.DataType == DataType.Text && !Comm.IsMatchRule(text, uf.Regex, uf.DataType)) throw new Exception(uf.Name + "字段的输入不符合规范！");
                        val = Util.ReplaceUnprintableChars(text);
                        break;
                    case DataType.Numeric:
                        text = _tb.Text.Trim();
                        // An empty number leaves val null, which the AllowNull check below rejects
                        // for required fields.
                        if (text != "")
                        {
                            if (!Comm.IsMatchRule(text, uf.Regex, uf.DataType)) throw new Exception("输入的数值超出了允许的范围！");
                            try { val = decimal.Parse(text); }
                            catch (Exception) { throw new Exception("输入无效！"); }
                        }
                        break;
                    case DataType.DateTime:
                        if (_tb.Text != "")
                        {
                            if (!Util.TryParseDateTime(_tb.Text, out DateTime dt)) throw new Exception("输入无效！");
                            val = dt;
                        }
                        break;
                    case DataType.SingleList:
                        // With more than five options the value is read from the dropdown,
                        // otherwise from the radio list.
                        if (uf.Options.Count > 5) val = _ddl.SelectedValue;
                        else val = _rbl.SelectedValue;
                        break;
                    case DataType.MultipleList:
                        // Selected values are stored pipe-wrapped, e.g. "|a|b|"; no selection
                        // gives an empty string.
                        text = "|";
                        foreach (ListItem li in _cbl.Items) if (li.Selected) text += li.Value + "|";
                        if (text == "|") text = "";
                        val = text;
                        break;
                    case DataType.YesNo:
                        val = _cb.Checked;
                        break;
                    case DataType.Photo:
                    case DataType.File:
                        // Photo and file values arrive as the postback event argument.
                        val = Request.Form[postEventArgumentID];
                        break;
                    case DataType.HyperLink:
                        string txt = _tbText.Text.Trim(), url = _tbUrl.Text.Trim();
                        if (txt == "" && url == "") val = "";
                        else
                        {
                            if (url == "") throw new Exception("必须输入链接地址！");
                            txt = Util.ReplaceUnprintableChars(txt);
                            // Links are stored as "url|text", and a text without a URL is
                            // rejected.
                            val = url + "|" + txt;
                        }
                        break;
                    case DataType.SpecialText:
                        text = _tb.Text.Trim();
                        ui.ValidateSpecialText(text, (SpecialTexts)uf.Argument, uf.Name, uf.AllowNull);
                        val = text;
                        break;
                    case DataType.Attribute:
                        val = byte.Parse(_ddl.SelectedValue);
                        break;
                    case DataType.Variable:
                        text = _tb.Text.Trim();//取值范围不用验证，系统在设置值的时候会自动验证
                        if (text == "") throw new Exception("该字段必须输入一个值！");
                        // Each variable kind gets its own format check; kinds not listed pass
                        // without one.
                        switch (((VarSetting)uf.Argument).VariableType)
                        {
                            case Variable.UserName:
                                if (Users.getUserInfo(text, false).ID <= 0) throw new Exception("\"" + text + "\"不是一个有效的用户名！");
                                break;
                            case Variable.UserRealName:
                                if (Users.getUserInfo(text, true).ID <= 0) throw new Exception("\"" + text + "\"不是一个有效的用户名或用户实名！");
                                break;
                            case Variable.UserIP:
                                if (!Util.RegexValidate(Util.ValidateType.IP, text)) throw new Exception("\"" + text + "\"不是一个有效的IP地址！");
                                break;
                            case Variable.Now:
                                if (!Util.IsDateTime(text)) throw new Exception("\"" + text + "\"不是一个有效的日期时间值！");
                                break;
                        }
                        val = text;
                        break;
                    default:
                        throw new Exception("意外的数据类型！");
                }
                // Required fields reject null as well as strings that IsDbNullOrNull treats as
                // empty.
                if (!uf.AllowNull)
                {
                    bool empty = false;
                    if (val == null) empty = true;
                    else if (val.GetType() == typeof(string) && Util.IsDbNullOrNull(val)) empty = true;
                    if (empty) throw new Exception("字段“" + uf.Name + "”必须输入！");
                }
                count = Data.BatchUpdate(uf, val, templetFilter, false);
                //文件型字段修改后需转移文件
                if (count > 0 && uf.IsFilePhoto && !Util.IsNullOrEmpty(val))
                {
                    // File values are '|'-separated items of the form "x#name"; only names with no
                    // directory part are moved from Temp into the photo or file folder for the
                    // current database type.
                    string[] items = ((string)val).Split(new char[] { '|' });
                    foreach (string item in items)
                    {
                        string[] its = item.Split('#');
                        if (its.Length == 2 && its[1] == System.IO.Path.GetFileName(its[1].Replace('\\', '/')))
                        {
                            // Files no longer in Temp are skipped.
                            System.IO.FileInfo uploaded = new System.IO.FileInfo(Sys.AppPath + "Temp\\" + its[1]);
                            if (uploaded.Exists) uploaded.MoveTo(Sys.AppPath + (uf.DataType == DataType.Photo ? "UploadPicts\\" : "UploadFiles\\") + Sys.DatabaseType.ToString() + "\\" + its[1]);
                        }
                    }
                }
            }
            else if (dest == 1)//自动填充值
                count = Data.ReAutoFill(uf, templetFilter);
            else count = Data.BatchUpdate(uf, Fields.getFieldById(dest), templetFilter, false);
            // The count drives either a success message with the number or a nothing-changed
            // message.
            string s = count > 0 ? "成功更新" + count + "条记录！" : "执行完毕，未更新任何记录。";
            string script = "ShowMsgPop('" + s + "');";
            // The editor is rebuilt after the async update.
            if (uf.EnEditor) script += "MakeEditor('#" + _ck.ClientID + "', 'Min', 112, false, false);"; //批量更新完成后重新初始化编辑器
            dm.RegisterScript(script);
        }

        protected void ShowPower(object sender, EventArgs e)
        {
            int tid = Convert.ToInt32(curTempletId.Value);
            Templet templet = Templets.getTempletById(tid);
            // A templet that no longer exists closes nothing and opens no pop-up.
            if (templet == null) return;

            //获取权限继承者
            bool allowPowerAs = false;
            List<Templet> temps;
            // Power inheritance is offered only to templets without a workflow, and only from
            // other templets without one.
            if (templet.WorkFlow == null)
            {
                temps = Templets.getTemplets();
                temps.RemoveAll(p => p.WorkFlow != null || p.ID == tid);
                allowPowerAs = temps.Count > 0;
                if (allowPowerAs)
                {
                    ddlPowerFrom.DataSource = temps;
                    ddlPowerFrom.DataTextField = "Name";
                    ddlPowerFrom.DataValueField = "ID";
                    ddlPowerFrom.DataBind();
                    // The inherit option is ticked only when PowerAs is set and that templet is
                    // still in the list.
                    cbPowerAs.Checked = templet.PowerAs != null && Util.TrySetListValue(ddlPowerFrom, templet.PowerAs.Value.ToString());
                }
            }
            powerAs.Visible = allowPowerAs;

            dataOpera.Visible = templet.WorkFlow != null;
            if (templet.WorkFlow != null) ddlDataOpera.SelectedValue = templet.WorkFlow.DataOpera.ToString();
            ddlReadPower.Attributes["onchange"] = "setReadCond();";
            List<Field> uf = Fields.getFields(tid, false, false);
            // Dynamic-type and variable fields cannot be granted as writable fields.
            uf.RemoveAll(f => f.IsDynamicType || f.DataType == DataType.Variable);
            Fields.SortFields(uf, LayoutType.SingleColEdit);
            cblFields.DataSource = uf;
            cblFields.DataTextField = "Name";
            cblFields.DataValueField = "ID";
            cblFields.DataBind();
            // Partial write rights make no sense without fields, so rbSome is disabled then.
            rbSome.Enabled = cblFields.Items.Count > 0;
            divMent.Visible = templet.CommentSetting.Enabled;//是否有备注功能

            // Session Powers holds the per-role dictionary that InitPower edits in memory;
            // ViewState CurrentRole records which role the form currently shows.
            Dictionary<string, TempletPower> powers = Power.getTempletPowers(tid);
            Session["Powers"] = powers;
            this.ViewState["CurrentRole"] = roles.SelectedValue;
            // A null sender tells InitPower there are no edited values to cache yet.
            InitPower(null, null);
            power.Title = templet.Name + " > 权限";
            if (ui.AllowPopHelp("templetpower")) power.RegisterScript("ShowPopHelp('templetpower', 0);");
            power.Show();
        }

        protected void InitPower(object sender, EventArgs e)
        {
            // Without the Session dictionary there is nothing to edit, so an expired session is
            // reported.
            if (Session["Powers"] == null) throw new Exception("会话超时，请重试！");
            string role = roles.SelectedValue;
            // Only real role-change events cache values; calls from ShowPower pass null.
            if (sender != null) CacheCurRolePower(); //当选中一个角色后，将值缓存下来
            Dictionary<string, TempletPower> powers = (Dictionary<string, TempletPower>)Session["Powers"];
            TempletPower power;
            // A role with no entry starts visible with every field writable and is added to the
            // dictionary so later edits are kept.
            if (!powers.TryGetValue(role, out power))
            {
                power = new TempletPower();
                power.WritableAllFields = true;
                power.Visible = true;
                powers.Add(role, power);
            }
            RolePower rp = Power.getRolePower(role);
            // System admins always show full power, and the checkbox is locked below.
            if (rp.SysAdmin) cbFullPower.Checked = true;
            else
            {
                cbFullPower.Checked = power.MainPower == OperatePower.All;
                // Example mappings: ReadPower -1 selects "-1", 15 selects the maximum item, and 3
                // selects "3".
                if (power.ReadPower < 0) ddlReadPower.SelectedValue = "-1";
                else if (power.ReadPower > 10) ddlReadPower.SelectedValue = int.MaxValue.ToString();
                else ddlReadPower.SelectedValue = power.ReadPower.ToString();

                cbReadCond.Checked = power.ReadConditions != null && power.ReadConditions.Count > 0;
                cbEditCond.Checked = power.EditConditions != null && power.EditConditions.Count > 0;
                // Only the first read and edit condition are kept in Session for the condition
                // editors.
                Session["ReadCond"] = cbReadCond.Checked ? power.ReadConditions[0] : null;
                Session["EditCond"] = cbEditCond.Checked ? power.EditConditions[0] : null;
                // No access below Read; All, or Read or more with all fields writable, selects
                // rbAll; e.g. Read with only some fields writable selects rbSome.
                rbNo.Checked = power.MainPower < OperatePower.Read;
                rbAll.Checked = power.MainPower == OperatePower.All
                    || power.MainPower >= OperatePower.Read && power.WritableAllFields;
                rbSome.Checked = !(rbNo.Checked || rbAll.Checked);
                cbProtOthers.Checked = !power.AdminMadeByOther;//将哪个角色的值赋给该控件将马上影响访问权限本身，在保存之前
                foreach (ListItem li in cblFields.Items)
                    li.Selected = power.WritableAllFields || power.WritableFieldIds.Contains(int.Parse(li.Value));
                cbEnAdd.Checked = power.AllowAdd;
                cbReadMent.Checked = power.Comment.Read;
                cbWriteMent.Checked = power.Comment.Write;
                cbAdminMent.Checked = power.Comment.Admin;
                cbHide.Checked = !power.Visible;
            }
            cbFullPower.Enabled = !rp.SysAdmin;
            cbApplyToAll.Checked = false;
            // Records which role the form now shows, so its values can be cached before the next
            // switch.
            this.ViewState["CurrentRole"] = role;
            // The client refreshes which option panels are visible from the new values.
            this.power.RegisterScript("setVisible();");
        }
    }
}
