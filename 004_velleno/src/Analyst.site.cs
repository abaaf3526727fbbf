using System;
using System.Collections.Generic;
using System.Data;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using velleno.Model;

namespace velleno
{
    /// <summary>
    /// The report table of Analyst (grouped rows with their details and totals), joined from the report page's older
    /// copy (web/report.aspx.cs: ShowReport, SetGroupText, MakeDetailRow) to the helpers in Analyst.cs.
    /// </summary>
    public static partial class Analyst
    {
        /// <summary>
        /// The report of the records that the reader gives, as an HTML table (with its title where the report has one).
        /// count is the number of top groups; msg is set (and null returned) when the report cannot be built.
        /// </summary>
        public static string MakeReport(Templet t, getData_setting setting, Report rs, bool withTitle, out int count, out string msg)
        {
            count = 0;
            msg = null;
            ReportData rd;
            try
            {
                rd = Analysis.BuildReport(rs, setting);
            }
            catch (Exception ex)
            {
                msg = ex.Message;
                return null;
            }
            if (rd.ReportItems == null || rd.ReportItems.Count == 0) return null;
            count = rd.ReportItems.Count;

            int tid = t.ID;
            TempletPower tp = Power.getTempletPower(tid);
            List<Field> forGroup = new List<Field>(), fields = new List<Field>(), fieldsNum = new List<Field>();
            List<NumberFormat> formats = new List<NumberFormat>();
            foreach (ReportGroup g in rs.Groups)
            {
                Field f = Fields.getField(tid, g.GroupBy);
                if (f != null) forGroup.Add(f);
            }
            foreach (string item in rs.ViewFields)
            {
                if (rs.Groups.Exists(g => g.GroupBy == item)) continue;
                Field f = Fields.getField(tid, item);
                if (f == null) continue;
                bool isNum = Fields.getDbtype(f) == DbType.Decimal && !Util.Is(f.FieldName, "SecLevel", "ID");
                if (!(rs.ShowDetail || isNum)) continue;
                if (isNum)
                {
                    formats.Add(Fields.getNumFormat(f));
                    fieldsNum.Add(f);
                }
                else fields.Add(f);
            }
            if (rs.ShowCount) formats.Add(new NumberFormat());
            fields.AddRange(fieldsNum);

            HtmlTable tb = new HtmlTable();
            tb.Attributes["class"] = "normal";
            HtmlTableRow tr = new HtmlTableRow();
            tr.Attributes["class"] = "disselect";
            SerializableDictionary<int, ColPosition> dictLayout = t.ViewSetting.TableSetting.GetDefaultLayout().Fields;
            for (int i = 0; i < forGroup.Count; i++)
                tr.Cells.Add(HeaderCell(forGroup[i].Name, forGroup[i].FieldName, getColWidth(forGroup[i], rs.Groups[i], rs.FieldLayouts, dictLayout)));
            foreach (Field f in fields)
                tr.Cells.Add(HeaderCell(f.Name, f.FieldName, getColWidth(f, null, rs.FieldLayouts, dictLayout)));
            if (rs.ShowCount)
            {
                int k = rs.FieldLayouts == null ? -1 : rs.FieldLayouts.FindIndex(fl => fl.FieldName == "Count");
                tr.Cells.Add(HeaderCell("计数", "Count", k > -1 ? rs.FieldLayouts[k].ColumnWidth : 36));
            }
            tb.Rows.Add(tr);

            bool isShowStat = !rs.DontStatistics && (fieldsNum.Count > 0 || rs.ShowCount);
            int statSpan = fields.Count - fieldsNum.Count;
            string totalText = fieldsNum.Count == 0 && rs.ShowCount ? "共计：" : getTotalText(rs.ComputeFunction);
            foreach (ReportItem ri in rd.ReportItems)
            {
                tr = new HtmlTableRow();
                tb.Rows.Add(tr);
                RenderReportItem(tid, tb, tr, ri, forGroup, 0, fields, rd.DetailTable, formats, totalText, statSpan, rs.ShowDetail, rs.ShowCount, isShowStat, null, tp);
            }
            if (isShowStat && rd.ReportItems.Count > 1 && rd.TotalValues != null)
            {
                tr = new HtmlTableRow();
                tb.Rows.Add(tr);
                MakeTotalRow(tr, forGroup.Count + statSpan, rd.TotalValues, formats, forGroup.Count == 1 && !rs.ShowDetail ? 0 : 1, totalText, rs.ShowDetail);
            }

            string title = withTitle && !string.IsNullOrEmpty(rs.Title) ? "<div class=\"reportTitle\">" + System.Web.HttpUtility.HtmlEncode(rs.Title) + "</div>" : "";
            return title + Util.RenderControlHTML(tb);
        }

        /// <summary>
        /// The reader of a record's related query (a report or chart of $D1 in a detail layout): the query's filter on
        /// its source form, joined by And to its dynamic conditions, each comparing a source field with the record's
        /// value of the target field (as a link's conditions are made concrete). Null when the source form is gone.
        /// </summary>
        private static getData_setting MakeReader(Templet t, RelatedQuery rq, ObjItem objItem, FlowContext flowContext)
        {
            Templet source = Templets.getTemplet(rq.TempletTable);
            if (source == null) return null;
            Filter named = string.IsNullOrEmpty(rq.Filter) || source.Filters == null ? null : source.Filters.Find(f => f.Name == rq.Filter);
            Filter ftr = named == null ? new Filter(source.ID) : named.FullClone();
            if (rq.DynConditions != null && rq.DynConditions.Count > 0)
            {
                int own = ftr.Filters.Count;
                foreach (DynCondition dc in rq.DynConditions)
                {
                    Field src = Fields.getField(source.ID, dc.SourceField);
                    if (src == null) return null;
                    Field target = string.IsNullOrEmpty(dc.TargetField) ? null : Fields.getField(objItem.TempletId, dc.TargetField);
                    string value = target == null ? dc.CondValue : Util.AsText(Data.getFieldValue(objItem, target));
                    var fc = new FilterCondition { CondIndex = ftr.Filters.Count + 1, FieldName = dc.SourceField, Operator = dc.Operator, DataType = Fields.getDataType(src) };
                    if (fc.DataType == DataType.YesNo) fc.BoolValue = Util.TryParseBool(value, out bool b) && b;
                    else fc.Value1 = value;
                    ftr.Filters.Add(fc);
                }
                if (own > 0) ftr.LogicOperators.Add(LogicOperator.And);
                for (int i = 0; i < rq.DynConditions.Count - 1; i++)
                    ftr.LogicOperators.Add(rq.LogicOperators != null && i < rq.LogicOperators.Count ? rq.LogicOperators[i] : LogicOperator.And);
            }
            return new getData_setting(GettingDataWay.Filter, ftr);
        }

        static HtmlTableCell HeaderCell(string text, string fieldName, int width)
        {
            HtmlTableCell th = new HtmlTableCell("th");
            th.InnerText = text;
            th.Attributes["f"] = fieldName;
            th.Width = width.ToString();
            return th;
        }

        /// <summary>The group's value in its cell, as GetGroupText gives it.</summary>
        private static void SetGroupText(HtmlTableCell td, Field f, object value)
        {
            td.InnerHtml = GetGroupText(f, value, false);
        }

        /// <summary>A detail row: each field's value (hidden where the user may not read it), and a count cell of 1.</summary>
        private static void MakeDetailRow(int tid, HtmlTableRow trDetail, List<Field> detailFields, DataRow rowDetail, bool showCountCol, TempletPower tp)
        {
            foreach (Field f in detailFields)
            {
                HtmlTableCell td = new HtmlTableCell();
                if (Power.FieldReadable(f, tp))
                    td.InnerHtml = ui.makeValueHtml(f, Convert.ToInt32(rowDetail["ID"]), rowDetail[f.FieldName]);
                else
                    td.InnerHtml = "<div class='hideValue'>******</div>";
                Field realF = Fields.getRealField(f);
                if (Fields.getDbtype(realF) == DbType.Decimal || realF.DataType == DataType.Text && (realF.EnEditor || realF.ContentLen <= 0 || realF.ContentLen > 20))
                    td.Attributes.Add("class", "left");
                trDetail.Cells.Add(td);
            }
            if (showCountCol)
            {
                HtmlTableCell td = new HtmlTableCell();
                td.InnerText = "1";
                trDetail.Cells.Add(td);
            }
        }
    }
}
