/*
 * Serves get.aspx requests. With action=op, it runs one custom operation on a single record and
 * redirects to the prompt page with a success or failure type and the message, Base64-encoded and
 * then URL-encoded. Any other request is handed to the get handler, after which the request is
 * completed.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

using System.Web.SessionState;

namespace velleno
{
    public class get_aspx : System.Web.UI.Page, IRequiresSessionState
    {

              
        protected ProfileCommon Profile{get{return (ProfileCommon)base.Context.Profile;}}
                

             protected ASP.global_asax ApplicationInstance
        {
            get
            {
                return (ASP.global_asax)this.Context.ApplicationInstance;
            }
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            if (base.Request.QueryString["action"]?.ToLower() == "op")
            {
                string msg;
                PromptType type = (doAction(out msg)) ? PromptType.Success : PromptType.Fail;
                base.Response.Redirect("~/prompt.aspx?type=" + type.ToString() + "&msg=" + Server.UrlEncode(Util.EncodeBase64(msg)));
                return;
            }

            
            @get getHandler = new @get();
            getHandler.ProcessRequest(HttpContext.Current);
            // Completes the request once the handler has written its response, so the page does
            // not go on to add its own output.
            Context.ApplicationInstance.CompleteRequest();
            return;


        }

        /// <summary>
        /// Requires "do" plus integer "tid" and "rid". The checks run in order: the template
        /// exists, main power is at least Edit, data protection allows editing, an operation
        /// matches the id through LaxEquals, and the user's roles allow it. The operation then runs
        /// through BatchOpera on that one record. Every failure except missing power is thrown and
        /// turned into the message by the catch.
        /// </summary>
        private bool doAction(out string msg)
        {
            try
            {
                string action = Request["do"];
                if (string.IsNullOrWhiteSpace(action))
                    throw new Exception("参数错误！");
                int tid = 0, rid = 0;
                // If either number fails to parse, control falls through to the parameter-error
                // exception.
                if (int.TryParse(Request["tid"], out tid) && int.TryParse(Request["rid"], out rid))
                {
                    velleno.Model.Templet t = Templets.getTempletById(tid);
                    if (t == null)
                        throw new Exception("参数指定的模板不存在！");
                    velleno.Model.TempletPower tp = Power.getTempletPower(tid);
                    if (tp.MainPower < velleno.Model.Operate.Edit)
                    {
                        msg = "没有权限！";
                        // Anonymous users get a login link appended that returns to the current
                        // URL, so the message contains HTML.
                        if (HttpContext.Current != null && !HttpContext.Current.Request.IsAuthenticated)
                            msg += " <a href='login.aspx?ReturnUrl=" + HttpUtility.UrlEncode(ui.getRequestedRelUrl()) + "'>立即登录</a>";
                        return false;
                    }
                    if (Power.Protected(t, velleno.Model.Operate.Edit))
                        throw new Exception("操作目标被数据保护禁止编辑！");
                    velleno.Model.Operation op = t.Operations.Find(delegate (velleno.Model.Operation o) { return Util.LaxEquals(o.ID, action); });
                    if (op == null)
                        throw new Exception("参数指定的自定义操作已不存在！");
                    if (!Power.AllowCustomOperation(t.ID, op, tp, ui.My.Roles))
                        throw new Exception("没有权限！");
                    // Fewer than one affected record means nothing changed. If the operation has a
                    // condition, the message blames the condition instead.
                    if (Data.BatchOpera(t, op, rid.ToString()) < 1)
                        throw new Exception(op.Condition == null ? "操作未生效！" : "不符合操作条件！");
                    msg = "操作成功！";
                    return true;
                }
                throw new Exception("参数错误！");
                
            }
            catch (Exception ex)
            {
                msg = ex.Message;
                return false;
            }

        }

    }
}
