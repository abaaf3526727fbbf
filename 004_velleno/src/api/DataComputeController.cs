/*
 * Computes an aggregate (sum by default, or max, min or count) over chosen fields of one
 * template's records and returns formatted text for each field. The method checks access, loads
 * the template and the caller's template power, then turns filter, search and key into a
 * getData_setting that says which rows to read. Decimal number fields go through
 * Data.ComputeFields and are formatted with each field's NumberFormat. Other fields and base
 * attributes go through Data.ComputeFields2, and only for max, min or count. Each result key is
 * the field id as it was passed, or the name when no id was given.
 */
using velleno.Model;
using velleno.Utility;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using System.Text.RegularExpressions;
using System.Net;
using System.Data;

namespace velleno.api {
    [MyCorsPolicy]
    [PreventReplay]
    [CompressionAttribute]
    public class DataComputeController : ApiController {
        /// <summary>
        /// fields is a comma list of field ids or BaseAttribute names; entries matching neither are
        /// skipped without error.
        /// </summary>
        public HttpResponseMessage Get(int tid, string filter = null, string search = null, string fields = null, string key = null,ComputeFunction function = ComputeFunction.sum) {
            // A non-null response means the request is refused and is returned unchanged; null
            // lets processing continue.
            HttpResponseMessage hrm = Helper.CheckPower(this);
            if (hrm != null) return hrm;
            Templet tmp = Templets.getTempletById(tid);
            if (tmp == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
            TempletPower tp = Power.getTempletPower(tid);
            // The same template power is passed to both compute calls further down.
            if (tp.MainPower <= OperatePower.None) return Helper.getResponse(this, ErrCode.没有权限);

            getData_setting gds = null;
            // With no filter, an empty search and key read the whole template; otherwise a search
            // layout builds the reader.
            if (string.IsNullOrEmpty(filter))
                if (string.IsNullOrEmpty(search) && string.IsNullOrEmpty(key))
                    gds = new getData_setting(GettingDataWay.Templet, tid);
                else {
                    // A key without a search falls back to the default layout picked by the
                    // template's layout rules.
                    if (string.IsNullOrEmpty(search))
                        search = ui.GetDefaultLayout(tmp.Search.DefaultLayoutRules, tmp.Search.DefaultLayout);
                    SearchLayout sl = tmp.Search.FindLayout(search);
                    if (sl == null) return Helper.getResponse(this, ErrCode.找不到指定的定义, "找不到搜索版式");
                    gds = Data.MakeReader(sl, key);
                }
            else {
                // Filter names match case-insensitively; with no match the string is parsed as an
                // index range, an index list or a "user|date" pattern.
                Filter f1 = tmp.Filters.Find(item => item.Name.Equals(filter, StringComparison.OrdinalIgnoreCase));
                if (f1 == null) {
                    List<ObjIndex> oids = new List<ObjIndex>();
                    // "7-3" is swapped to 3..7 and yields five ObjIndex entries; the long counter
                    // cannot wrap when the upper bound is int.MaxValue.
                    if (Regex.IsMatch(filter, "^\\d+-\\d+$")) {
                        string[] tt = filter.Split('-');
                        int indexid1 = int.Parse(tt[0]), indexid2 = int.Parse(tt[1]);
                        if (indexid1 > indexid2) {
                            int tmpInt = indexid2;
                            indexid2 = indexid1;
                            indexid1 = tmpInt;
                        }
                        for (long indexid = indexid1; indexid <= indexid2; indexid++)
                            oids.Add(new ObjIndex(tid, (int)indexid));
                    } else if (Regex.IsMatch(filter, @"^(\d|,)+$")) {
                        // Empty parts are dropped, so "1,,4" yields indexes 1 and 4.
                        var tts = filter.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                        foreach (var tt in tts)
                            oids.Add(new ObjIndex(tid, int.Parse(tt)));
                    } else if (filter.StartsWith(ui.My.UserInfo.UserName + "|")) {
                        // The text after the first '|' must be a date; it becomes an ad-hoc filter
                        // for records built by the current user and last modified at that time.
                        string dt = filter.Substring(filter.IndexOf("|") + 1);
                        if (!Util.IsDateTime(dt))
                            return Helper.getResponse(this, ErrCode.找不到指定的定义, "《" + tmp.Name + "》中不存在名为“" + filter + "”的过滤器！");
                        f1 = new Filter();
                        f1.TempletID = tid;
                        f1.Filters.Add(new FilterCondition {
                            FieldName = BaseAttribute.Builder.ToString(),
                            DataType = DataType.Text,
                            Operator = CondOperator.等于,
                            Value1 = ui.My.UserInfo.UserName,
                            CondIndex = 1
                        });
                        f1.Filters.Add(new FilterCondition {
                            FieldName = BaseAttribute.LastModified.ToString(),
                            DataType = DataType.DateTime,
                            Operator = CondOperator.等于,
                            Value1 = dt,
                            CondIndex = 2
                        });
                        // A single And joins condition 1 and condition 2.
                        f1.LogicOperators.Add(LogicOperator.And);
                    }
                    else
                        return Helper.getResponse(this, ErrCode.找不到指定的定义, "《" + tmp.Name + "》中不存在名为“" + filter + "”的过滤器！");
                    // Only the range and list branches reach here with f1 still null; an empty
                    // list, for example from ",", is returned as the response and nothing is
                    // computed.
                    if (f1 == null) {
                        if (oids.Count == 0) return Helper.getResponse(this, oids);
                        gds = new getData_setting(GettingDataWay.Indexes, oids);
                    }
                }
                // Reached for a named filter or for the built user|date filter.
                if (gds == null) gds = new getData_setting(GettingDataWay.Filter, f1) { Filters = new List<Filter> { f1 } }; // ComputeFields reads a filter way's Filters
            }
            Dictionary<string, string> result = new Dictionary<string, string>();
            List<string> fieldsList1 = new List<string>(), fieldsList2 = new List<string>();
            Dictionary<string, NumberFormat> fieldNF = new Dictionary<string, NumberFormat>();
            Dictionary<string, string> fieldIds = new Dictionary<string, string>();
            foreach (var f in Util.SplitToList(fields, ',', false)) {
                int fid; 
                if (int.TryParse(f, out fid)) {
                    var f1 = Fields.getFieldById(fid);
                    if (f1 != null) {
                        // Result keys echo the id as requested; if two ids share a name, the later
                        // one wins.
                        fieldIds[f1.FieldName] = f;
                        // Decimal fields whose special format turns dates into text are treated as
                        // non-numeric.
                        if (Fields.getDbtype(f1) == System.Data.DbType.Decimal && !Util.Is(Fields.getNumFormat(f1).SpecialFormat, NumSpecialFormat.日期转换文本, NumSpecialFormat.日期时间转换文本)) {
                            if (!fieldsList1.Contains(f1.FieldName))
                                fieldsList1.Add(f1.FieldName);
                            var nf = Fields.getNumFormat(f1);
                            fieldNF[f1.FieldName] = nf;
                        } else
                            if (!fieldsList2.Contains(f1.FieldName))
                            fieldsList2.Add(f1.FieldName);
                    }
                } else if (Enum.IsDefined(typeof(BaseAttribute), f) && !fieldsList2.Contains(f))
                    fieldsList2.Add(f);
            }
            if (fieldsList1.Count > 0) {
                var fValues1 = Data.ComputeFields(tmp, tp, gds, fieldsList1, function);
                foreach (var fv in fValues1) {
                    NumberFormat nf;
                    // Counts and fields without a stored format use NumberFormat(2, false); counts
                    // also get no currency symbol or unit.
                    if (function == ComputeFunction.count || !fieldNF.TryGetValue(fv.Key, out nf)) 
                        nf = new NumberFormat(2, false);
                    string vt = Comm.getDoubleTxt(Convert.ToDecimal(fv.Value), nf, false);
                    // With CurrencySymbol "$" and Unit "kg", the text becomes "$" + number text +
                    // "kg".
                    if (function != ComputeFunction.count) vt = nf.CurrencySymbol + vt + nf.Unit;
                    string onm;
                    if (!fieldIds.TryGetValue(fv.Key, out onm)) onm = fv.Key;
                    result.Add(onm, vt);
                }
            }
            if (fieldsList2.Count > 0)
                if (Util.Is(function, ComputeFunction.max, ComputeFunction.min, ComputeFunction.count)) {
                    var fValues2 = Data.ComputeFields2(tmp, tp, gds, fieldsList2, function);
                    foreach (var fv in fValues2) {
                        string onm;
                        if (!fieldIds.TryGetValue(fv.Key, out onm)) onm = fv.Key;
                        var v = fv.Value;
                        string vt;
                        // Dates use the field's date-time display type when the name resolves to a
                        // field of this template, and plain text otherwise.
                        if (v is DateTime) {
                            var field = Fields.getField(tid, fv.Key);
                            vt = field==null? Util.AsText(v) : Time.getTimeText((DateTime)v, Fields.getDateTimeType(field));
                        } else
                            vt = Util.AsText(v);
                        result.Add(onm, vt);
                    }
                }
            // The dictionary is empty when no requested field qualifies.
            return Helper.getResponse(this, result);
        }

        /// <summary>
        /// OPTIONS requests get a null string back.
        /// </summary>
        public string Options() { return null; }
    }
}
