/*
 * Lets a user publish a new item or edit an existing one, along with its attachments. On the first
 * GET, Page_Load checks publish permission and fills the security-level and category lists. When
 * the query string carries a numeric id, FillForm loads that record into the controls. SaveInfo
 * runs on submit, builds an Info from the controls and saves it. It then moves newly uploaded
 * files out of Temp and deletes the files the uploader marked as removed. The uploader's file list
 * is the state shared by both steps: FillForm seeds it with stored attachments and SaveInfo reads
 * it back.
 */
using System;
using System.Web;
using System.Collections.Generic;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using velleno.Model;
using System.IO;
using Util = velleno.Utility.Common;
using StringBuilder = System.Text.StringBuilder;


namespace velleno.web
{
    public partial class infoEdit : MyPage
    {
        /// <summary>
        /// Strongly typed access to the current request's profile.
        /// </summary>
        protected ProfileCommon Profile
        {
            get { return (ProfileCommon)Context.Profile; }
        }
        /// <summary>
        /// 强转,编辑自动声明
        /// </summary>
        protected new ASP.global_asax ApplicationInstance
        {
            get
            {
                return (ASP.global_asax)Context.ApplicationInstance;
            }
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                RolePower p = UserContext.RolePower;
                // Users without publish permission get the no-right message before any of the form
                // is filled.
                if (!p.InfoPower.AllowPublish)
                {
                    // 跳转只能用这种方式，不然“信息发布”不能选中
                    ToShowMsg(UserContext.getNoRightMsg(), PromptType.Alert);
                }

                UserContext.BindSecLevelList(this.ddlSeclevel);
                // The int.MaxValue value ranks above every bound level and is labelled as visible
                // only to the author; privacy=1 in the query string preselects it.
                ListItem item = new ListItem("仅本人可查看", int.MaxValue.ToString());
                if (Request["privacy"] == "1")
                    item.Selected = true;
                ddlSeclevel.Items.Add(item);


                // Pinning needs admin permission, and the WeChat option needs both the system
                // switch and send permission.
                cbTop.Visible = p.InfoPower.AllowAdmin;
                cbWx.Visible = Sys.Weixin.Enabled && p.WeixinPower.AllowSend;

                string cats = Sys.InfoCategory;
                if (!string.IsNullOrEmpty(cats))
                {
                    // The setting may use either an ASCII or a full-width comma, and empty entries
                    // are dropped, so "A,,B，C" gives three items.
                    this.ddlTypes.DataSource = cats.Split(",，".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                    this.ddlTypes.DataBind();
                }

                // This leading entry has an empty value, which is what an item without a category
                // maps to, here and in FillForm.
                item = new ListItem(Sys.InfoCenterText, "");
                item.Attributes["class"] = "special";
                this.ddlTypes.Items.Insert(0, item);
                // A count of 1 means only the leading entry exists, so no categories are
                // configured.
                if (ddlTypes.Items.Count == 1 && UserContext.RolePower.SysAdmin)
                    ddlTypes.ToolTip = "请在系统设置中设置栏目！";
                Util.TrySetListValue(ddlTypes, Request["cat"]);
                int cid;
                // A parsable id means edit mode; without one the page stays a blank publish form.
                if (int.TryParse(Request["id"], out cid))
                {
                    FillForm(cid);
                }
                else
                    this.Page.Title = "发布" + Sys.InfoType;
            }

            // This runs on postbacks too, so the submit button always posts back asynchronously
            // through the ScriptManager.
            sm.RegisterAsyncPostBackControl(btnSubmit);
        }

        private void FillForm(int infoid)
        {
            // The record is fetched in the context of the current user's name.
            Info thisObj = Infos.getInfo(infoid, Page.User.Identity.Name);
            if (thisObj == null)
            {
                ToShowMsg("指定的记录不存在！", PromptType.Alert);
            }
            if (thisObj.Author == "匿名用户" || !Request.IsAuthenticated)
            {
                ToShowMsg(UserContext.getNoRightMsg(), PromptType.Alert);
            }

            this.Page.Title = "编辑《" + thisObj.Title + "》";
            this.tbTitle.Text = thisObj.Title;
            this.ckContent.Text = thisObj.Content;
            this.tbOverview.Text = thisObj.Summary;
            this.tbTags.Text = thisObj.Tags;
            Util.TrySetListValue(this.ddlSeclevel, thisObj.SecLevel.ToString());
            // A null category is compared as "". If no list item matches, for example because the
            // category was removed from settings, a startup alert asks for a new one.
            if (!Util.TrySetListValue(this.ddlTypes, (thisObj.Category == null ? "" : thisObj.Category)))
            {
                ClientScript.RegisterStartupScript(this.GetType(), "prompt", "alert('该文栏目设置失效，请重新指定栏目。');", true);
            }
            this.cbComment.Checked = thisObj.AllowComment;
            this.cbTop.Checked = thisObj.AtTop;

            if (thisObj.Attachments != null && thisObj.Attachments.Count > 0)
            {
                foreach (var att in thisObj.Attachments)
                {
                    // The key is the stored file name and the value the original name, the same
                    // layout SaveInfo writes in obj.Attachments.
                    uploader.Files.Add(new UploadedFileInfo(false, att.Value, att.Key));
                }
            }
        }
        protected void SaveInfo(object sender, EventArgs e)
        {
            Info obj = new Info();
            int id;
            // Edit mode is decided again from the query string. Without an id, ID keeps its
            // default and the save goes through as a new record.
            bool edit = int.TryParse(Request["id"], out id);
            if (edit)
                obj.ID = id;
            obj.Author = Util.getUserName();
            if (string.IsNullOrEmpty(obj.Author) && !UserContext.RolePower.InfoPower.AllowPublish)
            {
                ToShowMsg("会话超时，请重新登录操作！", PromptType.Alert);
            }
            obj.Title = this.tbTitle.Text.Trim();
            if (string.IsNullOrEmpty(obj.Title))
            {
                throw new Exception("必须输入标题！");
            }
            obj.Category = this.ddlTypes.SelectedValue;
            obj.Content = this.ckContent.Text;
            obj.Summary = this.tbOverview.Text.Trim();
            // The 300-character limit applies to the trimmed summary.
            if (obj.Summary.Length > 300)
            {
                throw new Exception("摘要内容不能超过300个字符！");
            }
            obj.Tags = this.tbTags.Text.Trim();
            // The int.MaxValue value corresponds to the author-only entry added in Page_Load.
            int sec = int.MaxValue;
            int.TryParse(this.ddlSeclevel.SelectedValue, out sec);
            obj.SecLevel = sec;
            obj.AllowComment = this.cbComment.Checked;
            // The admin check is repeated here, so the checkbox alone cannot pin an item.
            obj.AtTop = UserContext.RolePower.InfoPower.AllowAdmin && this.cbTop.Checked;

            if (uploader.Files.Count > 0)
            {
                obj.Attachments = new Dictionary<string, string>();
                foreach (var att in uploader.Files)
                {
                    obj.Attachments.Add(att.FullName, att.OriName);
                }
            }

            // The returned id is used for the link to the saved item. The second argument passes
            // the WeChat choice.
            id = Infos.saveInfo(obj, cbWx.Checked);
            string root = Server.MapPath("~");
            StringBuilder failed = new StringBuilder();
            // Only files still marked Temp are moved into InfoAttach under the database type.
            // Clearing Temp stops a later save from moving them again. A failure adds the
            // HTML-encoded original name to the message.
            foreach (var att in uploader.Files)
            {
                // 首次保存附件到正式目录
                if (att.Temp)
                {
                    try
                    {
                        string tmppath = root + @"\Temp\" + att.FullName;
                        File.Move(tmppath, root + @"\InfoAttach\" + Sys.DatabaseType + @"\" + att.FullName);
                        att.Temp = false;
                    }
                    catch { failed.Append(HttpUtility.HtmlEncode(att.OriName)).Append(' '); }
                }
            }
            // 保存时才进行删除
            foreach (var fullname in uploader.deletedFiles)
            {
                try
                {
                    File.Delete(root + @"\InfoAttach\" + Sys.DatabaseType + @"\" + fullname);
                }
                catch { }
            }
            uploader.deletedFiles = new List<string>();
            if (failed.Length > 0)
                ToShowMsg("内容已提交，但以下附件保存失败，请重新上传：" + failed.ToString(), PromptType.Alert);
            else
                ToShowMsg("提交成功！ 您现在可以：<div style='margin:8px 0 0 22px'><a href='infoList.aspx'>返回" + Sys.InfoCenterText + "</a>&nbsp;&nbsp;<a href='info.aspx?id=" + id.ToString() + "'>浏览刚刚提交的内容</a></div>", PromptType.Success);
        }
    }
}
