/*
 * Drives a setup guide page. On first load it shows or hides guide sections by the current user's
 * rights, marks the welcome as shown in the site configuration, and fills a drop-down with the
 * package files found under ~/Templets. A confirmed change of that drop-down posts back, and
 * ApplySolution deserializes the selected file through a BinaryFormatter. That formatter's nested
 * binder admits only types from the core library or the model assembly, and the resulting
 * templates are imported. Failures surface as exceptions with a generic message.
 */
using System;
using System.Configuration;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using velleno.Model;
using velleno.DAL;
using velleno.Utility;
using System.IO;
using System.Collections.Generic;
using System.Web.Configuration;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;

namespace velleno.web
{
    public partial class guide : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                #region Page entrance
                if(!ui.UserContext.DataAdmin)
                {
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                }

                ui.SetVisibility(ui.UserContext.RolePower.SysAdmin, liWelcome, liPower, welcome, userpower);
                ui.SetVisibility(ui.UserContext.RolePower.SysAdmin || ui.UserContext.RolePower.EnCreatTemplet, liTemplet, templet);
                ui.SetVisibility(ui.UserContext.TempletAdmin, liAdv, advanced);
                                
                Configuration cfa = WebConfigurationManager.OpenWebConfiguration("~");

                // The flag is read from the running configuration but written through a separately
                // opened root web.config, and it is saved only when not already "True", so later
                // visits do not rewrite the file.
                if (ConfigurationManager.AppSettings["WelcomeShown"] != "True")
                {
                    cfa.AppSettings.Settings["WelcomeShown"].Value = "True";
                    cfa.Save();
                }
                #endregion

                #region 初始化应用方案下拉列表
                DirectoryInfo di = new DirectoryInfo(MapPath("~/Templets/"));

                FileInfo[] fiArr = di.GetFiles("*.templet");
                foreach (FileInfo fi in fiArr)
                {
                    // Each item shows the file name without its extension and keeps the full name
                    // as its value, so Office.templet is listed as Office; ApplySolution maps that
                    // value back to a path.
                    ddlTemplets.Items.Add(new ListItem(System.IO.Path.GetFileNameWithoutExtension(fi.Name), fi.Name));
                }

                importTemplets.Visible = ddlTemplets.Items.Count > 0;

                if(ddlTemplets.Items.Count>0)
                {
                    // The placeholder has an empty value and is added only when at least one
                    // package exists, so an empty folder leaves the list empty and its import
                    // section hidden.
                    ddlTemplets.Items.Insert(0, new ListItem("-请选择应用方案-", ""));
                    // The confirm gates the postback, and resetting selectedIndex to 0 puts the
                    // list back on the placeholder, also when the user cancels.
                    ddlTemplets.Attributes["onchange"] = "if(confirm('确定导入该应用方案模板组吗？'))__doPostBack('ddlTemplets','');this.selectedIndex=0;return false;";
                }
                #endregion

                if (Sys.HideCopyright)
                {
                    ui.SetVisibility(false, crAbout1, crAbout2, crAbout3);
                }
            }
        }

        /// <summary>
        /// 应用方案
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void ApplySolution(object sender, EventArgs e)
        {
            string templetFilePath = MapPath("~/Templets/" + ddlTemplets.SelectedValue);
            if (!System.IO.File.Exists(templetFilePath))
            {
                throw new Exception("指定的应用方案文件不存在！");
            }

            using (FileStream stream = new FileStream(templetFilePath, FileMode.Open, FileAccess.Read))
            {
                BinaryFormatter formater = new BinaryFormatter();
                formater.Binder = new TempletBinder();
                object obj = null;

                // Any deserialization failure, including a SerializationException from
                // TempletBinder for a disallowed type, is replaced by the same invalid-file
                // message and the original exception is dropped.
                try
                {
                    obj = formater.Deserialize(stream);
                }
                catch
                {
                    throw new Exception("指定的应用方案文件无效！");
                }

                // Only a dictionary mapping templates to their field lists is accepted; any other
                // root object gets the same invalid-file message.
                if (obj is Dictionary<Templet, List<Field>>)
                {
                    Dictionary<Templet, List<Field>> dic = (Dictionary<Templet, List<Field>>)obj;
                    Templets.ImportTemplet(dic, 0);

                    // The user's startable flows are recomputed once if any imported template has
                    // a workflow; break stops at the first one found.
                    foreach (Templet t in dic.Keys)
                    {
                        if (t.WorkFlow != null)
                        {
                            ui.UserContext.StartableFlows = velleno.DAL.wf.getStartableFlows(ui.UserContext.UserInfo);
                            break;
                        }
                    }
                }
                else
                {
                    throw new Exception("指定的应用方案文件无效！");
                }
            }

            // The system name takes the package's display text only while it still equals one of
            // these two fixed names, so a name already changed is kept.
            if (Sys.SysName == "通用信息管理系统" || Sys.SysName == "通用管理系统")
            {
                Sys.SysName = ddlTemplets.SelectedItem.Text;
                Sys.Save();
            }

            ScriptManager.RegisterStartupScript(up, GetType(), "Prompt", "parent.leftFrame.reloadTabs('templets');alert('已成功导入“" + ddlTemplets.SelectedItem.Text + "”应用方案模板组！');", true);
        }

        /// <summary>
        /// 仅允许反序列化基础类型及模型类型
        /// </summary>
        private sealed class TempletBinder : SerializationBinder
        {
            public override Type BindToType(string assemblyName, string typeName)
            {
                // With throwOnError false an unresolvable name comes back null and is rejected
                // like a disallowed type.
                Type type = Type.GetType(typeName + ", " + assemblyName, false);
                if (type == null || !IsAllowed(type))
                {
                    throw new SerializationException("不允许的类型：" + typeName);
                }
                return type;
            }

            private static bool IsAllowed(Type type)
            {
                // Arrays are judged by their element type, and other types by their assembly and
                // every generic argument, recursively. E.g. Dictionary<Templet, List<Field>>
                // passes only if Field comes from either allowed assembly.
                if (type.IsArray)
                {
                    return IsAllowed(type.GetElementType());
                }
                if (type.Assembly != typeof(object).Assembly && type.Assembly != typeof(Templet).Assembly)
                {
                    return false;
                }
                return type.GetGenericArguments().All(IsAllowed);
            }
        }
    }
}
