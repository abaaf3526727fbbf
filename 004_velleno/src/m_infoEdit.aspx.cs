/*
 * Page for publishing or editing an info article on mobile. The first GET fills the security level
 * and category lists. When an id is given, it loads the article into the form together with its
 * attachments as stored FileUploader entries. SaveInfo checks the author again and saves the
 * record. It then moves newly uploaded files from Temp into the attachment folder for the database
 * type and deletes attachments the user removed. Errors on submit are thrown so the async postback
 * reports them, while results go to m_prompt through ToShowMsg.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Collections.Generic;
using velleno.Model;
using System.IO;

namespace velleno
{
    public partial class m_infoEdit : MobilePage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                var pwr = ui.My.RolePower;
                if (!pwr.InfoPower.AllowPublish)
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                ui.BindSecLevelList(ddlSeclevel);
                // Extra level valued int.MaxValue, labelled as visible to the author only.
                // privacy=1 in the query preselects it.
                var li = new ListItem("仅本人可查看", int.MaxValue.ToString());
                if (Request["privacy"] == "1") li.Selected = true;
                ddlSeclevel.Items.Add(li);
                cbTop.Visible = pwr.InfoPower.AllowAdmin;
                cbWx.Visible = Sys.Weixin.Enabled && pwr.WeixinPower.AllowSend;
				var categories = Sys.InfoCategory;
				if (!string.IsNullOrEmpty(categories))
				{
					// Categories are split on both ASCII and full-width commas with empty entries
					// dropped, so "A,B，C" gives three items.
					ddlTypes.DataSource = categories.Split(",，".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
					ddlTypes.DataBind();
				}
				// The root entry with an empty value always goes first, so ddlTypes has exactly
				// one item when no categories are set.
				li = new ListItem(Sys.InfoCenterText, "");
				li.Attributes["class"] = "special";
				ddlTypes.Items.Insert(0, li);
				if (ddlTypes.Items.Count == 1 && pwr.SysAdmin)
					ddlTypes.ToolTip = "请在系统设置中设置栏目！";
				Util.TrySetListValue(ddlTypes, Request["cat"]);
                int infoid;
                // A numeric id means edit mode. Anything else, including no id, starts a new
                // article.
                if (int.TryParse(Request["id"], out infoid))
                    FillForm(infoid);
                else
                    this.Page.Title = "发布" + Sys.InfoType;
            }
            // Registered on every request, postbacks included, so the submit button posts back
            // asynchronously each time.
            sm.RegisterAsyncPostBackControl(btnSubmit);
        }

        private void FillForm(int infoid)
        {
            string author = this.Page.User.Identity.Name;
            var info = Infos.getInfo(infoid, author, ui.My.RolePower.InfoPower);
            // ToShowMsg redirects and ends the response. The lines below therefore run only for an
            // existing record whose author is the signed-in user.
            if (info == null)
                ToShowMsg("指定的记录不存在！", PromptType.Alert);
            if (info.Author == "匿名用户" || !Request.IsAuthenticated || info.Author != author)
                ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
            this.Page.Title = "编辑《" + info.Title + "》";
            tbTitle.Text = info.Title;
            ckContent.Text = info.Content;
            tbTags.Text = info.Tags;
            Util.TrySetListValue(ddlSeclevel, info.SecLevel.ToString());
            if (!Util.TrySetListValue(ddlTypes, info.Category ?? ""))
                ClientScript.RegisterStartupScript(this.GetType(), "prompt", "alert('该文栏目设置失效，请重新指定栏目。');", true);
            cbComment.Checked = info.AllowComment;
            cbTop.Checked = info.AtTop;
            if (info.Attachments != null && info.Attachments.Count > 0)
            {
                // Existing attachments enter the uploader as non-temporary, so removing one only
                // queues it in deletedFiles.
                foreach (var file in info.Attachments)
                    uploader.Files.Add(new UploadedFileInfo(false, file.Value, file.Key));
            }
        }

        protected void SaveInfo(object sender, EventArgs e)
        {
            var infoPwr = ui.My.RolePower.InfoPower;
            int infoid;
            // Edit mode is decided again from the query id, and the author check is repeated on
            // submit rather than relying on the first load.
            bool editMode = int.TryParse(Request["id"], out infoid);
            string author = Util.getUserName();
            Info info;
            if (editMode)
            {
                info = Infos.getInfo(infoid, author, infoPwr);
                if (info == null)
                    throw new Exception("指定的记录不存在！");
                if (info.Author != author)
                    throw new Exception(ui.getNoRightMsg());
            }
            else info = new Info();
            info.Author = author;
            if (!infoPwr.AllowPublish)
                ToShowMsg(Users.IsAnonymous(info.Author) ? "会话超时，请重新登录操作！" : ui.getNoRightMsg(), PromptType.Alert);
            info.Title = tbTitle.Text.Trim();
            if (string.IsNullOrEmpty(info.Title))
                throw new Exception("必须输入标题！");
            info.Category = ddlTypes.SelectedValue;
            info.Content = ckContent.Text;
            info.Tags = tbTags.Text.Trim();
            int secLevel = int.MaxValue;
            int.TryParse(ddlSeclevel.SelectedValue, out secLevel);
            info.SecLevel = secLevel;
            info.AllowComment = cbComment.Checked;
            info.AtTop = infoPwr.AllowAdmin && cbTop.Checked;
            // Admins publish already audited; others are audited only when article audit is off.
            // AtTop is kept only for admins.
            info.Audited = infoPwr.AllowAdmin || !Sys.InfoAudit.ArticleAudit;
            if (uploader.Files.Count > 0)
            {
                // The attachment map is keyed by stored name with the original name as value. It
                // is set to null when there are none.
                info.Attachments = new Dictionary<string, string>();
                foreach (var file in uploader.Files)
                    info.Attachments.Add(file.FullName, file.OriName);
            }
            else info.Attachments = null;
            // Files are moved only after saveInfo returns the id. Any file that cannot be moved is
            // listed, HTML-encoded, in the prompt asking for a new upload.
            infoid = Infos.saveInfo(info, cbWx.Checked);
            var path = Server.MapPath("~");
            var failed = new System.Text.StringBuilder();
            foreach (var file in uploader.Files) //移动临时文件
            {
                if (file.Temp)
                {
                    try
                    {
                        // The target is InfoAttach under the site root, in a subfolder named after
                        // Sys.DatabaseType. The Temp flag is cleared only when the move succeeds.
                        File.Move(path + @"\Temp\" + file.FullName,
                            path + @"\InfoAttach\" + Sys.DatabaseType + @"\" + file.FullName);
                        file.Temp = false;
                    }
                    catch { failed.Append(HttpUtility.HtmlEncode(file.OriName)).Append(' '); }
                }
            }
            foreach (var file in uploader.deletedFiles)
            {
                try
                {
                    File.Delete(path + @"\InfoAttach\" + Sys.DatabaseType + @"\" + file);
                }
                catch { }
            }
            // Removed attachments are deleted from the same folder with errors ignored. The list
            // is then reset so they are not processed again.
            uploader.deletedFiles = new List<string>();
            // A partial failure redirects with its own message, so the success prompt below shows
            // only when all moves worked.
            if (failed.Length > 0)
                ToShowMsg("内容已提交，但以下附件保存失败，请重新上传：" + failed.ToString(), PromptType.Alert);
            ToShowMsg("提交成功！<a href='m_page.aspx?src=" + Server.UrlEncode("info.aspx?inset=1&id=" + infoid) + "'>查看本文</a>，<a href='m_page.aspx?src="
                + Server.UrlEncode("infolist.aspx?inset=1") + "'>进入" + Sys.InfoCenterText + "</a>", PromptType.Success);
        }
    }
}
