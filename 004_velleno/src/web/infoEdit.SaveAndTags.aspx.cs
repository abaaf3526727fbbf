/*
 * Handles the info-edit page's first load, saving a new info item and opening the tag picker. On a
 * first (non-postback) load, InitPage sends users whose ID is below 1 to login, adds notnull
 * attributes to the tag and overview boxes, and sets the tag popup's cancel script. On a valid
 * postback, SaveInfo copies the form into a new sx_info, builds its tag list against the selected
 * major, picks a status from the user's role and passes the model to InfoBll.Add.
 */
using System;
using System.Collections.Generic;
using System.Web.UI;

namespace velleno.web
{
    public partial class infoEdit : BasePage
    {
        #region After Page Load

        /// <summary>
        /// 初始化页面
        /// </summary>
        protected void InitPage()
        {
            // Postbacks skip both the login check and the attribute setup.
            if (!IsPostBack)
            {
                if (User.ID < 1)
                {
                    // Passing true ends the response here; r carries the URL-encoded current page
                    // URL.
                    Response.Redirect("login.aspx?r=" + Utils.UrlEncode(PageUrl), true);
                }

                this.AddValidateTag();
                this.popTag.OnCancelClick = "closetags();";
            }
        }

        /// <summary>
        /// 保存信息
        /// </summary>
        protected void SaveInfo(object sender, ImageClickEventArgs e)
        {
            if (Page.IsValid)
            {
                Model.sx_info infoModel = new Model.sx_info();
                infoModel.Title = this.tbTitle.Text;
                infoModel.Content = this.ckContent.Text;
                infoModel.Overview = this.tbOverview.Text;

                //附件
                string attaches = this.hfAttaches.Value;
                // Trailing commas are trimmed, e.g. "3,5," becomes "3,5"; null or empty becomes
                // "".
                infoModel.Attaches = string.IsNullOrEmpty(attaches) ? "" : attaches.TrimEnd(',');

                //允许评论
                infoModel.Allowreply = this.cbComment.Checked;
                //置顶
                infoModel.Sticked = this.cbTop.Checked;
                //保密级别
                infoModel.Seclevel = this.ddlSeclevel.SelectedValue.ToInt();
                infoModel.Sender = User.ID;
                infoModel.Sendermajor = UserMajor.ID;

                //添加标签
                infoModel.InfoTags = new List<Model.sx_infotag>();
                string[] inputtags = this.tbTags.Text.ParseTags();
                int tagid;
                foreach (string strtag in inputtags)
                {
                    // Tags found within the selected major keep their stored ID, and each such ID
                    // is added at most once.
                    if (TagBll.ExistsByTag(strtag, SelectedMajor.ID, out tagid))
                    {
                        if (!infoModel.InfoTags.Exists(t => t.Tagid == tagid))
                        {
                            Model.sx_infotag infotag = new Model.sx_infotag();
                            infotag.Tag = strtag;
                            infotag.Tagid = tagid;
                            infoModel.InfoTags.Add(infotag);
                        }
                    }
                    else
                    {
                        Model.sx_infotag infotag = new Model.sx_infotag();
                        infotag.Tag = strtag;
                        // Unknown tags are added with Tagid -1 each time they occur, without the
                        // duplicate check used above.
                        infotag.Tagid = -1;
                        infoModel.InfoTags.Add(infotag);
                    }
                }

                int status = StatusConfig.INFO_STATUS_PENDING;
                // Only MANAGER publishes directly; GUEST, EDITOR, PROVIDER and any unlisted role
                // keep the pending default, and ADMIN is redirected before Add runs.
                switch (UserMajor.Roleid)
                {
                    case RoleConfig.GUEST: status = StatusConfig.INFO_STATUS_PENDING; break;
                    case RoleConfig.EDITOR: status = StatusConfig.INFO_STATUS_PENDING; break;
                    case RoleConfig.PROVIDER: status = StatusConfig.INFO_STATUS_PENDING; break;
                    case RoleConfig.MANAGER: status = StatusConfig.INFO_STATUS_PUBLISHED; break;
                    case RoleConfig.ADMIN: Response.Redirect("login.aspx?r=" + Utils.UrlEncode(PageUrl), true); break;
                }
                infoModel.Status = status;
                int id = InfoBll.Add(infoModel);
            }
        }

        /// <summary>
        /// 显示标签选择框
        /// </summary>
        protected void showTagsPop(object sender, System.EventArgs e)
        {
            this.popTag.Show();
            this.popTag.LoadSourceData();
        }

        #region 添加验证标签

        /// <summary>
        /// 添加验证标签
        /// </summary>
        void AddValidateTag()
        {
            // Each attribute's value is the message text for its notnull rule.
            this.tbTags.Attributes.Add("notnull", "请输入标签。");
            this.tbOverview.Attributes.Add("notnull", "摘要内容不能为空。");
        }
        #endregion

        #endregion
    }
}
