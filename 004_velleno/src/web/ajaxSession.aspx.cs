/*
 * Answers script polling for an Excel import's progress from the session. Otherwise it stores
 * selected query-string values in the session for later requests.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno.web
{
    public partial class ajaxSession : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache);
            Response.Cache.SetNoStore();
            Response.ContentType = "text/html";

            if (Request["action"] == "getProgress")
            {
                ExcelImportDetail detail;
                // Once a stored detail reports Completed, it is returned one last time and
                // removed. With no entry, a new detail marked Completed is returned, so a missing
                // or cleared entry reads as finished.
                if (Session["Progress"] != null)
                {
                    detail = (ExcelImportDetail)Session["Progress"];
                    if (detail.Status == "Completed") Session.Remove("Progress");
                }
                else
                {
                    detail = new ExcelImportDetail();
                    detail.Status = "Completed";
                }
                Response.Write(Util.JsonSerialiaze(detail));
                Response.Flush();
                Response.End();
                return;
            }


            // only the paste sources that the pages' scripts keep here (users.js, templets.js, dir.js)
            foreach (string key in Request.QueryString.Keys)
            {
                // All other query keys are ignored; each listed key overwrites its previous
                // session value.
                if (key == "ToCut" || key == "SourceTemplet" || key == "PasteSource")
                    Session[key] = Request[key];
            }
        }
    }
}
