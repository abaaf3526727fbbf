/*
 * Answers a GET with the number of records in one form, optionally narrowed by a named filter. The
 * caller is checked first, then the form is looked up by id, and then the count is read through a
 * data setting chosen by whether a filter was given.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Web.Http;
using velleno.Utility;
using velleno.Model;

namespace velleno.api
{
    [PreventReplay, MyCorsPolicy]
    public class DataCountController : ApiController
    {
        public HttpResponseMessage Get(int tid, string filter = null)
        {
            var res = Helper.CheckPower(this);
            if (res != null) return res;

            var templet = Templets.getTempletById(tid);
            if (templet == null) return this.getResponse(HttpStatusCode.NotFound);

            // A filter is named as the compute API names it: one the form lacks is answered with 113, as there.
            if (!string.IsNullOrEmpty(filter) && templet.FindFilter(filter) == null)
                return Helper.getResponse(this, ErrCode.找不到指定的定义, "《" + templet.Name + "》中不存在名为“" + filter + "”的过滤器！");
            // With no filter the count covers the whole form by its id; otherwise the form id and
            // the filter name travel together as one pair.
            var gettingDataSetting = string.IsNullOrEmpty(filter) ?
                new getData_setting(GettingDataWay.Templet, (object)tid) :
                new getData_setting(GettingDataWay.FilterReference, new KeyValuePair<int, string>(tid, filter));
            var count = Data.getCount(tid, gettingDataSetting);
            return this.getResponse(count);
        }


        public string Options()
        {
            return null;
        }
    }
}
