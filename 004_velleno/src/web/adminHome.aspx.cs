/*
 * Serves an administration home page. On first load it fills in the version, process identity,
 * start time, database type and size, and license state, and it sets up the registration controls;
 * on every request it lists up to three server addresses as links. Event handlers register a code
 * through License, mail feedback with environment details, download an update manifest to
 * Temp/update.xml and show one version's details, and start a background package download. Two
 * static web methods serve page script. getStatis returns counts and folder size as JSON.
 * doUpgrade unpacks a Temp package, merges current web.config values into any new web.config,
 * copies the files over the site and records each stage in Temp/upgrading.txt. Version nodes pass
 * between postbacks through Session["VersionList"], with a reload of the XML file as fallback.
 */
using System;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;
using System.Text;
using System.Threading;
using System.Xml;
using System.IO;
using System.IO.Compression;
using System.Web.Services;
using System.Web.Configuration;
using System.Web.Profile;
using velleno.Utility;
using System.Net;
using System.Web.Script.Serialization;

namespace velleno.web
{
    public partial class adminHome : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// The IsPostBack block runs only on the first request, but the address links below are
        /// rebuilt on every request, because dynamically added controls are not restored on
        /// postback. FeedBack relies on them being present when its event fires.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                //权限检查
                if (!ui.UserContext.RolePower.SysAdmin)
                {
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                }

                smsadmin.Visible = Sys.SmsSetting.Enabled;

                // BuildAt is formatted with the "d" short-date pattern of the current culture.
                lVer.Text = Sys.Version + " （主程序更新于 " + Sys.BuildAt.ToString("d") + "）";
                
                #region AspnetUser
                // Application-pool identities keep their full "IIS APPPOOL\name" form. Any other
                // account keeps only the text after its last backslash, so "HOST\svcuser" becomes
                // "svcuser".
                string identityName = System.Security.Principal.WindowsIdentity.GetCurrent().Name;
                if (!identityName.StartsWith("IIS APPPOOL\\", StringComparison.OrdinalIgnoreCase))
                {
                    identityName = identityName.Split('\\')[identityName.Split('\\').Length - 1];
                }
                lAspnetUser.Text = identityName;
                #endregion

                lStartAt.Text = Sys.StartAt.ToString("g");
                lDbType.Text = Sys.DatabaseType.ToString();

                //显示数据库大小
                if (Sys.DatabaseType != DatabaseType.SQLServer2000)
                {
                    // Any failure here, such as a missing connection string name or an unreachable
                    // server, is swallowed, and lDbType then shows only the type name.
                    try
                    {
                        // One builder parses both connection strings only to read their
                        // InitialCatalog. After the second assignment it holds the SqlDB string,
                        // so both databases are looked up through the SqlDB server connection.
                        Configuration AccessConfig = System.Web.Configuration.WebConfigurationManager.OpenWebConfiguration("~");
                        System.Data.SqlClient.SqlConnectionStringBuilder conn = new System.Data.SqlClient.SqlConnectionStringBuilder(AccessConfig.ConnectionStrings.ConnectionStrings["SqlProviderDB"].ConnectionString);
                        string providerDB = conn.InitialCatalog;
                        conn.ConnectionString = AccessConfig.ConnectionStrings.ConnectionStrings["SqlDB"].ConnectionString;
                        string serverDB = conn.InitialCatalog;
                        Microsoft.SqlServer.Management.Common.ServerConnection sc = new Microsoft.SqlServer.Management.Common.ServerConnection();
                        sc.ConnectionString = conn.ConnectionString;
                        Microsoft.SqlServer.Management.Smo.Server s = new Microsoft.SqlServer.Management.Smo.Server(sc);
                        // SMO reports Database.Size in megabytes, so the sum is scaled to bytes
                        // for FormatSize. For example, 12.5 + 3.5 = 16 MB gives 16777216 bytes.
                        double size = s.Databases[serverDB].Size + s.Databases[providerDB].Size;
                        if (size > 0)
                        {
                            lDbType.Text += "，占用 " + Util.FormatSize((long)(size * 1024 * 1024));
                        }
                    }
                    catch { }
                }

                // The physical path row is shown and filled only when Util.IsLocalRequest accepts
                // the request.
                liPath.Visible = Util.IsLocalRequest(Request);
                if (liPath.Visible)
                {
                    lPath.Text = Server.MapPath(".");
                }

                // 永久注册 keeps the registration area only while the user limit is below
                // int.MaxValue. 免费 shows it, and reads as 未注册, only when a time or record limit is
                // exceeded. Every other type always shows it.
                if (Sys.LicenseType == LicenseType.永久注册)
                {
                    lLicenseType.Text = getLicenseText(Sys.LicenseType, false);
                    regArea.Visible = License.getUserLimit() < int.MaxValue;
                }
                else if (Sys.LicenseType == LicenseType.免费)
                {
                    bool outofLimit = License.OutofTimeLimit() || License.OutofRecordLimit();
                    lLicenseType.Text = getLicenseText(Sys.LicenseType, outofLimit);
                    regArea.Visible = outofLimit;
                }
                else
                {
                    lLicenseType.Text = getLicenseText(Sys.LicenseType, false);
                    regArea.Visible = true;
                }

                if (regArea.Visible)
                {
                    // Every type except 未注册 is offered an upgrade rather than a first
                    // registration.
                    if (Sys.LicenseType != LicenseType.未注册)
                    {
                        regTitle.InnerText = "授权升级：";
                    }

                    // The machine code box is filled only while the registration area is visible.
                    tbMachineCode.Text = License.nlPrdoe();
                }

                // Template text for the feedback box; FeedBack appends diagnostics to whatever the
                // box holds when it is submitted.
                ckFeedBack.Text = "<p>示例软件开发团队：</p>"
                    + "<p>　　</p>"
                    + "<p>　　</p>"
                    + "<p>　　</p>"
                    + "<br />========================================================<br />"
                    + "联 系 人：<br />"
                    + "联系电话：<br />"
                    + "联系邮箱：";

                #region 到 “关于” 标签
                // A ?tab=about query sets the client variable defTab through a startup script.
                if (Request["tab"] == "about")
                {
                    ClientScript.RegisterStartupScript(this.GetType(), "setActive", "defTab = 1;", true);
                }
                #endregion

                #region 是否显示企业信息
                // With Sys.HideCopyright set, the registration link, support, feedback and package
                // links are passed with false to ui.SetVisibility.
                if (Sys.HideCopyright)
                {
                    ui.SetVisibility(false, aReg, support, feedback, liFeedback, urlPackage, lastPackage);
                }
                #endregion
            }

            // i counts the links added; it caps the list and decides whether the fallback label is
            // needed.
            int i = 0;
            //获取ip
            try
            {
                System.Net.IPAddress[] addressList = Dns.GetHostAddresses(Server.MachineName);
                foreach (IPAddress ipa in addressList)
                {
                    string ip = ipa.ToString();
                    if (ip != "127.0.0.1" && ip.Length <= 15 && ip.Length >= 7)
                    {
                        string url = Request.Url.AbsoluteUri.Replace(Request.Url.Host, ip);
                        url = url.Substring(0, url.LastIndexOf("/")) + "/default.aspx";
                        HtmlAnchor a = new HtmlAnchor();
                        a.HRef = a.InnerText = url;
                        a.Target = "_blank";
                        // A separator goes before every link except the first.
                        if (phUrls.Controls.Count > 0)
                        {
                            phUrls.Controls.Add(new LiteralControl("、"));
                        }
                        phUrls.Controls.Add(a);
                        i++;
                        // The loop stops after the third link.
                        if (i > 2)
                        {
                            break;
                        }
                    }
                }
            }
            catch { }

            // i is still 0 when no address qualified or when the lookup threw.
            if (i == 0)
            {
                Label l = new Label();
                l.Text = "[无法读取到服务器有效的IP地址！]";
                l.ForeColor = System.Drawing.Color.Red;
                phUrls.Controls.Add(l);
            }
        }

        /// <summary>
        /// License.rtTn03 maps the entered code to a LicenseType. The four paid types succeed
        /// directly. 免费 succeeds only if neither the time check nor the record check trips. Any
        /// other result leaves succ false, and nothing is saved.
        /// </summary>
        protected void Reg(object sender, EventArgs e)
        {
            string regCode = tbRegCode.Text.Trim();
            LicenseType type = License.rtTn03(regCode);
            bool succ = false;
            bool changed = false;
            
            switch (type)
            {
                case LicenseType.标准版注册:
                case LicenseType.企业版注册:
                case LicenseType.永久个人注册:
                case LicenseType.永久注册:
                    succ = true;
                    break;
                case LicenseType.免费:
                    //最低使用时间保证 && 最低使用数量保证
                    bool outofTime = DateTime.Now <= Sys.RegTime || (DateTime.Now > Sys.RegTime.AddDays(90) && Sys.RegTime > Time.MinTime);
                    changed = outofTime || License.OutofRecordLimit(2000);
                    succ = !changed;
                    break;
            }
            if (succ)
            {
                // Saving resets RegTime to now, which restarts the 90-day window checked above for
                // later free codes.
                Sys.LicenseType = type;
                Sys.RegCode = regCode;
                Sys.RegTime = DateTime.Now;
                Sys.Save();

                lLicenseType.Text = getLicenseText(type, changed);

                // The area stays in upgrade mode unless the type is 永久注册 or 免费 with a user limit
                // of int.MaxValue; a 标准版注册 code always stays upgradable.
                if ((type != LicenseType.永久注册 && type != LicenseType.免费) || License.getUserLimit() < int.MaxValue)
                {
                    regTitle.InnerText = "授权升级：";
                    tbRegCode.Text = "";
                    btnReg.Text = "升级";
                }
                else
                {
                    regArea.Visible = false;
                }
            }

            #region 获取允许升级的版本
            // The handler passes its own sender so that, when it is btnReg, VersionChanged shows a
            // plain check-for-updates link instead of an error.
            VersionChanged(sender, null);
            #endregion

            #region 脚本
            string msg = succ ? "系统注册成功！" : "注册码无效！";
            // The script refreshes the counters through the getStatis page method and then alerts
            // the result.
            ScriptManager.RegisterStartupScript(about, this.GetType(), "RegMsg", "PageMethods.getStatis(gotStats);alert('" + msg + "');", true);
            #endregion
        }

        #region 授权类型
        /// <summary>
        /// 免费 and 永久注册 share one text, which outofLimit turns into 未注册. Any unlisted value throws.
        /// </summary>
        private string getLicenseText(LicenseType licenseType, bool outofLimit)
        {
            switch (licenseType)
            {
                case LicenseType.未注册:
                    return "未注册";

                case LicenseType.标准版注册:
                    return "已注册（标准版）";

                case LicenseType.企业版注册:
                    return "已注册（企业版）";

                case LicenseType.永久个人注册:
                    return "已注册（个人版）";

                case LicenseType.免费:
                case LicenseType.永久注册:
                    return outofLimit ? "未注册" : "已注册（旗舰版）";

                default:
                    throw new Exception("意外的授权类型：" + Sys.LicenseType.ToString());
            }
        }
        #endregion

        #region 用户反馈
        /// <summary>
        /// Builds the mail body from the current box text plus one diagnostic line each, every line
        /// ending in &lt;br /&gt; to match the template's markup.
        /// </summary>
        protected void FeedBack(object sender, EventArgs e)
        {
            StringBuilder sb = new StringBuilder(ckFeedBack.Text);
            sb.AppendLine("========================================================<br />");
            sb.AppendLine("操作系统：" + Environment.OSVersion.ToString() + "<br />");
            sb.AppendLine("进程用户：" + Environment.UserName + "<br />");
            sb.AppendLine("浏 览 器：" + Request.UserAgent + "<br />");
            sb.AppendLine("系统名称：" + Sys.OrgName + Sys.SysName + "<br />");
            sb.AppendLine("系统版本：" + Sys.Version + "<br />");
            sb.AppendLine("物理路径：" + Request.PhysicalApplicationPath + "<br />");
            sb.AppendLine("数据库类型：" + Sys.DatabaseType.ToString() + "<br />");
            sb.AppendLine("注册状态：" + Sys.LicenseType.ToString() + "<br />");
            sb.AppendLine("登录用户：" + User.Identity.Name + "<br />");
            // The first network link built in Page_Load is preferred; when none exists, the
            // placeholder holds the red label and the request URL is used instead.
            if (phUrls.Controls.Count > 0 && phUrls.Controls[0] is HtmlAnchor)
            {
                sb.AppendLine("从网络访问的地址：" + ((HtmlAnchor)phUrls.Controls[0]).HRef + "<br />");
            }
            else
            {
                sb.AppendLine("登录地址：" + Request.Url.ToString() + "<br />");
            }
            sb.AppendLine("提交时间：" + DateTime.Now.ToString() + "<br />");

            string msg;
            try
            {
                // The string returned by SendMail becomes the alert text; an exception turns into
                // a failure message with its Message.
                MailTask mail = new MailTask("feedback@mail.example", sb.ToString(), Sys.OrgName + Sys.SysName + "用户反馈", "用户反馈", null, false, true);
                msg = mail.SendMail();
            }
            catch (Exception ex)
            {
                msg = "提交失败：" + ex.Message;
            }
            // msg can carry quotes from exception text, so it is encoded before being placed
            // inside the alert literal.
            ScriptManager.RegisterStartupScript(upFeedBack, this.GetType(), "Prompt", "alert('" + HttpUtility.JavaScriptStringEncode(msg) + "');", true);
        }
        #endregion

        #region 获取状态
        /// <summary>
        /// Static page method called from client script through PageMethods, so it has no page
        /// instance and resolves paths through HttpContext.Current. It returns a two-element JSON
        /// array: an HTML summary and the formatted folder size.
        /// </summary>
        [WebMethod]
        public static string getStatis()
        {
            int uCount = Users.getUserCount();
            // With DateTime.Now as the cutoff, every anonymous profile last active before this
            // moment is counted.
            int anonyCount = ProfileManager.GetAllInactiveProfiles(ProfileAuthenticationOption.Anonymous, DateTime.Now).Count;
            string msg = uCount + "个注册用户，";
            if (anonyCount > 0)
            {
                msg += anonyCount + "个<a href='#' onclick='return What(\"anonyUser\");'>匿名用户</a>，";
            }

            msg += Templets.getTempletCount() + "个模板，" + Comm.getRecordCount() + "条记录";

            // MapPath(".") resolves to the directory of the current request, whose total size is
            // reported.
            long size = Util.getFolderSize(new DirectoryInfo(HttpContext.Current.Server.MapPath(".")));
            string strSize = Util.FormatSize(size);

            string[] r = new string[] { msg, strSize };
            return Util.JsonSerialiaze(r);
        }
        #endregion

        #region 获取更新信息
        /// <summary>
        /// Any earlier upgrade status file is removed before the check. The manifest comes from the
        /// UpdateUrl app setting when present, otherwise from the built-in address.
        /// </summary>
        protected void getUpdateInfo(object sender, EventArgs e)
        {
            File.Delete(Sys.AppPath + "Temp\\upgrading.txt");
            string updateUrl = System.Configuration.ConfigurationManager.AppSettings["UpdateUrl"];
            if (string.IsNullOrEmpty(updateUrl))
            {
                updateUrl = "http://updates.example/download/update.xml";
            }
            string xmlPath = Server.MapPath("~/Temp/update.xml");
            // If the download fails, the checking element stays visible with a retry link and the
            // version controls are hidden.
            bool getUpdateVersions = ui.DownloadFile(updateUrl, xmlPath, new DownloadStatus());
            checking.Visible = !getUpdateVersions;
            ui.SetVisibility(getUpdateVersions, spanVers, verInfo, btnUpgrade);
            if (getUpdateVersions)
            {
                XmlDocument doc = new XmlDocument();
                // With no resolver, DTDs or external references in the downloaded manifest are not
                // fetched.
                doc.XmlResolver = null;
                doc.Load(xmlPath);
                XmlNodeList nodes = doc.GetElementsByTagName("Version");
                // The node list is kept in Session so that VersionChanged on later postbacks can
                // skip reloading the file.
                Session["VersionList"] = nodes;

                ddlVers.Items.Clear();
                foreach (XmlNode u in nodes)
                {
                    XmlElement ue = (XmlElement)u;
                    string value = ue.GetAttribute("Value");
                    // Each Version element's Value attribute is the item value, and its text
                    // carries a "V" prefix, so Value="3.2" lists as "V3.2".
                    ddlVers.Items.Add(new ListItem("V" + value, value));
                }
                if (ddlVers.Items.Count > 0)
                {
                    // The first item is selected by default, so its details are shown immediately.
                    VersionChanged(null, null);
                }
                else
                {
                    checking.Visible = true;
                    ui.SetVisibility(false, spanVers, verInfo, btnUpgrade);
                    checking.InnerHtml = "<span class='red'>解析版本信息失败！</span> <a href='###' onclick='reTry();'>重试</a>";
                }
            }
            else
            {
                checking.InnerHtml = "<span class='red'>连接服务器失败！</span> <a href='###' onclick='reTry();'>重试</a>";
            }
        }

        /// <summary>
        /// Registers tryFitParent() as a startup script on the sender control, so it runs after
        /// that control's partial postback.
        /// </summary>
        protected void AddScript(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(sender as Control, this.GetType(), "tryFitParent", "tryFitParent();", true);
        }
        #endregion

        #region 切换版本
        /// <summary>
        /// Looks up the Version element whose Value equals the selected item, using the Session
        /// list or, if the session lost it, Temp/update.xml. When nothing matches, it hides the
        /// details and shows a link whose text depends on the caller.
        /// </summary>
        protected void VersionChanged(object sender, EventArgs e)
        {
            XmlElement version = null;
            XmlNodeList nodes = null;
            if (Session["VersionList"] != null)
            {
                nodes = (XmlNodeList)Session["VersionList"];
            }
            else
            {
                string xmlPath = Server.MapPath("~/Temp/update.xml");
                if (File.Exists(xmlPath))
                {
                    XmlDocument doc = new XmlDocument();
                    doc.XmlResolver = null;
                    doc.Load(xmlPath);
                    nodes = doc.GetElementsByTagName("Version");
                }
            }

            if (nodes != null)
            {
                foreach (XmlNode u in nodes)
                {
                    XmlElement ue = (XmlElement)u;
                    if (ue.GetAttribute("Value") == ddlVers.SelectedValue)
                    {
                        version = ue;
                        break;
                    }
                }
            }

            if (version == null)
            {
                checking.Visible = true;
                ui.SetVisibility(false, spanVers, verInfo, btnUpgrade);
                if (sender == btnReg)
                {
                    checking.InnerHtml = "<a href='###' onclick='reTry();'>检查更新</a>";
                }
                else
                {
                    checking.InnerHtml = "<span class='red'>获取版本信息失败！</span> <a href='###' onclick='reTry();'>重试</a>";
                }
                return;
            }

            string packageUrl = version.GetAttribute("PackageUrl");
            string fileSize = version.GetAttribute("Size");
            string releaseTime = version.GetAttribute("ReleaseTime");
            // Each Version element must contain a ChangeLog child, otherwise this line throws;
            // Prompt is optional.
            string changeLog = version.GetElementsByTagName("ChangeLog")[0].InnerText;
            string promptMsg = null;
            nodes = version.GetElementsByTagName("Prompt");
            if (nodes.Count > 0)
            {
                promptMsg = nodes[0].InnerText;
            }

            #region 更新内容
            releaseAt.InnerText = releaseTime;
            urlPackage.HRef = packageUrl;
            urlPackage.Title = "点击下载该更新包（" + fileSize + " MB）";
            urlPackage.InnerText = ddlVers.SelectedItem.Text;
            // The change log is split on CR and LF with empty pieces dropped, and each trimmed
            // non-blank line becomes an li. For example, "a\r\n b" yields "a" and "b".
            string[] logs = changeLog.Split(new char[] { '\n', '\r' }, StringSplitOptions.RemoveEmptyEntries);
            foreach (string log in logs)
            {
                string p = log.Trim();
                if (!string.IsNullOrEmpty(p))
                {
                    HtmlGenericControl li = new HtmlGenericControl("li");
                    li.InnerHtml = p;
                    changeList.Controls.Add(li);
                }
            }
            #endregion

            #region 提示
            // The prompt block is visible only when the Version element has non-empty Prompt text.
            prompt.Visible = !string.IsNullOrEmpty(promptMsg);
            if (!string.IsNullOrEmpty(promptMsg))
            {
                prompt.InnerHtml = "<img src='images/info.gif' /> " + promptMsg;
            }
            #endregion
        }

        #endregion

        #region 后台线程程序(调用Web方法)
        /// <summary>
        /// The package is downloaded to Temp/UpdatePackage.zip on a separate thread, so the request
        /// returns at once. The same DownloadStatus instance is stored in Session under
        /// DownloadPackageStatus, where later requests in the session can read it.
        /// </summary>
        protected void toGetPackage(object sender, EventArgs e)
        {
            string package = Server.MapPath("~/Temp/UpdatePackage.zip");
            DownloadStatus status = new DownloadStatus();
            Session["DownloadPackageStatus"] = status;
            new Thread(delegate()
            {
                ui.DownloadFile(urlPackage.HRef, package, status);
            }).Start();

            // The version details are rebuilt so the update panel's response still shows them.
            VersionChanged(null, null);
            ScriptManager.RegisterStartupScript(upUpgrade, this.GetType(), "noti", "getUpgradeStatus();", true);
        }
        #endregion

        #region 升级
        /// <summary>
        /// Reports its outcome only through the status file: "0" in demo or development mode, "1"
        /// or "9" on success, and the error text otherwise. An empty package argument means the
        /// default Temp/UpdatePackage.zip; any other name is resolved under Temp and accepted only
        /// if its full path stays inside Temp.
        /// </summary>
        [WebMethod]
        public static void doUpgrade(string package)
        {
            if (Sys.IsDemo || Sys.IsDeveloping)
            {
                WriteUpgradeStatus("0");
                return;
            }

            // With no name given, respolines also guarantees that isUpgrade stays true.
            bool respolines = string.IsNullOrEmpty(package);
            bool isUpgrade = true;
            bool succed = true;
            bool inTempDir = true;
            #region 升级程序
            if (respolines)
            {
                package = HttpContext.Current.Server.MapPath("~/Temp/UpdatePackage.zip");
            }
            else
            {
                string tempDir = Path.GetFullPath(HttpContext.Current.Server.MapPath("~/Temp/"));
                // The trailing separator stops the prefix test from matching a sibling folder, so
                // C:\site\Temp\ does not accept C:\site\Temp2\x.zip.
                if (!tempDir.EndsWith(Path.DirectorySeparatorChar.ToString()))
                {
                    tempDir += Path.DirectorySeparatorChar;
                }
                package = Path.GetFullPath(HttpContext.Current.Server.MapPath("~/Temp/" + package));
                // A name like "..\web.config" resolves outside Temp, so inTempDir becomes false
                // and the failure message is written.
                inTempDir = package.StartsWith(tempDir, StringComparison.OrdinalIgnoreCase);
            }
            string baseDir = HttpContext.Current.Server.MapPath("~/");
            string unzipDir = baseDir + "Temp\\UnZip\\";
            FileInfo fileInfo = new FileInfo(package);
            string msg;
            if (inTempDir && fileInfo.Exists)
            {
                try
                {
                    WriteUpgradeStatus("正在解压更新包");
                    // The old unzip folder is removed first, so leftovers from an earlier package
                    // are not copied.
                    if (Directory.Exists(unzipDir))
                    {
                        Directory.Delete(unzipDir, true);
                    }
                    ZipClass.UnZip(package, unzipDir);

                    #region 未包含模板则不覆盖模板文件
                    // A named package with neither an App_Themes nor a js folder counts as a
                    // non-template update. Logo preservation is then skipped and the final status
                    // is "9".
                    if (!respolines && !Directory.Exists(unzipDir + "App_Themes") && !Directory.Exists(unzipDir + "js"))
                    {
                        isUpgrade = false;   //不升级模板
                    }
                    #endregion

                    #region 包含web.config则更新web.config
                    // When the package carries a web.config, its structure is kept but values are
                    // copied in from the running site's configuration.
                    string NewWebConfigPath = unzipDir + "web.config";
                    bool hasWebConfig = File.Exists(NewWebConfigPath);
                    //处理 web.config
                    if (hasWebConfig)
                    {
                        WriteUpgradeStatus("正在更新配置文件");
                        Configuration AccessConfig = System.Web.Configuration.WebConfigurationManager.OpenWebConfiguration("~");
                        XmlDocument doc = new XmlDocument();
                        doc.XmlResolver = null;
                        doc.Load(NewWebConfigPath);

                        #region dataConfiguration defaultDatabase
                        // The dataConfiguration, connectionStrings and appSettings lookups sit
                        // outside any inner try. A package web.config lacking one of them aborts
                        // the whole upgrade through the outer catch.
                        XmlElement node = (XmlElement)doc.GetElementsByTagName("dataConfiguration")[0];
                        node.SetAttribute("defaultDatabase", (string)AccessConfig.GetSection("dataConfiguration").
                            ElementInformation.Properties["defaultDatabase"].Value);
                        #endregion

                        #region connectionStrings connectionString
                        node = (XmlElement)doc.GetElementsByTagName("connectionStrings")[0];
                        foreach (XmlNode item in node.GetElementsByTagName("add"))
                        {
                            try
                            {
                                node = (XmlElement)item;
                                // Each entry has its own try, so a name absent from the current
                                // configuration keeps the package's value.
                                node.SetAttribute("connectionString", AccessConfig.ConnectionStrings.ConnectionStrings[node.Attributes["name"].Value].ConnectionString);
                            }
                            catch { }
                        }
                        #endregion

                        #region appSettings
                        node = (XmlElement)doc.GetElementsByTagName("appSettings")[0];
                        XmlNodeList appSettings = node.GetElementsByTagName("add");
                        foreach (XmlNode item in appSettings)
                        {
                            try
                            {
                                node = (XmlElement)item;
                                // Keys unknown to the current configuration likewise keep the
                                // package's value.
                                node.SetAttribute("value", AccessConfig.AppSettings.Settings[node.Attributes["key"].Value].Value);
                            }
                            catch { }
                        }
                        // HideCR and SmsContentLog are appended by cloning the first add element.
                        // If there is none, the inner catch skips the addition.
                        if (AccessConfig.AppSettings.Settings["HideCR"] != null)
                        {
                            try
                            {
                                node = (XmlElement)appSettings[0].Clone();
                                node.SetAttribute("key", "HideCR");
                                node.SetAttribute("value", AccessConfig.AppSettings.Settings["HideCR"].Value);
                                doc.GetElementsByTagName("appSettings")[0].AppendChild(node);
                            }
                            catch { }
                        }
                        if (AccessConfig.AppSettings.Settings["SmsContentLog"] != null)
                        {
                            try
                            {
                                node = (XmlElement)appSettings[0].Clone();
                                node.SetAttribute("key", "SmsContentLog");
                                node.SetAttribute("value", AccessConfig.AppSettings.Settings["SmsContentLog"].Value);
                                doc.GetElementsByTagName("appSettings")[0].AppendChild(node);
                            }
                            catch { }
                        }
                        #endregion

                        #region authentication name
                        try
                        {
                            System.Web.Configuration.AuthenticationSection sec = (System.Web.Configuration.AuthenticationSection)AccessConfig.GetSection("system.web/authentication");
                            node = (XmlElement)doc.GetElementsByTagName("forms")[0];
                            node.SetAttribute("name", sec.Forms.Name);
                        }
                        catch { }
                        #endregion

                        #region roleManager defaultProvider
                        // One try covers the provider defaults, httpRuntime and requestLimits, so
                        // the first failure skips every later setting in the block.
                        try
                        {
                            node = (XmlElement)doc.GetElementsByTagName("roleManager")[0];
                            node.SetAttribute("defaultProvider", ((System.Web.Configuration.RoleManagerSection)
                                AccessConfig.GetSection("system.web/roleManager")).DefaultProvider);

                            node = (XmlElement)doc.GetElementsByTagName("profile")[0];
                            node.SetAttribute("defaultProvider", ((System.Web.Configuration.ProfileSection)
                                AccessConfig.GetSection("system.web/profile")).DefaultProvider);

                            node = (XmlElement)doc.GetElementsByTagName("membership")[0];
                            node.SetAttribute("defaultProvider", ((System.Web.Configuration.MembershipSection)
                                AccessConfig.GetSection("system.web/membership")).DefaultProvider);

                            #region httpRuntime executionTimeout 和 MaxRequestLength和MaxAllowedContentLength
                            node = (XmlElement)doc.GetElementsByTagName("httpRuntime")[0];
                            System.Web.Configuration.HttpRuntimeSection conf = (System.Web.Configuration.HttpRuntimeSection)AccessConfig.GetSection("system.web/httpRuntime");
                            // The timeout is written in seconds, so 00:30:00 becomes "1800".
                            node.SetAttribute("executionTimeout", conf.ExecutionTimeout.TotalSeconds.ToString());
                            node.SetAttribute("maxRequestLength", conf.MaxRequestLength.ToString());

                            node = (XmlElement)doc.GetElementsByTagName("requestLimits")[0];
                            // maxAllowedContentLength is read as text from the raw XML of
                            // system.webServer.
                            ConfigurationSection section = AccessConfig.GetSection("system.webServer");
                            XmlDocument testDoc = new XmlDocument();
                            testDoc.LoadXml(section.SectionInformation.GetRawXml());
                            XmlElement testNode = (XmlElement)testDoc.GetElementsByTagName("requestLimits")[0];
                            node.SetAttribute("maxAllowedContentLength", testNode.GetAttribute("maxAllowedContentLength"));
                            #endregion
                        }
                        catch { }
                        #endregion

                        // The merged file replaces the package copy, so CopyFiles puts it in
                        // place.
                        doc.Save(NewWebConfigPath);
                    }
                    #endregion

                    WriteUpgradeStatus("正在复制文件");
                    #region 保留原有的标志图片
                    // For each listed image the package also contains, the site's current file
                    // overwrites the package copy, so existing images survive the copy.
                    if (isUpgrade)
                    {
                        string[] mts = {
                           "images\\logo.png",
                           "App_Themes\\Default\\images\\login_key.png",
                           "App_Themes\\Gray\\images\\login_key.png",
                        };
                        foreach (string mt in mts)
                        {
                            if (File.Exists(unzipDir + mt))
                            {
                                File.Copy(baseDir + mt, unzipDir + mt, true);
                            }
                        }
                    }

                    //清除bin目录下的历史遗留文件
                    if (hasWebConfig && Directory.Exists(unzipDir + "bin"))
                        Util.DeleteFolder(baseDir + "bin\\", false);
                    #endregion

                    // The unpacked tree is copied over the site root.
                    Util.CopyFiles(unzipDir, baseDir, true, true);
                    msg = "更新成功！";
                }
                catch (Exception ex)
                {
                    // The full exception goes to the system log, and only its Message reaches the
                    // status file.
                    Users.SystemLog("升级错误：" + Environment.NewLine + ex.ToString());
                    succed = false;
                    msg = ex.Message;
                }
                finally
                {
                    // In both the success and failure paths, the package file and the unzip folder
                    // are removed afterwards.
                    fileInfo.Delete();
                    Util.DeleteFolder(unzipDir, false);
                }
            }
            else
            {
                succed = false;
                msg = "获取更新文件包失败！";
            }
            #endregion

            if (succed)
            {
                Users.OperaLog("系统升级");

                if (!isUpgrade)
                {
                    WriteUpgradeStatus("9");
                }
                else
                {
                    WriteUpgradeStatus("1");
                }
            }
            else
            {
                WriteUpgradeStatus(msg);
            }
        }

        /// <summary>
        /// The status file is overwritten rather than appended, so it holds only the latest stage
        /// or the final result.
        /// </summary>
        private static void WriteUpgradeStatus(string msg)
        {
            string statusFilePath = Path.Combine(Sys.AppPath, "Temp\\upgrading.txt");
            using (StreamWriter fs = new StreamWriter(statusFilePath, false, Encoding.GetEncoding("UTF-8")))
            {
                fs.Write(msg);
            }
        }

        #endregion
    }
}
