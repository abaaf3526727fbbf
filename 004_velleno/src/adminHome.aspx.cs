/*
 * Renders the administrator home page, which shows the version, process account, database type and
 * size, license state and the server's reachable addresses, and drives registration and online
 * upgrade. On first load, Page_Load fills the labels and decides whether the registration area
 * shows. Reg validates a code through Data.ProcessByID, saves it to Sys, and reuses getLicenseText
 * and VersionChanged to refresh the page. getUpdateInfo fetches an update manifest into
 * Temp/update.xml and caches its Version nodes in session, and VersionChanged renders the selected
 * entry. toGetPackage downloads the package on a background thread whose DownloadStatus is kept in
 * session. The static doUpgrade unzips, merges and copies the package, reporting progress through
 * Temp/upgrading.txt, which getUpdateInfo deletes before each check.
 */
using System;
using System.Text;
using System.IO;
using System.Xml;
using System.Configuration;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Configuration;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using Microsoft.SqlServer.Management.Common;
using Microsoft.SqlServer.Management.Smo;
using System.Net;
using System.Threading;
using System.Data.SqlClient;
using velleno.Model;

namespace velleno
{
    public partial class adminHome : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                if (!ui.My.RolePower.SysAdmin) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

                lVer.Text = Sys.Version + "， 更新于 " + Sys.BuildAt.ToString("yyyy-M-d");

                // A pool identity such as "IIS APPPOOL\DefaultAppPool" is shown whole; any other
                // account, such as "HOST\svc", is cut to its last segment, "svc", dropping the
                // machine or domain prefix.
                string id = System.Security.Principal.WindowsIdentity.GetCurrent().Name;
                if (!id.StartsWith("IIS APPPOOL\\", StringComparison.OrdinalIgnoreCase))
                {
                    string[] sa = id.Split('\\');
                    id = sa[sa.Length - 1];
                }
                lAspnetUser.Text = id;

                lStartAt.Text = Sys.StartAt.ToString("g");

                lDbType.Text = Sys.DatabaseType.ToString();
                if (!Sys.IsAccess)
                {                    
                    try
                    {
                        // One builder is reused: it is first parsed from SqlProviderDB only to
                        // read that catalog name, then reloaded with SqlDB, so the SMO connection
                        // below goes to the SqlDB server and reads both databases there.
                        System.Configuration.Configuration config = WebConfigurationManager.OpenWebConfiguration("~");
                        SqlConnectionStringBuilder cnStringBuilder = new SqlConnectionStringBuilder(config.ConnectionStrings.ConnectionStrings["SqlProviderDB"].ConnectionString);
                        string providerDB = cnStringBuilder.InitialCatalog;
                        cnStringBuilder.ConnectionString = config.ConnectionStrings.ConnectionStrings["SqlDB"].ConnectionString;
                        string appDB = cnStringBuilder.InitialCatalog;
                        ServerConnection cn = new ServerConnection();
                        cn.ConnectionString = cnStringBuilder.ConnectionString;
                        Server server = new Server(cn);
                        // SMO reports Database.Size in megabytes, so the sum is scaled to bytes;
                        // 12.5 + 3.5 = 16 MB becomes 16777216 bytes for FormatSize. Any failure,
                        // such as a missing connection string, no permission or an SMO error, is
                        // swallowed, and the label keeps just the type name.
                        double size = server.Databases[appDB].Size + server.Databases[providerDB].Size;
                        if (size > 0)
                        {
                            lDbType.Text += "，占用 " + Util.FormatSize((long)(size*1024*1024));
                        }
                    }
                    catch
                    {
                    }
                }
                
                // The physical path is revealed only when Util.IsLocalRequest accepts the request.
                liPath.Visible = Util.IsLocalRequest(Request);
                if (liPath.Visible) lPath.Text = Server.MapPath(".");

                if (Sys.LicenseType == RightType.Best)
                {
                    lLicenseType.Text = this.getLicenseText(Sys.LicenseType, false);
                    // For the Best license, the area stays open when either getTouts returns less
                    // than int.MaxValue or getRightTime returns a date below DateTime.MaxValue;
                    // getLicenseText likewise treats DateTime.MaxValue as having no expiry to
                    // show.
                    regArea.Visible = Data.getTouts() < int.MaxValue || Data.getRightTime() < DateTime.MaxValue;
                }
                else if (Sys.LicenseType == RightType.Middle)
                {
                    // The same out-of-limit flag both makes getLicenseText report the Middle
                    // license as unregistered and opens the registration area.
                    bool outofLimit = Data.RightExpired() || Data.RightRout();
                    lLicenseType.Text = this.getLicenseText(Sys.LicenseType, outofLimit);
                    regArea.Visible = outofLimit;
                }
                else
                {
                    lLicenseType.Text = this.getLicenseText(Sys.LicenseType, false);
                    regArea.Visible = true;
                }

                if (regArea.Visible)
                {
                    // The Base license keeps the default title; every other type is offered an
                    // upgrade, and the machine code is filled in for the user to quote.
                    if (Sys.LicenseType != RightType.Base) regTitle.InnerText = "授权升级：";
                    tbMachineCode.Text = Data.getOrignId();
                }
                
                // The query string tab=about sets the client variable defTab to 1 when the page
                // starts.
                if (Request["tab"] == "about") ClientScript.RegisterStartupScript(this.GetType(), "setActive", "defTab = 1;", true);

                if (Sys.HideCopyright) ui.SetVisible(false, this.aReg, this.urlPackage, this.lastPackage, this.fb);
            }

            // This part runs on postbacks too, because controls added to phUrls at run time are
            // not kept between requests and must be rebuilt; demo installs skip it and hide the
            // block.
            if (Sys.IsDemo)
            {
                urls.Visible = false;
                return;
            }

            int i = 0;
            try
            {
                foreach (IPAddress ip in Dns.GetHostAddresses(Server.MachineName))
                {
                    string ipStr = ip.ToString();
                    if (ipStr != "127.0.0.1" && ipStr.Length <= 15 && ipStr.Length >= 7)
                    {
                        string url = Request.Url.AbsoluteUri.Replace(Request.Url.Host, ipStr);
                        url = url.Substring(0, url.LastIndexOf("/"));

                        HtmlAnchor a = new HtmlAnchor();
                        a.HRef = a.InnerText = url;
                        a.Target = "_blank";
                        if (phUrls.Controls.Count > 0) phUrls.Controls.Add(new LiteralControl("、"));
                        phUrls.Controls.Add(a);

                        i = i + 1;
                        // The counter rises after each link is added, so the loop stops once three
                        // addresses are listed.
                        if (i > 2) break;
                    }
                }
            }
            catch
            {
            }
            // i stays 0 when DNS lookup throws (the exception is swallowed) or when no address
            // qualifies; a red notice then replaces the list.
            if (i == 0)
            {
                Label tip = new Label();
                tip.Text = "[无法获取服务器IP地址！]";
                tip.ForeColor = System.Drawing.Color.Red;
                phUrls.Controls.Add(tip);
            }
        }

        #region 注册
        /// <summary>
        /// Data.ProcessByID turns the entered code into a license type. Compact, Reserved, Normal
        /// and Best are accepted at once, Middle is accepted only while within its limit, and
        /// anything else, including Base, leaves ok false.
        /// </summary>
        protected void Reg(object sender, EventArgs e)
        {
            string regCode = this.tbRegCode.Text.Trim();
            RightType licenseType = Data.ProcessByID(regCode);
            bool ok = false;
            bool outOfLimit = false;
            switch (licenseType)
            {
                case RightType.Compact:
                case RightType.Reserved:
                case RightType.Normal:
                case RightType.Best:
                    ok = true;
                    break;
                case RightType.Middle:
                    // Because && binds tighter than ||, RightRout(2002) alone can reject the code.
                    // Otherwise the code is rejected only when the current license is already
                    // Middle and its RegTime lies in the future, or lies more than 91 days back
                    // while being later than Time.MinTime. A RegTime 100 days old is rejected; one
                    // 30 days old passes.
                    outOfLimit = Sys.LicenseType == RightType.Middle 
                        && (DateTime.Now <= Sys.RegTime || DateTime.Now > Sys.RegTime.AddDays(91) && Sys.RegTime > Time.MinTime)
                        || Data.RightRout(2002);
                    ok = !outOfLimit;
                    break;
            }
            if (ok)
            {
                // The values are saved before the display changes; RegTime becomes now, which
                // restarts the 91-day window checked above.
                Sys.LicenseType = licenseType;
                Sys.RegCode = regCode;
                Sys.RegTime = DateTime.Now;
                Sys.Save();
                
                this.lLicenseType.Text = this.getLicenseText(licenseType, outOfLimit);
                // Parsed as (not Best and not Middle) or getTouts below int.MaxValue. When it
                // holds, the form stays open as an upgrade form; an unlimited Best or Middle
                // license hides the area instead.
                if (licenseType != RightType.Best && licenseType != RightType.Middle || Data.getTouts() < int.MaxValue)
                {
                    this.regTitle.InnerText = "授权升级：";
                    this.tbRegCode.Text = "";
                    this.btnReg.Text = "升级";
                }
                else
                {
                    this.regArea.Visible = false;
                }
            }

            // Passing btnReg as the sender makes VersionChanged show a plain "check for updates"
            // link, rather than an error, when no version data is loaded.
            VersionChanged(sender, null);

            // The script calls the getStatis page method with the client callback gotStats, then
            // alerts success or an invalid code. It is registered on the about control so that it
            // runs after that partial update.
            string js = "PageMethods.getStatis(gotStats);alert('" + (ok ? "系统注册成功！" : "注册码无效！") + "');";
            ScriptManager.RegisterStartupScript(this.about, this.GetType(), "RegMsg", js, true);
        }

        /// <summary>
        /// For Compact, Reserved, Normal and Best, a real expiry from getRightTime is appended as
        /// "，yyyy年M月d日到期". The edition name is swapped for the expired text once that date has
        /// passed, and DateTime.MaxValue means no date is shown.
        /// </summary>
        private string getLicenseText(RightType licenseType, bool outofLimit)
        {
            DateTime dt;
            switch (licenseType)
            {
                case RightType.Base:
                    return "未注册";
                case RightType.Compact:
                    dt = Data.getRightTime();
                    if (dt == DateTime.MaxValue) return "标准版";
                    return (dt < DateTime.Now ? "授权已过期" : "标准版") + dt.ToString("，yyyy年M月d日到期");
                case RightType.Reserved:
                    dt = Data.getRightTime();
                    if (dt == DateTime.MaxValue) return "企业版";
                    return (dt < DateTime.Now ? "授权已过期" : "企业版") + dt.ToString("，yyyy年M月d日到期");
                case RightType.Normal:
                    dt = Data.getRightTime();
                    if (dt == DateTime.MaxValue) return "个人版";
                    return (dt < DateTime.Now ? "授权已过期" : "个人版") + dt.ToString("，yyyy年M月d日到期");
                case RightType.Best:
                    if (outofLimit) return "未注册";
                    dt = Data.getRightTime();
                    if (dt == DateTime.MaxValue) return "旗舰版";
                    return (dt < DateTime.Now ? "授权已过期" : "旗舰版") + dt.ToString("，yyyy年M月d日到期");
                case RightType.Middle:
                    // When within its limit, the Middle edition name depends on the database:
                    // Access installs show the standard name and others show the flagship name.
                    if (outofLimit) return "未注册";

                    if (Sys.IsAccess) return "标准版";
                    else return "旗舰版";
                default:
                    // Any type without a case here throws, so a new RightType value needs a
                    // matching case.
                    throw new System.Exception("意外的授权类型：" + Sys.LicenseType);
            }
        }
        #endregion

        #region 统计信息
        /// <summary>
        /// This is a page method reached from client script. Non-administrators get an empty
        /// string; administrators get a JSON array of two strings: the counts text (which may hold
        /// an anonymous-user link) and the formatted size of the whole application folder.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string getStatis()
        {
            if (!ui.My.RolePower.SysAdmin) return "";

            int count = Users.getUserCount();
            // Counting inactive anonymous profiles with a cutoff of now takes in every anonymous
            // profile whose last activity came before this call.
            int anonyCount = System.Web.Profile.ProfileManager.GetNumberOfInactiveProfiles(System.Web.Profile.ProfileAuthenticationOption.Anonymous, DateTime.Now);
            int templetCount = Templets.getTempletCount();
            int recordCount = Comm.getRecordCount();
            string statis = count + "个注册用户，";
            if (anonyCount > 0) statis += anonyCount + "个<a href='#' onclick='return What(\"anonyUser\");'>匿名用户</a>，";
            statis += templetCount + "个模板，" + recordCount + "条记录";

            long size = Util.getFolderSize(new DirectoryInfo(Sys.AppPath));
            string txtSize = Util.FormatSize(size);

            return Util.ToJson(new string[] { statis, txtSize }, false);
        }

        /// <summary>
        /// The host must contain one of two fixed host names as whole words, in any letter case. A
        /// match makes getUpdateInfo and toGetPackage read files from a local download folder
        /// instead of the network.
        /// </summary>
        private bool IsValberexOa()
        {
            return Regex.IsMatch(this.Request.Url.Host, @"\b(valberex\.example|valberex\.cq\.example)\b", RegexOptions.IgnoreCase);
        }
        #endregion

        #region 在线升级     
        protected void getUpdateInfo(object sender, EventArgs e)
        {
            // Any status left by an earlier upgrade is removed before a new check starts.
            File.Delete(Sys.AppPath + "Temp\\upgrading.txt");
            string updateFile = Server.MapPath("~/Temp/update.xml");
            bool fileReleased = false;
            if (Sys.IsDemo || IsValberexOa())
            {
                string releaseFile = Path.GetDirectoryName(Sys.AppPath.TrimEnd('\\')) + "\\download\\update.xml";
                if (File.Exists(releaseFile))
                {
                    updateFile = releaseFile;
                    fileReleased = true;
                }
            }

            if (!fileReleased)
            {
                // When the local file is not used, the manifest is downloaded from the UpdateUrl
                // app setting, and NoneAs supplies the built-in address when that setting is
                // empty.
                string url = Util.NoneAs(WebConfigurationManager.AppSettings["UpdateUrl"], "https://valberex.example/download/update.xml");
                fileReleased = ui.DownloadFile(url, updateFile, new DownloadStatus());
            }
            this.checking.Visible = !fileReleased;
            ui.SetVisible(fileReleased, this.spanVers, this.verInfo, this.btnUpgrade);

            if (fileReleased)
            {
                XmlDocument doc = new XmlDocument();
                // With no resolver, DTDs and external entities named in the manifest are not
                // fetched.
                doc.XmlResolver = null;
                doc.Load(updateFile);
                XmlNodeList vers = doc.GetElementsByTagName("Version");
                // The node list is cached in session so that VersionChanged on later postbacks can
                // find the selected entry without reloading the file.
                Session["VersionList"] = vers;
                ddlVers.Items.Clear();
                foreach (XmlElement ver in vers)
                {
                    string vi = ver.GetAttribute("Value");
                    ddlVers.Items.Add(new ListItem("V" + vi, vi));
                }

                if (ddlVers.Items.Count > 0)
                {
                    // The list's first item is selected by default, so its details are shown right
                    // away.
                    VersionChanged(null, null);
                }
                else
                {
                    // A manifest that loads but has no Version elements is reported as a parse
                    // failure, with a retry link.
                    this.checking.Visible = true;
                    ui.SetVisible(false, this.spanVers, this.verInfo, this.btnUpgrade);
                    this.checking.InnerHtml = "<span class='red'>解析版本信息失败！</span> <a href='###' onclick='reTry();'>重试</a>";
                }
            }
            else
            {
                this.checking.InnerHtml = "<span class='red'>连接服务器失败！</span> <a href='###' onclick='reTry();'>重试</a>";
            }
        }

        /// <summary>
        /// This runs only on postbacks. It queues the client function tryFitParent against the
        /// control that raised the event, so the script rides along with that control's partial
        /// update.
        /// </summary>
        protected void AddScript(object sender, EventArgs e)
        {
            if (IsPostBack) ScriptManager.RegisterStartupScript(sender as Control, this.GetType(), "tryFitParent", "tryFitParent();", true);
        }

        /// <summary>
        /// This looks up the Version element whose Value equals the dropdown's selection. The
        /// session cache is used first; when it is gone, Temp/update.xml is reloaded. It is called
        /// from the dropdown and, with a null or btnReg sender, from Reg, getUpdateInfo and
        /// toGetPackage.
        /// </summary>
        protected void VersionChanged(object sender, EventArgs e)
        {
            XmlElement v = null;
            XmlNodeList vers = null;

            if (Session["VersionList"] != null) vers = Session["VersionList"] as XmlNodeList;
            else
            {
                string updateFile = Server.MapPath("~/Temp/update.xml");
                if (File.Exists(updateFile))
                {
                    var doc = new XmlDocument();
                    doc.XmlResolver = null;
                    doc.Load(updateFile);
                    vers = doc.GetElementsByTagName("Version");
                }
            }

            if (vers != null)
            {
                foreach (XmlElement vi in vers)
                {
                    if (vi.GetAttribute("Value") == this.ddlVers.SelectedValue)
                    {
                        v = vi;
                        break;
                    }
                }
            }

            if (v == null)
            {
                this.checking.Visible = true;
                ui.SetVisible(false, this.spanVers, this.verInfo, this.btnUpgrade);
                // Only a call from Reg gets the neutral "check for updates" link; all other
                // callers see the failure text.
                if (sender == this.btnReg)
                {
                    this.checking.InnerHtml = "<a href='###' onclick='reTry();'>检查更新</a>";
                }
                else
                {
                    this.checking.InnerHtml = "<span class='red'>获取版本信息失败！</span> <a href='###' onclick='reTry();'>重试</a>";
                }                    
            }
            else
            {
                string packageUrl = v.GetAttribute("PackageUrl");
                string size = v.GetAttribute("Size");
                string releaseTime = v.GetAttribute("ReleaseTime");
                // Each Version must have a ChangeLog child, because the first match is
                // dereferenced directly; Prompt is optional.
                string changeLog = v.GetElementsByTagName("ChangeLog")[0].InnerText;

                string prompt = null;
                XmlNodeList nodes = v.GetElementsByTagName("Prompt");
                if (nodes.Count > 0) prompt = nodes[0].InnerText;

                // When HideCopyright is set, the download link is hidden and the plain updateTime
                // text is shown instead. Both carry "V<value> (<ReleaseTime>)".
                this.urlPackage.Visible = !Sys.HideCopyright;
                this.urlPackage.HRef = packageUrl;
                this.urlPackage.Title = "点击下载该更新包（" + size + " MB）";
                this.urlPackage.InnerText = this.ddlVers.SelectedItem.Text + " (" + releaseTime + ")";

                this.updateTime.Visible = Sys.HideCopyright;
                this.updateTime.InnerText = this.ddlVers.SelectedItem.Text + " (" + releaseTime + ")";

                // Splitting on both '\n' and '\r' with empty entries removed turns "a\r\nb" into
                // "a" and "b"; each trimmed, non-blank line becomes one list item whose text is
                // inserted as HTML.
                foreach (string s in changeLog.Split(new char[] { '\n', '\r' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    string log = s.Trim();
                    if (!string.IsNullOrEmpty(log))
                    {
                        HtmlGenericControl li = new HtmlGenericControl("li");
                        li.InnerHtml = log;
                        this.changeList.Controls.Add(li);
                    }                   
                }
                this.prompt.Visible = !string.IsNullOrEmpty(prompt);
                if (!string.IsNullOrEmpty(prompt)) this.prompt.InnerHtml = "<i class='infoico'></i> " + prompt;

            }
        }

        protected void toGetPackage(object sender, EventArgs e)
        {
            // VersionChanged runs first so that urlPackage.HRef points at the currently selected
            // version before it is read below.
            this.VersionChanged(null, null);

            if (Sys.IsDemo || Sys.IsDeveloping)
            {
                ScriptManager.RegisterStartupScript(this.upUpgrade, this.GetType(), "alert", "winalert(\"演示版不允许执行该操作！\");", true);
                return;
            }
            
            string package = Server.MapPath("~/Temp/UpdatePackage.zip");
            DownloadStatus status = new DownloadStatus();
            // The status object goes into session before any download starts, so later requests
            // can read its progress.
            Session["DownloadPackageStatus"] = status;

            bool packageReleased = false;
            if (IsValberexOa())
            {
                // For the fixed hosts, a local package is copied over, and the status is filled in
                // as a finished download, with the downloaded size equal to the total.
                FileInfo packageInfo = new FileInfo(Path.GetDirectoryName(Sys.AppPath.TrimEnd('\\')) + "\\download\\update.zip");
                if (packageInfo.Exists)
                {
                    packageInfo.CopyTo(package, true);
                    status.Url = urlPackage.HRef;
                    status.DestFile = package;
                    status.TotalSize = packageInfo.Length;
                    status.DownloadedSize = packageInfo.Length;
                    packageReleased = true;
                }
            }

            if (!packageReleased)
            {
                // the address is read here: the thread runs after the request, when the page's controls are gone
                string url = this.urlPackage.HRef;
                new Thread(new ThreadStart(delegate
                {
                    ui.DownloadFile(url, package, status);
                })).Start();
            }
            
            // This starts the client routine getUpgradeStatus once the partial update reaches the
            // browser.
            ScriptManager.RegisterStartupScript(this.upUpgrade, this.GetType(), "noti", "getUpgradeStatus();", true);
        }
        #endregion

        /// <summary>
        /// This page method runs the upgrade and reports only through the status file. "0" means
        /// refused, "1" means done and restart needed, "9" means done without restart, and any
        /// other text is a progress step or an error message.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static void doUpgrade(string package)
        {
            if (Sys.IsDemo || Sys.IsDeveloping || !ui.My.RolePower.SysAdmin)
            {
                WriteUpgradeStatus("0");
                return;
            }

            string noti = "系统升级：从 " + Sys.BuildAt.ToString("yyyy年M月d日") + " 版本升级";

            // An empty name means the package downloaded by toGetPackage; otherwise the name is
            // taken as a file under Temp.
            bool deletePackage = string.IsNullOrEmpty(package);
            bool restart = true;
            bool ok = true;
            string msg;
            if (deletePackage) package = HttpContext.Current.Server.MapPath("~/Temp/UpdatePackage.zip");
            else package = HttpContext.Current.Server.MapPath("~/Temp/" + package);
            string basePath = HttpContext.Current.Server.MapPath("~/");
            string tempFolder = basePath + "Temp\\UnZip\\";
            FileInfo file = new FileInfo(package);
            if (file.Exists)
            {
                try
                {
                    WriteUpgradeStatus("正在解压更新包 …");
                    // An earlier extraction is removed first, so only this package's files are
                    // copied.
                    if (Directory.Exists(tempFolder)) Directory.Delete(tempFolder, true);
                    ZipClass.UnZip(package, tempFolder);
                    // A named package with neither an App_Themes nor a js folder is reported as
                    // needing no restart, giving status "9".
                    if (!deletePackage && !Directory.Exists(tempFolder + "App_Themes") && !Directory.Exists(tempFolder + "js")) restart = false;

                    #region 更新配置文件
                    // The packaged web.config is rewritten with this site's current values before
                    // it is copied, so its database choice, connection strings, app settings,
                    // keys, providers and limits are kept.
                    string configFile = tempFolder + "web.config";
                    bool hasConfig = File.Exists(configFile);
                    if (hasConfig)
                    {
                        WriteUpgradeStatus("正在更新配置文件 …");
                        System.Configuration.Configuration config = System.Web.Configuration.WebConfigurationManager.OpenWebConfiguration("~");

                        XmlDocument mydoc = new XmlDocument();
                        mydoc.XmlResolver = null;
                        mydoc.Load(configFile);

                        // dataConfiguration - defaultDatabase
                        XmlElement myel = (XmlElement)mydoc.GetElementsByTagName("dataConfiguration")[0];
                        // The package's config must contain dataConfiguration; if it does not, the
                        // resulting exception aborts the whole upgrade through the outer catch.
                        myel.SetAttribute("defaultDatabase", (string)config.GetSection("dataConfiguration").ElementInformation.Properties["defaultDatabase"].Value);

                        // connectionStrings
                        XmlElement mycstrs = (XmlElement)mydoc.GetElementsByTagName("connectionStrings")[0];
                        // Only names that exist in both configs get the site's connection string;
                        // a name missing from the site throws inside the inner try and is skipped.
                        foreach (XmlNode _node in mycstrs.GetElementsByTagName("add"))
                        {
                            try
                            {
                                myel = (XmlElement)_node;
                                myel.SetAttribute("connectionString", config.ConnectionStrings.ConnectionStrings[myel.Attributes["name"].Value].ConnectionString);
                            }
                            catch { }
                        }

                        // appSettings
                        XmlElement myset = (XmlElement)mydoc.GetElementsByTagName("appSettings")[0];
                        KeyValueConfigurationCollection settings = config.AppSettings.Settings;
                        XmlNodeList myeles = myset.GetElementsByTagName("add");
                        // Each current app setting overwrites the same key in the package. A key
                        // the package lacks is appended as a clone of the package's first add
                        // element, so the package needs at least one entry.
                        foreach (string key in settings.AllKeys)
                        {
                            bool tag = false;
                            foreach (XmlNode _node in myeles)
                                if (_node.Attributes["key"].Value == key)
                                {
                                    ((XmlElement)_node).SetAttribute("value", settings[key].Value);
                                    tag = true;
                                    break;
                                }
                            if (!tag)
                            {
                                myel = (XmlElement)myeles[0].Clone();
                                myel.SetAttribute("key", key);
                                myel.SetAttribute("value", settings[key].Value);
                                myset.AppendChild(myel);
                            }
                        }

                        // forms
                        try
                        {
                            // In this block, a missing element or section skips the remaining
                            // steps of the block but not the upgrade.
                            System.Web.Configuration.AuthenticationSection AuthSection = (System.Web.Configuration.AuthenticationSection)config.GetSection("system.web/authentication");
                            myel = (XmlElement)mydoc.GetElementsByTagName("forms")[0];
                            myel.SetAttribute("name", AuthSection.Forms.Name);

                            // machineKey
                            System.Web.Configuration.MachineKeySection machSection = (System.Web.Configuration.MachineKeySection)config.GetSection("system.web/machineKey");
                            myel = (XmlElement)mydoc.GetElementsByTagName("machineKey")[0];
                            // Keeping the current machineKey values means data protected with
                            // these keys, such as forms authentication tickets, still validates
                            // after the copy.
                            myel.SetAttribute("validationKey", machSection.ValidationKey);
                            myel.SetAttribute("decryptionKey", machSection.DecryptionKey);
                            myel.SetAttribute("validation", machSection.Validation.ToString());
                            myel.SetAttribute("decryption", machSection.Decryption);
                        }
                        catch { }

                        // roleManager
                        try
                        {
                            // This block shares one try, so the first missing element stops the
                            // profile, membership, httpRuntime and requestLimits updates that
                            // follow it.
                            myel = (XmlElement)mydoc.GetElementsByTagName("roleManager")[0];
                            myel.SetAttribute("defaultProvider", ((System.Web.Configuration.RoleManagerSection)config.GetSection("system.web/roleManager")).DefaultProvider);

                            // profile
                            myel = (XmlElement)mydoc.GetElementsByTagName("profile")[0];
                            myel.SetAttribute("defaultProvider", ((System.Web.Configuration.ProfileSection)config.GetSection("system.web/profile")).DefaultProvider);

                            // membership
                            myel = (XmlElement)mydoc.GetElementsByTagName("membership")[0];
                            System.Web.Configuration.MembershipSection membSection = (System.Web.Configuration.MembershipSection)config.GetSection("system.web/membership");
                            myel.SetAttribute("defaultProvider", membSection.DefaultProvider);
                            myeles = myel.GetElementsByTagName("add");
                            foreach (XmlNode _node in myeles)
                            {
                                myel = (XmlElement)_node;
                                string provName = myel.Attributes["name"].Value;
                                ProviderSettings prov = membSection.Providers[provName];
                                if (prov != null)
                                {
                                    // Every parameter of a membership provider found in the site
                                    // is written as an attribute on the same-named provider in the
                                    // package.
                                    foreach (string key in prov.Parameters.AllKeys) myel.SetAttribute(key, prov.Parameters[key]);
                                }
                            }

                            // httpRuntime
                            myel = (XmlElement)mydoc.GetElementsByTagName("httpRuntime")[0];
                            System.Web.Configuration.HttpRuntimeSection runtime = (System.Web.Configuration.HttpRuntimeSection)config.GetSection("system.web/httpRuntime");

                            // The timeout is written in seconds, so 00:10:00 becomes "600".
                            myel.SetAttribute("executionTimeout", runtime.ExecutionTimeout.TotalSeconds.ToString());
                            myel.SetAttribute("maxRequestLength", runtime.MaxRequestLength.ToString());

                            // requestLimits
                            myel = (XmlElement)mydoc.GetElementsByTagName("requestLimits")[0];
                            System.Configuration.ConfigurationSection webServerSet = config.GetSection("system.webServer");
                            XmlDocument mydoc2 = new XmlDocument();
                            // system.webServer is read as raw XML so that requestLimits can be
                            // found in it directly.
                            mydoc2.LoadXml(webServerSet.SectionInformation.GetRawXml());
                            XmlElement myel2 = (XmlElement)mydoc2.GetElementsByTagName("requestLimits")[0];
                            myel.SetAttribute("maxAllowedContentLength", myel2.GetAttribute("maxAllowedContentLength"));
                        }
                        catch { }

                        // The merged config is saved in the extraction folder, so it is copied
                        // with the other files.
                        mydoc.Save(configFile);
                    } 
                    #endregion

                    WriteUpgradeStatus("正在复制文件 …");
                    if (restart)
                    {
                        string[] needDeleteFiles = new string[] { "images\\logo.png", "robots.txt", "App_Themes\\Default\\images\\bg1.jpg", "App_Themes\\Default\\images\\bg2.jpg", "App_Themes\\Default\\images\\bg3.jpg", "App_Themes\\Default\\images\\topbg.jpg", "App_Themes\\Default\\images\\sidebg.jpg" };
                        // For each listed file the site already has, the packaged copy is deleted
                        // from the extraction folder, so the site's own logo, robots.txt and theme
                        // backgrounds survive the copy.
                        foreach (string fi in needDeleteFiles) if (File.Exists(basePath + fi)) File.Delete(tempFolder + fi);
                    }
                    // The site's bin folder is emptied first only when the package brings both a
                    // config and a bin folder.
                    if (hasConfig && Directory.Exists(tempFolder + "bin")) Util.DeleteFolder(basePath + "bin\\", false);
                    Util.CopyFiles(tempFolder, basePath, true, true);
                    msg = "更新成功！";
                }
                catch (Exception e)
                {
                    // The full exception goes to the system log, while only its message becomes
                    // the status shown to the client.
                    Users.SystemLog("升级失败：" + Environment.NewLine + e.ToString());
                    ok = false;
                    msg = e.Message;
                }
                finally
                {
                    // On every outcome, the package and the extraction folder are removed, and a
                    // fixed set of leftover theme and font files is deleted, with errors ignored.
                    file.Delete();
                    Util.DeleteFolder(tempFolder, false);

                    //清理遗留文件
                    try
                    {
                        File.Delete(basePath + "App_Themes\\Default\\iconfont.css");
                        File.Delete(basePath + "App_Themes\\Default\\velleno.css");
                        Util.DeleteFolder(basePath + "FontDemo\\", false);
                        Util.DeleteFolder(basePath + "App_Themes\\Gray\\", false);
                        Util.DeleteFolder(basePath + "App_Themes\\Default\\jquery-ui-images\\", false);
                    }
                    catch { }                   
                }
            }
            else
            {
                ok = false;
                msg = "获取更新文件包失败！";
            }

            if (ok)
            {
                // The target version in the log notice comes from the write time of
                // velleno.DAL.dll after the copy.
                file = new FileInfo(Sys.AppPath + "bin\\velleno.DAL.dll");
                if (file.Exists) noti += "到 " + file.LastWriteTime.ToString("yyyy年M月d日 版本");

                Users.SystemLog(noti);
                Users.OperaLog(noti);

                WriteUpgradeStatus(restart ? "1" : "9");
            }
            else WriteUpgradeStatus(msg);
        }

        /// <summary>
        /// Each call replaces the whole file with one UTF-8 message, so a reader only ever sees the
        /// latest step or result.
        /// </summary>
        private static void WriteUpgradeStatus(string msg)
        {
            string path = Path.Combine(Sys.AppPath, @"Temp\upgrading.txt");
            using (StreamWriter sw = new StreamWriter(path, false, Encoding.GetEncoding("UTF-8")))
            {
                sw.Write(msg);
            }
        }
    }
}
