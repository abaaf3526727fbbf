/*
 * Loads a mobile form for publishing a new info item, or for editing an existing one when the
 * request carries a numeric id. It saves the form back through Infos.saveInfo. Page_Load checks
 * publish rights and fills the security-level, category and option controls on the first request
 * only, and FillForm then copies a stored item into those controls. SaveInfo rebuilds an Info from
 * the controls and saves it. After saving, it moves newly uploaded attachments out of the Temp
 * folder, deletes attachments the uploader marked as removed, and shows a success prompt with
 * follow-up links.
 */
using System;
using System.Collections.Generic;
using velleno.Model;
using System.Web.UI.WebControls;
using System.IO;

namespace velleno.web
{
    public partial class m_infoEdit : MobilePage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                RolePower rp = ui.UserContext.RolePower;
                // The rights check runs before any control is filled, so a user without publish
                // rights gets the no-right prompt rather than the form.
                if (!rp.InfoPower.AllowPublish) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

                ui.BindSecLevelList(ddlSeclevel);

                // The extra "self only" level uses int.MaxValue as its value, so it sorts above
                // every bound level, and SaveInfo parses it back to int.MaxValue.
                ListItem infoItem = new ListItem("仅本人可查看", int.MaxValue.ToString());
                if (Request["privacy"] == "1") infoItem.Selected = true;
                ddlSeclevel.Items.Add(infoItem);

                cbTop.Visible = rp.InfoPower.AllowAdmin;
                cbWx.Visible = Sys.Weixin.Enabled && rp.WeixinPower.AllowSend;

                string catList = Sys.InfoCategory;
                if (!string.IsNullOrEmpty(catList))
                {
                    // The category setting is split on both the ASCII comma and the full-width
                    // comma, and empty pieces are dropped. For example, "A,,B，C" yields the three
                    // items A, B and C.
                    ddlTypes.DataSource = catList.Split(",，".ToCharArray(), 
                        StringSplitOptions.RemoveEmptyEntries);
                    ddlTypes.DataBind();
                }
                // The info-center entry with an empty value is inserted at index 0 after DataBind,
                // because DataBind replaces the item list and would discard an item added earlier.
                ListItem li = new ListItem(Sys.InfoCenterText, "");
                li.Attributes["class"] = "special";
                ddlTypes.Items.Insert(0, li);
                // A count of 1 means only the inserted entry exists, so no categories are
                // configured. Only a system admin is shown the tooltip telling them to set
                // categories.
                if (ddlTypes.Items.Count == 1 && ui.UserContext.RolePower.SysAdmin)
                {
                    ddlTypes.ToolTip = "请在系统设置中设置栏目！";
                }
                Util.TrySetListValue(ddlTypes, Request["cat"]);
                int infoid;
                if (int.TryParse(Request["id"], out infoid))
                {
                    FillForm(infoid);
                }
                else
                {
                    Page.Title = "发布" + Sys.InfoType;
                }
            }
            // The submit button is registered for asynchronous postback on every request, not only
            // the first, so the registration has to stay outside the IsPostBack check.
            sm.RegisterAsyncPostBackControl(btnSubmit);
        }
        private void FillForm(int infoid)
        {
            // The item is loaded with the current identity name, and the page treats a null result
            // as "record does not exist".
            Info info = Infos.getInfo(infoid, Page.User.Identity.Name);
            if (info == null)
                ToShowMsg("指定的记录不存在！", PromptType.Alert);
            if (info.Author == "匿名用户" || !Request.IsAuthenticated) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
            Page.Title = "编辑《" + info.Title + "》";

            tbTitle.Text = info.Title;
            ckContent.Text = info.Content;
            tbTags.Text = info.Tags;
            Util.TrySetListValue(ddlSeclevel, info.SecLevel.ToString());
            // TrySetListValue reports whether a matching item was found. When the stored category
            // is no longer in the list, a startup alert asks the user to pick the category again.
            if (!Util.TrySetListValue(ddlTypes, info.Category ?? ""))
                ClientScript.RegisterStartupScript(GetType(), "prompt", "alert('该文栏目设置失效，请重新指定栏目。');", true);
            cbComment.Checked = info.AllowComment;
            cbTop.Checked = info.AtTop;

            if (info.Attachments != null && info.Attachments.Count > 0)
            {
                foreach (KeyValuePair<string, string> kvp in info.Attachments)
                {
                    // Stored attachments are a map from stored file name to original name. They
                    // are loaded into the uploader as existing files, so that SaveInfo does not
                    // move them out of Temp.
                    uploader.Files.Add(new UploadedFileInfo(false, kvp.Value, kvp.Key));
                }
            }
        }
        protected void SaveInfo(object sender, EventArgs e)
        {
            int id;
            bool hasId = int.TryParse(Request["id"], out id);
            string UserName = Util.getUserName();
            Info info;

            if (hasId) info = Infos.getInfo(id, UserName);
            else info = new Info();
            if (info == null)
                ToShowMsg("指定的记录不存在！", PromptType.Alert);
            
            // The author is always reset to the current user name before the rights check, and an
            // empty name selects the session-timeout message.
            info.Author = UserName;
            if (!ui.UserContext.RolePower.InfoPower.AllowPublish)
                ToShowMsg(string.IsNullOrEmpty(info.Author) ? "会话超时，请重新登录操作！" : ui.getNoRightMsg(), PromptType.Alert);
            info.Title = tbTitle.Text.Trim();
            if (string.IsNullOrEmpty(info.Title)) throw new Exception("必须输入标题！");
            info.Category = ddlTypes.SelectedValue;
            info.Content = ckContent.Text;
            info.Tags = tbTags.Text.Trim();
            int sl = int.MaxValue;
            // When the selected value does not parse, TryParse writes 0 into sl.
            int.TryParse(ddlSeclevel.SelectedValue, out sl);
            info.SecLevel = sl;
            info.AllowComment = cbComment.Checked;
            // Pinning is kept only for users with info-admin rights. For everyone else AtTop is
            // forced to false, whatever the checkbox holds.
            info.AtTop = ui.UserContext.RolePower.InfoPower.AllowAdmin ? cbTop.Checked : false;
            if (uploader.Files.Count > 0)
            {
                info.Attachments = new Dictionary<string,string>();
                foreach (UploadedFileInfo file in uploader.Files)
                {
                    // Keys are the uploaded files' FullName, so two files with the same FullName
                    // make Dictionary.Add throw before anything is saved.
                    info.Attachments.Add(file.FullName, file.OriName);
                }
            }
            else info.Attachments = null;
            // The save happens before any file is moved, and the returned id is reused in the
            // "view what you submitted" link.
            id = Infos.saveInfo(info, cbWx.Checked);
            //移动临时文件
            string mapPath = Server.MapPath("~");
            foreach (UploadedFileInfo file in uploader.Files)
            {
                if (file.Temp)
                {
                    try
                    {
                        string tempFile = mapPath + "\\" + "Temp\\" + file.FullName;
                        // Temp files move from Temp\ under the site root to
                        // InfoAttach\<DatabaseType>\. If the move fails, the exception is
                        // swallowed and Temp stays true for that file.
                        File.Move(tempFile, mapPath + "\\" + "InfoAttach\\" + Sys.DatabaseType + "\\" + file.FullName);
                        file.Temp = false;
                    }
                    catch
                    {
                        //临时文件移动失败不作处理
                    }
                }
            }
            //删除标记删除的附件
            foreach (string fName in uploader.deletedFiles)
            {
                try
                {
                    File.Delete(mapPath + "\\" + "InfoAttach\\" + Sys.DatabaseType + "\\" + fName);
                }
                catch
                {
                    //附件删除失败不作处理
                }
            }
            // Clearing the list stops a later save from deleting the same files again.
            uploader.deletedFiles = new List<string>();

            ToShowMsg("提交成功！ 您现在可以：<br />" +
                "<a href='m_page.aspx?src=" + Server.UrlEncode("infolist.aspx?inset=1") + "'>" +
                "返回" + Sys.InfoCenterText + "</a>&nbsp;&nbsp;" +
                "<a href='m_page.aspx?src=" + Server.UrlEncode("info.aspx?inset=1&id=" + id)
                + "'>浏览刚刚提交的内容</a>", PromptType.Success);
        }
    }
}
