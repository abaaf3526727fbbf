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
        /// <summary>
        /// Counts records of form tid; without a filter it counts all viewable records, otherwise
        /// applies the filter text.
        /// </summary>
        public HttpResponseMessage Get(int tid, string filter = null)
        {
            var res = Helper.CheckPower(this);
            if (res != null) return res;

            var templet = Templets.getTempletById(tid);
            // Unknown form gives 404 with an empty body payload.
            if (templet == null) return this.getResponse(HttpStatusCode.NotFound);

            var gettingDataSetting = string.IsNullOrEmpty(filter) ?
                new getData_setting(GettingDataWay.Templet, (object)tid) :
                new getData_setting(GettingDataWay.Filter, new KeyValuePair<int, string>(tid, filter));
            var count = Data.getCount(tid, gettingDataSetting);
            return this.getResponse(count);
        }


        /// <summary>
        /// Answers CORS preflight requests.
        /// </summary>
        public string Options()
        {
            return null;
        }
    }
}
