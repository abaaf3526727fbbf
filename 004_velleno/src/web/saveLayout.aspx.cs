/*
 * Saves a field layout sent in the request: a layout type and a packed string become a map from
 * field id to position, which goes to Fields.UpdateLayout. Bad input or a failed save ends the
 * response with an error message.
 */
namespace velleno.web
{
    using System;
    using System.Collections.Generic;
    using System.Web;
    using System.Web.SessionState;
    using System.Web.UI;

    using velleno.Model;

    public class saveLayout : Page, IRequiresSessionState
    {
        #region PageLoad
        protected void Page_Load(object sender, EventArgs e)
        {
            // No caching, so every save request reaches the server.
            Context.Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();
            Response.ContentType = "text/html";
            LayoutType layoutType = LayoutType.MultiColEdit;
            string layout;
            try
            {
                // A missing, non-numeric or over-255 value throws here and lands in the catch
                // below.
                layoutType = (LayoutType)byte.Parse(Request["layoutType"]);
                layout = Request["layout"];
            }
            catch
            {
                Response.Write("参数错误！");
                Response.Flush();
                Response.End();
                return;
            }

            try
            {
                Dictionary<int, FieldPosition> layoutDic = new Dictionary<int, FieldPosition>();

                // Entries split on '|', each "id,a,b"; "5,1,2|7,1,3" maps ids 5 and 7. A repeated
                // id makes Add throw, so UpdateLayout is skipped.
                List<string> list = Util.SplitStringAsList(layout, new char[] { '|' }, false);
                foreach (string str in list)
                {
                    string[] strs = str.Split(new char[] { ',' });
                    layoutDic.Add(int.Parse(strs[0]), new FieldPosition(int.Parse(strs[1]), int.Parse(strs[2])));
                }
                Fields.UpdateLayout(layoutDic, layoutType);
                Response.Write("版面保存成功！");
            }
            catch (Exception ex)
            {
                // The exception text becomes the whole reply.
                Response.Write(ex.Message);
            }


            Response.Flush();
            Response.End();
        }
        #endregion
    }
}
