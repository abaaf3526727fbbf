using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Web;
using System.Web.Http;
using velleno.Model;
using velleno.Utility;

namespace velleno.api
{
    /// <summary>
    /// Records of a form: api/{tid} lists them (paged, optionally through one of the form's filters) and adds one;
    /// api/{tid}/{rid} reads, updates and deletes one. A record is given as field id -> value, beside its attributes.
    /// </summary>
    [PreventReplay]
    [Compression]
    [MyCorsPolicy]
    public class DataController : ApiController
    {
        public HttpResponseMessage Get(int tid, int rid = 0, string filter = null, int page = 0, int pagesize = 15)
        {
            var res = Helper.CheckPower(this);
            if (res != null) return res;
            var t = Templets.getTempletById(tid);
            if (t == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
            var tp = Power.getTempletPower(tid);
            if (tp.MainPower <= OperatePower.None) return Helper.getResponse(this, ErrCode.没有权限);

            if (rid > 0)
            {
                var o = Data.getObjItem(tid, rid, false);
                if (o == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
                if (Power.Protected(o, t.SecOptions, Operate.Read)) return Helper.getResponse(this, ErrCode.没有权限);
                return Helper.getResponse(this, ToRecord(o, tp));
            }

            // The same readers as api/{tid}/count: every viewable record, or those of the named filter.
            var setting = string.IsNullOrEmpty(filter) ?
                new getData_setting(GettingDataWay.Templet, (object)tid) :
                new getData_setting(GettingDataWay.FilterReference, new KeyValuePair<int, string>(tid, filter));
            pagesize = Helper.fixPagesize(pagesize);
            // Read without the page's session cache, which the API has none of.
            var indexes = Data.GetObjIndexes(setting, false);
            var total = indexes.Count;
            var from = Math.Max(0, page) * pagesize;
            var items = from < total ? Data.getObjItemsByIndexes(indexes.GetRange(from, Math.Min(pagesize, total - from)), true) : new List<ObjItem>();

            var baseurl = Helper.baseUrl + "api/" + tid;
            baseurl = Util.AddUrlParam(baseurl, "filter", HttpContext.Current.Request["filter"]);
            baseurl = Util.AddUrlParam(baseurl, "pagesize", HttpContext.Current.Request["pagesize"]);
            return Helper.getResponse(this, items.ConvertAll(o => ToRecord(o, tp)), new Paging(total, page, pagesize, baseurl));
        }

        /// <summary>Adds one record; values are keyed by field id, files as "name#savename" from api/upload.</summary>
        public HttpResponseMessage Post(int tid, [FromBody] Dictionary<string, string> values, int? dirid = null)
        {
            var res = Helper.CheckPower(this);
            if (res != null) return res;
            var t = Templets.getTempletById(tid);
            if (t == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
            if (values == null || values.Count == 0) return Helper.getResponse(this, ErrCode.缺少必需的参数, "没有要保存的字段值！");
            if (!Power.Addable(tid, false)) return Helper.getResponse(this, ErrCode.没有权限);
            try
            {
                var record = new Dictionary<string, object>();
                foreach (var kv in values) record[kv.Key] = kv.Value;
                string msg;
                var added = Data.saveObjItems(tid, null, new List<Dictionary<string, object>> { record }, dirid, out msg, DateTime.Now);
                if (added.Count == 0) return Helper.getResponse(this, ErrCode.操作失败, msg);
                // The list holds the records the user saved in the same second: the new one is the last.
                var rid = added.Max(i => i.RecordID);
                return Helper.getResponse(this, new ae<int, string>(rid, Helper.baseUrl + "api/" + tid + "/" + rid), null, HttpStatusCode.Created);
            }
            catch (Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message);
            }
        }

        /// <summary>Updates the given fields of a record, each as the record page saves one field.</summary>
        [HttpPut, HttpPatch]
        public HttpResponseMessage Put(int tid, int rid, [FromBody] Dictionary<string, string> values)
        {
            var res = Helper.CheckPower(this);
            if (res != null) return res;
            var t = Templets.getTempletById(tid);
            if (t == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
            if (values == null || values.Count == 0) return Helper.getResponse(this, ErrCode.缺少必需的参数, "没有要保存的字段值！");
            var o = Data.getObjItem(tid, rid, false);
            if (o == null) return Helper.getResponse(this, ErrCode.指定记录不存在或没有权限);
            if (!Power.AllowOperate(o, Operate.Edit, Power.getTempletPower(tid), t)) return Helper.getResponse(this, ErrCode.没有权限);
            try
            {
                foreach (var kv in values)
                {
                    int fid;
                    var f = int.TryParse(kv.Key, out fid) ? Fields.getFieldById(fid) : null;
                    if (f == null || f.TempletId != tid) return Helper.getResponse(this, ErrCode.找不到指定的定义, "找不到字段“" + kv.Key + "”！");
                    Data.Update(f, t, Data.ParseFieldValue(f, kv.Value), rid, null);
                    if (f.IsFilePhoto) // as on adding: the uploads the value names move out of Temp
                        foreach (var file in ui.ToFiles(kv.Value))
                            if (DataFileController.IsSafeFileName(file.File) && File.Exists(Sys.AppPath + "Temp\\" + file.File))
                                File.Move(Sys.AppPath + "Temp\\" + file.File, Path.Combine(Sys.AppPath, f.DataType == DataType.Photo ? "UploadPicts" : "UploadFiles", Sys.DatabaseType.ToString(), file.File));
                }
                return Helper.getResponse(this);
            }
            catch (Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message);
            }
        }

        public HttpResponseMessage Delete(int tid, int rid)
        {
            var res = Helper.CheckPower(this);
            if (res != null) return res;
            if (Templets.getTempletById(tid) == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
            try
            {
                // delObjItems applies the form's delete rights: records of others only with admin rights.
                if (Data.delObjItems(tid, rid.ToString(), false) == 0) return Helper.getResponse(this, ErrCode.指定记录不存在或没有权限);
                return Helper.getResponse(this);
            }
            catch (Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message);
            }
        }

        /// <summary>A record as the API hands it out: its attributes and the fields the caller may read.</summary>
        internal static Dictionary<string, object> ToRecord(ObjItem o, TempletPower tp)
        {
            var r = new Dictionary<string, object>
            {
                // Named as the attributes' first names (an aliased enum value has no reliable ToString).
                { "ID", o.ID },
                { "Builder", o.Builder },
                { "LastMender", o.LastMender },
                { "LastModified", o.LastModified },
                { "SecLevel", o.SecLevel }
            };
            if (o.Data != null)
                foreach (var kv in o.Data)
                    if (Power.FieldReadable(kv.Key, tp)) r[kv.Key.ID.ToString()] = kv.Value is DBNull ? null : kv.Value;
            return r;
        }

        public string Options()
        {
            return null;
        }
    }
}
