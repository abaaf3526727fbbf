/*
 * On the first request only, the page builds the folder tree, then hides tab1 through tab5 and the
 * publish link, leaving tab0 as the start tab. SetStartTasks shows the publish link again later.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using velleno.BLL;
using velleno.Model;

namespace velleno.web
{
    public partial class sidebar : BasePage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Running only on the first request keeps postbacks from hiding the publish link again
            // after SetStartTasks has shown it.
            if (!IsPostBack)
            {
                BuildFolderTree();
                hideTabs();
            }
        }

        /// <summary>
        /// 显示发布链接
        /// </summary>
        protected void SetStartTasks(object sender, EventArgs e)
        {
            addInfo.Visible = true;
        }

        /// <summary>
        /// 隐藏除首界面外tabs栏
        /// </summary>
        private void hideTabs()
        {
            tab1.Visible = false;
            tab2.Visible = false;
            tab3.Visible = false;
            tab4.Visible = false;
            tab5.Visible = false;
            addInfo.Visible = false;
        }
    }

}
