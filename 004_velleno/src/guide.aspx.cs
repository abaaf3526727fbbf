/*
 * Start page for data administrators, with sections shown by role, from which system
 * administrators can import a packaged solution template from ~/Templets. The first load sets the
 * visible sections, sets the WelcomeShown setting in web.config, and lists the .templet files in
 * ddlTemplets. After a confirm, the drop-down posts back, and ApplySolution reads the chosen file
 * with BinaryFormatter. It accepts either a TempletPack or a Templet-to-fields dictionary, hands
 * the templates to Templets.ImportTemplet, and may rename the system after the template.
 */
using System;
using System.Configuration;
using System.Web;
using System.Web.Configuration;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.IO;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Web.Caching;
using System.Data.SqlClient;
using System.Web.Script.Serialization;
using System.Web.Script.Services;
using Jil;
using velleno;
using velleno.Model;
using System.Runtime.Serialization.Formatters.Binary;

namespace velleno
{
    public partial class guide : MyPage
    {
        protected new ProfileCommon Profile
        {
            get { return (ProfileCommon)Context.Profile; }
        }

        protected new global::ASP.global_asax ApplicationInstance
        {
            get
            {
                return (global::ASP.global_asax)Context.ApplicationInstance;
            }
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                if (!ui.My.DataAdmin) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

                bool sa = ui.My.RolePower.SysAdmin;
                // System administrators see the welcome and user-rights sections; the template
                // section also shows for users with EnCreatTemplet, and the advanced section only
                // for template administrators.
                ui.SetVisible(sa, liWelcome, liPower, welcome, userpower);
                ui.SetVisible(sa || ui.My.RolePower.EnCreatTemplet, liTemplet, templet);
                ui.SetVisible(ui.My.TempletAdmin, liAdv, advanced);

                //"WelcomeShown"
                if (!String.Equals(ConfigurationManager.AppSettings["WelcomeShown"], "true", StringComparison.OrdinalIgnoreCase))
                {
                    // Nothing is written if the key is missing from web.config. The value "True"
                    // passes the case-insensitive check on later loads, so the file is saved only
                    // until the setting reads true.
                    Configuration configuration = WebConfigurationManager.OpenWebConfiguration("~");
                    var lid = configuration.AppSettings.Settings["WelcomeShown"];
                    if (lid != null)
                    {
                        lid.Value = "True";
                        configuration.Save();
                    }
                }

                DirectoryInfo folder = new DirectoryInfo(Server.MapPath("~/Templets/"));
                FileInfo[] files = folder.GetFiles("*.templet");
                foreach (var file in files)
                    ddlTemplets.Items.Add(new ListItem(Path.GetFileNameWithoutExtension(file.Name), file.Name));
                importTemplets.Visible = sa && ddlTemplets.Items.Count > 0;
                if (importTemplets.Visible)
                {
                    // The placeholder has an empty value. The onchange script posts back only if
                    // the user confirms, then always resets the selection to the placeholder.
                    ddlTemplets.Items.Insert(0, new ListItem("-选择应用-", ""));
                    ddlTemplets.Attributes["onchange"] = "if(confirm('确定导入该应用方案模板组吗？'))__doPostBack('ddlTemplets','');this.selectedIndex=0;return false;";
                }
                if (Sys.HideCopyright)ui.SetVisible(false,crAbout0,crAbout1,crAbout2,crAbout3, tsOnline);
                else tsInner.Visible = false;
            }
        }

        protected void ApplySolution(object sender, EventArgs e)
        {
            string baseDir = Path.GetFullPath(Server.MapPath("~/Templets/"));
            if (!baseDir.EndsWith(Path.DirectorySeparatorChar.ToString())) baseDir += Path.DirectorySeparatorChar;
            // The resolved path must stay under baseDir and exist. A value of "..\web.config"
            // resolves outside the folder and is rejected, and the empty placeholder value
            // resolves to the folder itself, which File.Exists reports as false.
            string file = Path.GetFullPath(Path.Combine(baseDir, ddlTemplets.SelectedValue));
            if (!file.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) || !File.Exists(file)) throw new Exception("指定的应用方案文件不存在！");
            using (FileStream stream = new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read))
            {
                BinaryFormatter bf = new BinaryFormatter { Binder = new TempletFileBinder() }; // only the types an exported template file holds
                Object entity = null;
                try
                {
                    entity = bf.Deserialize(stream);
                }
                catch
                {
                    // Any failure while reading the file is reported with the same invalid-file
                    // message, and the original exception is dropped.
                    throw new Exception("指定的应用方案文件无效！");
                }
                if (entity is TempletPack)
                {
                    TempletPack pack = (TempletPack)entity;
                    // Password-protected packs cannot be imported from this page.
                    if (!String.IsNullOrEmpty(pack.HashedPassword)) throw new Exception("该模板文件有密码，请在设计中心右键导入！");

                    Templets.ImportTemplet(pack.Templets, 0);
                }
                else if (entity is Dictionary<Templet, List<Field>>)
                {
                    Dictionary<Templet, List<Field>> tf = (Dictionary<Templet, List<Field>>)entity;
                    Templets.ImportTemplet(tf, 0);
                }
                else throw new Exception("指定的应用方案文件无效！");
            }
            // The system is renamed only while it still has one of the two stock names; the new
            // name is the text of the chosen item.
            if (Sys.SysName == "通用信息管理系统"|| Sys.SysName == "通用管理系统")
            {
                Sys.SysName = ddlTemplets.SelectedItem.Text;
                Sys.Save();
            }
            // After import, the startup script reloads the templets tab in parent.leftFrame and
            // names the imported template in its message.
            ScriptManager.RegisterStartupScript(up, this.GetType(), "Prompt", "parent.leftFrame.reloadTabs('templets');showMsgPop('已导入\"" + ddlTemplets.SelectedItem.Text + "\"应用模板。');", true);
        }
    }
}
