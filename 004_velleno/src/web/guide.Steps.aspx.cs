/*
 * Drives a step-by-step setup page. The first non-postback load runs btnNextClick, and handlers
 * create a default template, apply the solution chosen in ddlTemplets, rebuild user and permission
 * data, or answer an advanced-step check.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.SessionState;

using velleno.BLL;
using velleno.Model;
using velleno.Common;
using velleno.web.comm;

namespace velleno.web
{
    public partial class guide:BasePage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                btnNextClick();
            }
        }

		// 第一步: 欢迎界面
		void tdWwelcomeClick(object sender, EventArgs e)
		{
		}

		// 第二步: 创建模板
		void tdTempletClick(object sender, EventArgs e)
		{
			// The new template takes the current UserId and DbId and a placeholder menu name; the
			// redirect to templets.aspx follows the insert.
			var item = new TempletModel
					{
						Id = 0,
						UserId = UserId,
						DbId = DbId,
						MenuName = "未命名"
					};
			BLLFactory<Templet>.Instance.Insert(item);
			Response.Redirect("templets.aspx");
		}

		protected void ApplySolution(object sender, EventArgs e)
		{
			try
			{
				int solutionId = int.Parse(ddlTemplets.SelectedValue);
                Solution solution = SolutionBll.Load(solutionId);
                solution.Post(this);
			}
			catch (Exception ex)
			{
				AlertMsg(ex.Message);
                _isLoadError = true;
			}
			finally
			{
				// This runs on success and failure alike, so the client clicks HyperLink5 and the
				// step advances even after an error alert.
				RegAfterJScript("$('#HyperLink5').click();");
				btnNextClick();
			}
		}

		// 第三步: 用户及权限
		//first: 分配
		//second: 由角色分配
		//third: 分配viewid和projectid
		//fourth: 四舍五入增加小数位数
        void tdUserPowerClick(object sender, EventArgs e)
        {
			BLLFactory<Rolesuser>.Instance.InsertReplaceByUser(UserId);
			BLLFactory<Userarms>.Instance.SolveByAll();
			BLLFactory<Userarms>.Instance.UserViewPost(UserId);
			BLLFactory<Transformula>.Instance.DecimalSolve();
        }
        
		// 第四步: 高级
		protected void tdAdvancedClick(object sender, EventArgs e)
		{
			// The host checks apply only with the Access database type and a request URL
			// containing a specific host name; any other request goes straight to the delay.
			if(DbConfig.Type == DbConfigType.Access && Request.Url.AbsoluteUri.ToLower().IndexOf("vendor.example") >= 0)
			{
				if(Request.Url.AbsoluteUri.ToLower().IndexOf("demo.vendor.example") >= 0)
				{
					Response.Write("http://demo.vendor.example用户请访问：http://m.vendor.example");
					Response.End();
					return;
				}
				else
				{
					if(BLLFactory<Cfg>.Instance.Load().UseYN == 1)
					{
						Response.Write("ERR");
						Response.End();
						return;
					}
				}
			}

			// After a one-second pause the response ends with an empty body, unlike the message or
			// "ERR" text written above.
			System.Threading.Thread.Sleep(1000);
			Response.End();
		}
    }
}
