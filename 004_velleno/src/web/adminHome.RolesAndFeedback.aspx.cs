/*
 * Builds the administration home page according to the signed-in user's roles, and handles its
 * registration and feedback buttons. Page_Load first admits only the "adminstrator" or "operator"
 * role and reveals panels by role. On an administrator's first load it also fills the about tab
 * with start time, version, licence type, database type and access addresses. Reg checks a typed
 * registration code against a freshly generated machine key and stores it as a parameter. FeedBack
 * emails the feedback box text, and both handlers report through Alert.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Reflection;
using System.Xml;

namespace velleno.web
{
    public partial class adminHome : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Operators see the system tools and order panels, and only the "adminstrator" role
            // also gets the template, data, SMS and guide panels. A user with neither role sees
            // only a notice in the first tab header, and the rest of Page_Load is skipped.
            if (AuthenticationService.IsUserInRole(Context.User.Identity.Name, "adminstrator")
                || AuthenticationService.IsUserInRole(Context.User.Identity.Name, "operator"))
            {
                sysAdminTools.Visible = true;
                OrderAdmin.Visible = true;
                if (AuthenticationService.IsUserInRole(Context.User.Identity.Name, "adminstrator"))
                {
                    templetAdmin.Visible = true;
                    dataAdmin.Visible = true;
                    smsadmin.Visible = true;
                    sysguide.Visible = true;
                }
            }
            else
            {
                tab0.HeaderText = "您必须拥有 系统管理员 或 管理员 角色才能开始使用本系统";
                return;
            }

            if (AuthenticationService.IsUserInRole(Context.User.Identity.Name, "adminstrator"))
            {
                if (!IsPostBack)
                {
                    // These labels are filled only on the first request, not on postbacks.
                    lStartAt.Text = String.Format("{0:yyyy-MM-dd HH:mm:ss}",s.StartAt);
                    // The version shows only the major and minor parts of the assembly version,
                    // and the build date is the last write time of the assembly file, formatted as
                    // yyyyMMdd.
                    lVer.Text = String.Format("{0} Build {1:yyyyMMdd}", Assembly.GetExecutingAssembly().GetName().Version.ToString(2), System.IO.File.GetLastWriteTime(Assembly.GetExecutingAssembly().Location));

                    string serv="企业[远程/10并发用户]";
                    // 判断是否已注册
                    char ls=s.SysAdmin.GetParameterValue<char>("registercode", '\0');
                    // The first character of the "registercode" parameter selects the licence
                    // label. Any other value, including the '\0' default passed here, shows the
                    // unregistered text.
                    if (ls == 'f')
                        serv = "<span style='color:orange'>免费[分店]</span>";
                    else if (ls == 's')
                        serv = "<span style='color:green'>标准[单机/不并发]</span>";
                    else if (ls == 'e')
                        serv = "企业[远程/10并发用户]";
                    else if (ls == 'd')
                    {
                        // MaxValue is kept when the parameter is null, so a missing expiry never
                        // reaches the expired branch below. If TryParse runs and fails, it sets
                        // expireDate to DateTime.MinValue, which is earlier than now, so the
                        // expired label then replaces the error label.
                        DateTime expireDate = DateTime.MaxValue;
                        string expire = s.SysAdmin.GetParameterValue<string>("software_expire_time", null);
                        if (expire != null && DateTime.TryParse(expire, out expireDate))
                        {                        
                            serv = "<span style=\"color:blue\">演示版（同企业；过期时间：" 
                                + expireDate.ToString("yyyy年M月d日") + ")</span>";
                        }
                        else
                        {
                            string msg = "处理过期时间遇到错误: ";
                            Alert(msg + "空值");
                            s.LogService.Error(msg);
                            serv = "演示版（过期时间错误）";
                           
                        }
                        // This runs after both parse outcomes, so once the date has passed it
                        // overrides the blue expiry label.
                        if (expireDate<DateTime.Now)
                        {
                            s.LogService.Error("演示版已过期：" + expireDate);
                            serv = "<span style=\"color:red\">演示版（已过期）</span>";
                        }
                    }
                    else
                        serv = "未注册";

                    lLicenseType.Text = serv;

                    
                    // Only these two type strings set a label, and any other value leaves lDbType
                    // as the markup declares it.
                    switch (s.Db.Type)
                    {
                        case "MicroSoftSQLServer":
                            lDbType.Text = "Microsoft SQL Server 2000/2005";
                            break;
                        case "MySQL":
                            lDbType.Text = "MySQL 4.0/5.0";
                            break;
                    }
                    int num = 0;
                    try
                    {
                        // With XmlResolver cleared, loading does not fetch external DTDs or
                        // entities. Any exception in this block hides tab1 instead of failing the
                        // page, for example a missing file or an <a> element without href.
                        XmlDocument doc = new XmlDocument { XmlResolver = null };
                        doc.Load(Server.MapPath("~/js/picasa.xml"));
                        foreach (XmlNode node in doc.SelectNodes("//a"))
                        {
                            // num is 5 only after five links have been added, so the grey note
                            // sits between the fifth and sixth addresses.
                            if (num == 5)
                            {
                                phUrls.Controls.Add(new Literal { Text = "<br /><span style=\"color:Gray\">（以下地址仅在本机可用）</span>" });
                            }
                            phUrls.Controls.Add(new Literal
                            {
                                Text = string.Format("<br /><a href=\"http://{0}/\" target=\"_blank\">{0}</a>", node.Attributes["href"].Value)
                            });
                            num++;
                        }                       
                       
                        btnReg.OnClientClick = "if(!feilds_check(['tbMachineCode']))return false;";

                        // This is the same key that Reg regenerates on postback to verify the
                        // typed registration code.
                        tbMachineCode.Text = s.CryptoService.GenerateActiveKey();

                        if (Request.Url.Host != "localhost" && Request.Url.Host != "127.0.0.1")
                        {
                            aReg.Visible = false;
                            regTitle.Visible = false;
                            tbMachineCode.Width=tbRegCode.Width = new Unit(400, UnitType.Pixel);
                        }
                        Div1.Visible = true;
                    
                    }
                    catch { tab1.Visible = false; Div1.Visible = true; }

                    // The about panel stays hidden unless the "sys_show_about_tap" parameter is
                    // true.
                    upAbout.Visible = s.SysAdmin.GetParameterValue<bool>("sys_show_about_tap", false);
                    

                }
                
                
            }
            else
            {
                // Operators reach this branch and never see tab1.
                tab1.Visible = false;
            }
            
        }

        protected void Reg(object sender,EventArgs e)
        {
            string code = tbRegCode.Text;
            // The key is generated again instead of read from tbMachineCode, so a code verifies
            // only against the key this server produces at postback time.
            string key = s.CryptoService.GenerateActiveKey();

            if (s.SysAdmin.VerifyLicenceCode(code, key))
            {
                // On success the code is stored as the "licence_code" parameter, and the message
                // asks the user to restart the system.
                s.SysAdmin.SetParameter("licence_code", code);
                Alert("感谢您注册本系统！\\n\\n請重新啟動系统。");
            }
            else
            {
                Alert("无效的注册码\\n\\n如需帮助请联系您的供应商。请提供证件或购买记录副本。");
            }
        }

        protected void FeedBack(object sender, EventArgs e)
        {
            // The subject names the sender by login name, client address and user agent, and at
            // send time it is prefixed with the "software_serie" parameter in brackets.
            string title = String.Format("用户 {0} 反馈 (来自于 {1}/{2})",
                Context.User.Identity.Name,
                Request.UserHostAddress,
                Request.UserAgent);
            string body = ckFeedBack.Text;
            try
            {
                s.EMailService.SendMessage("feedback@vendor.example", 
                    String.Format("[{0}] {1}", s.SysAdmin.GetParameterValue<string>("software_serie"), title),
                    body);
            
            }
            catch(Exception ex)
            {
                // On failure the message is shown and logged, and the method returns, so the
                // feedback text stays in the box for another try.
                Alert(String.Format("发送失败！{0} \\n详细信息已写入系统日志。", ex.Message));
                s.LogService.Error("发送邮件失败：" + ex.Message);
                return;
            }
            Alert("已发送。感谢您！");
            // The box is cleared only after a successful send.
            ckFeedBack.Text = null;
        }
    }
}
