using System.Net;
using System.Net.Http;
using System.Web.Http;
using velleno.Model;

namespace velleno.api
{
    /// <summary>
    /// api/list/{tid}/{fid}: the candidates of a field's auto-completion for the typed key, as the edit pages
    /// offer them; context carries the values of the fields its conditions name ("code:base64|...").
    /// </summary>
    [PreventReplay]
    [MyCorsPolicy]
    public class DataAutoCompleteController : ApiController
    {
        public HttpResponseMessage Get(int tid, int fid, string key = null, int count = 10, string context = null)
        {
            var res = Helper.CheckPower(this);
            if (res != null) return res;
            var f = Fields.getFieldById(fid);
            if (f == null || f.TempletId != tid || f.AutoComplete == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
            if (Power.getTempletPower(tid).MainPower <= OperatePower.None) return Helper.getResponse(this, ErrCode.没有权限);
            return Helper.getResponse(this, Data.GetCompletionList(key, Helper.fixPagesize(count), fid.ToString(), context) ?? new string[0]);
        }

        public string Options()
        {
            return null;
        }
    }

    /// <summary>
    /// api/list/{source}: candidates from the system's own lists (UserName, UnitName, UnitNameWithID, RoleName,
    /// Exer, UserIdenName, UserRealName, Templet) for the typed key.
    /// </summary>
    [PreventReplay]
    [MyCorsPolicy]
    public class AutoCompleteController : ApiController
    {
        public HttpResponseMessage Get(string source, string key = null, int count = 10, string context = null)
        {
            var res = Helper.CheckPower(this);
            if (res != null) return res;
            var list = Data.GetCompletionList(key, Helper.fixPagesize(count), source, context);
            if (list == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
            return Helper.getResponse(this, list);
        }

        public string Options()
        {
            return null;
        }
    }
}
