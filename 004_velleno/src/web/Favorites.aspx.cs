/*
 * Adds a record to the current user's favourites when action=add, and replies with a short text
 * message. Page_Load checks the Sys.EnFavorites switch and parses tid and rid. It then takes a
 * title from a template record (tid above zero) or from an info record (tid zero) and saves it
 * under an ObjIndex key in Profile.Favorites. Every reply goes through OutputMessage, which ends
 * the request.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using velleno.Model;

namespace velleno.web
{
    public partial class Favorites : System.Web.UI.Page , System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Typed view of the request's profile; Favorites and Save are reached through it.
        /// </summary>
        protected ProfileCommon Profile { get { return (ProfileCommon)Context.Profile; } }

        protected void Page_Load(object sender, EventArgs e)
        {
            string action = Request["action"];

            switch (action)
            {
                case "add":
                    //如果mod没有开启收藏功能，阻断
                    if (Sys.EnFavorites)
                    {
                        Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache);
                        Response.Cache.SetNoStore();
                        Response.ContentType = "text/html";

                        int tempid, recordid;
                        // Both ids must parse as integers; for example tid=abc is rejected here
                        // before any lookup is made.
                        if (!int.TryParse(Request["tid"], out tempid) || !int.TryParse(Request["rid"], out recordid))
                        {
                            OutputMessage("添加到收藏夹时，页面调用参数错误！");
                            return;
                        }

                        // A profile that has not stored favourites yet holds null here, so the
                        // dictionary is created on the first add.
                        if (Profile.Favorites == null) Profile.Favorites = new Dictionary<ObjIndex, string>();

                        string title;
                        //如果tempid大于零，标识是模板项目；等于零，标识是信息项目
                        if (tempid > 0)
                        {
                            // The first getIdenString call passes true as its third argument; if
                            // that gives an empty title, the next line repeats the call with
                            // false.
                            title = Data.getIdenString(Templets.getTempletById(tempid), Data.getObjItem(tempid, recordid, true), true, true);
                            if (string.IsNullOrEmpty(title)) title = Data.getIdenString(Templets.getTempletById(tempid), Data.getObjItem(tempid, recordid, true), false, true);
                        }
                        else if (tempid == 0)
                        {
                            CompactInfo i = Infos.getCompactInfo(recordid);
                            if (i != null) title = i.Title;
                            else
                            {
                                OutputMessage("要加入收藏的记录不存在，可能已被删除！");
                                return;
                            }
                        }
                        else
                        {
                            // A negative tid, such as -1, ends up here.
                            OutputMessage("参数错误！");
                            return;
                        }


                        // Dictionary.Add throws on an existing key, so an entry already present is
                        // removed first; adding the same tid/rid again thus replaces its stored
                        // title.
                        ObjIndex oi = new ObjIndex(tempid, recordid);
                        //先删除
                        if (Profile.Favorites.ContainsKey(oi)) Profile.Favorites.Remove(oi);
                        //再添加
                        Profile.Favorites.Add(oi, title);
                        Profile.Save();


                        OutputMessage("已添加到收藏夹！ <a href='dataHome.aspx?Area=favs'>查看我的收藏</a>");
                    }
                    else
                    {
                        OutputMessage("系统已禁用收藏功能！");
                    }
                    break;
                default:
                    break;
            }
        }


        /// <summary>
        /// Response.End stops the page after the flush, so the return statements that follow calls
        /// to this method are not reached.
        /// </summary>
        private void OutputMessage(string msg)
        {
            Response.Write(msg);
            Response.Flush();
            Response.End();
        }
    }
}
