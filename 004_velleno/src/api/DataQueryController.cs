/*
 * Runs one of a form's related queries for a single record. It first checks API access, that the
 * record exists and that the caller may read it. It then finds the query by reference name and
 * checks the caller's rights on the form the query reads from. The results are shaped by
 * DataController.ToRecord.
 */
using System.Net;
using System.Net.Http;
using System.Web.Http;
using velleno.Model;

namespace velleno.api
{
    /// <summary>
    /// api/{tid}/{rid}/qs/{qid}: the records that the form's related query $D{qid} finds for record rid, as the
    /// record's page shows them.
    /// </summary>
    [PreventReplay]
    [Compression]
    [MyCorsPolicy]
    public class DataQueryController : ApiController
    {
        public HttpResponseMessage Get(int tid, int rid, int qid)
        {
            var res = Helper.CheckPower(this);
            if (res != null) return res;
            var t = Templets.getTempletById(tid);
            if (t == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
            var o = Data.getObjItem(tid, rid, false);
            if (o == null) return Helper.getResponse(this, ErrCode.指定记录不存在或没有权限);
            if (Power.Protected(o, t.SecOptions, Operate.Read)) return Helper.getResponse(this, ErrCode.没有权限);

            // The query is looked up by reference name: qid 3 matches "$D3". A form without any
            // queries gives not found.
            var rq = t.ViewSetting.Querys == null ? null : t.ViewSetting.Querys.Find(q => q.RefName == "$D" + qid);
            if (rq == null) return Helper.getResponse(this, ErrCode.找不到指定的定义, "找不到指定的查询！");
            var source = Templets.getTemplet(rq.TempletTable);
            if (source == null) return Helper.getResponse(this, ErrCode.指定的模板不存在);
            // Rights are taken from the queried form, not from tid, because the results are its
            // records; the same power decides which fields ToRecord exposes.
            var tp = Power.getTempletPower(source.ID);
            if (tp.MainPower <= OperatePower.None) return Helper.getResponse(this, ErrCode.没有权限);

            var items = Data.Query(rq, o, null, null);
            return Helper.getResponse(this, items.ConvertAll(item => DataController.ToRecord(item, tp)));
        }

        public string Options()
        {
            return null;
        }
    }
}
