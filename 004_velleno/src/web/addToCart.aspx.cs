/*
 * Handles an AJAX add-to-cart call for the item given by tid and rid, keeping the cart in the
 * user's profile. When the cart already reports the pair, the short Add overload is called.
 * Otherwise the item, its template and the template's price field are looked up to get a display
 * identifier, price and unit for the new line. The profile is saved after each successful add, and
 * every outcome is written as a plain HTML text fragment before the response ends.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.SessionState;
using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// 该页面用于响应加入购物车请求。该页面的请求来源于客户端AJAX请求。
    /// URL请求格式：addToCart.aspx?tid=【商品ID】&rid=【根节点ID】
    /// </summary>
    public class addToCart : Page, IRequiresSessionState
    {
        /// <summary>
        /// Typed view of Context.Profile, giving access to ShoppingCart and Save.
        /// </summary>
        protected new ProfileCommon Profile
        {
            get
            {
                return ((ProfileCommon)(Context.Profile));
            }
        }

        protected new ASP.global_asax ApplicationInstance
        {
            get
            {
                return ((ASP.global_asax)(Context.ApplicationInstance));
            }
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            Context.Response.Cache.SetCacheability(HttpCacheability.NoCache); //禁止浏览器缓存
            Response.Cache.SetNoStore(); //禁止缓存
            Response.ContentType = "text/html"; //请求的响应内容为html代码

            int tid = 0; //检索用户选择的商品ID，行项目ID
            int rid = 0;
            try
            {
                // A missing or non-numeric tid or rid throws here; the catch writes a fixed
                // message and ends the response.
                tid = int.Parse(Request.QueryString["tid"]);
                rid = int.Parse(Request.QueryString["rid"]);
            }
            catch
            {
                Response.Write("添加到购物车时，页面调用参数错误！");
                Response.Flush();
                Response.End();
                return;
            }

            // Created on first use so a profile that never had a cart can still add items.
            if (Profile.ShoppingCart == null) { Profile.ShoppingCart = new Cart(); }
            Cart cart = Profile.ShoppingCart; //获取用户的购物车

            try
            {
                if (cart.Exist(tid, rid))
                {
                    cart.Add(tid, rid);
                    Profile.Save();
                    Response.Write("已添加到购物车！ <a href='cart.aspx'>查看购物车</a>");
                }
                else
                {
                    string sPriceUnit = "";
                    double sPrice = 0;
                    // A null result is handled by the final else, which raises the
                    // deleted-or-not-visible message.
                    velleno.Model.ObjItem item = Data.getObjItem(tid, rid, false); //获取商品全息信息
                    if (item != null)
                    {
                        string sIden = Data.getIdenString(Templets.getTempletById(item.TempletId), item, true, false);
                        velleno.Model.Templet temp = Templets.getTempletById(item.TempletId); //获取模板
                        velleno.Model.Field field = Fields.getField(item.TempletId, temp.PriceField); //获取模板中设定的价格字段
                        if (field != null)
                        {
                            sPriceUnit = Fields.getUnit(field);
                            // A price field absent from item.Data is treated as the user lacking
                            // rights to read the price; a present but null or DBNull value leaves
                            // the price at 0.
                            if (item.Data.ContainsKey(field)) 
                            {
                                if(!Util.IsDbNullOrNull(item.Data[field]))
                                    sPrice = Convert.ToDouble(item.Data[field]);
                            }
                            else
                            {
                                // When EmailNotifyOnError is set, the administrator is notified
                                // before the error is raised, and the message says so.
                                if (Sys.EmailNotifyOnError)
                                {
                                    Reminds.ErrorNotify("用户“" + Util.getUserName() + "”对商品“" + sIden + "”的价格没有查看权限，因此无法订购！");
                                    throw new Exception("你的权限不足以查看该商品的价格，无法添加到购物车！系统已用邮件通知了管理员。");
                                }
                                else
                                    throw new Exception("你的权限不足以查看该商品的价格，无法添加到购物车！请与系统管理员联系。");
                            }
                        }
                        else
                        {
                            if (Sys.EmailNotifyOnError)
                            {
                                Reminds.ErrorNotify("商品“" + sIden + "”所属的模板未设置有效的价格字段，客户无法订购！");
                                throw new Exception("无法获取商品价格信息，因此未能将其加入到购物车！系统已用邮件通知了管理员。");
                            }
                            else
                                throw new Exception("无法获取商品价格信息，因此未能将其加入到购物车！请与系统管理员联系。");
                        }

                        // Only reached once a price field was found and present in the item's
                        // data.
                        cart.Add(tid, rid, sIden, sPrice, sPriceUnit);
                        Profile.Save();
                        Response.Write("已添加到购物车！ <a href='cart.aspx'>查看购物车</a>");
                    }
                    else
                    {
                        throw new Exception("该商品可能已被删除，或者你无权查看！");
                    }
                }
            }
            catch (Exception ex)
            {
                // Every thrown message, including the permission and missing-item ones, becomes
                // the response text.
                Response.Write(ex.Message);
            }

            Response.Flush();
            Response.End();
        }
    }
}
