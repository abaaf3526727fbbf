/*
 * Expands the placeholders in a record's HTML layout into finished HTML, and builds list and
 * summary markup from records. getDetailHtml first cuts out the paging header and footer. It then
 * runs each related query of the record's template: view codes (Table, Chart, Report, Summary)
 * become rendered blocks, and per-record field codes either repeat a table row once per result or
 * are filled with aggregates and first-row values. After that it fills the main record's own field
 * codes and built-in variables such as date and current user, and flattens anchors nested inside
 * anchors. The private helpers compute aggregates, pick layouts and option or picture markup for
 * these replacements.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Web;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;
using System.Security.Cryptography;
using velleno.Model;

namespace velleno
{
    public partial class ui
    {
        /// <summary>
        /// 用详细数据及[引用项]对版式Html进行替换（以单条记录为上下文）
        /// </summary>
        public static string getDetailHtml(string html, ObjItem objItem, FlowContext flowContext)
        {
            // The record's template supplies the related queries. When it has none, the whole
            // query stage is skipped and only the main field codes and variables are filled.
            Templet t = Templets.getTempletById(objItem.TempletId);
            List<RelatedQuery> rqs = t.ViewSetting.Querys;
            
            // True only when the current request's Items holds a boolean true under "IgnorePower".
            // It is passed to Data.Query for Table views and for row and field codes, but not for
            // Summary, Report or Chart.
            bool brokenAccess = HttpContext.Current != null && HttpContext.Current.Items["IgnorePower"] is bool ip && ip;

            if (rqs != null && rqs.Count > 0)
            {
                string refName, htmlHeader = null, htmlFooter = null;
                bool editable;
                List<ObjItem> subObjs;
                Templet source;
                // These two evaluators are built on first use and then reused for later queries.
                // They capture subObjs and source, which are declared outside the query loop, so
                // each call reads the values of the query being processed at that moment.
                MatchEvaluator evalNumber = null, evalRowNumber = null;
                StringBuilder muliRow;
                Regex reFieldCode;

                // Only the first paging-header match is taken (count 1). Its body is kept in
                // htmlHeader and the match is removed from the layout, so the query stage below
                // never sees it.
                html = Regexes.pageHeader.Replace(html, delegate(Match m)
                {
                    htmlHeader = m.Groups["body"].Value;
                    return "";

                }, 1);
                html = Regexes.pageFooter.Replace(html, delegate(Match m)
                {
                    htmlFooter = m.Groups["body"].Value;
                    return "";

                }, 1);

                // The header is expanded recursively only when it refers to a query value ($D
                // followed by digits and a dot). A Table reference is rejected because a result
                // table cannot sit in a repeated page header.
                if (!string.IsNullOrEmpty(htmlHeader) && Regex.IsMatch(htmlHeader, @"\$D\d+\.", RegexOptions.IgnoreCase))
                {
                    if (Regex.IsMatch(htmlHeader, @"\$D\d+\.Table\b", RegexOptions.IgnoreCase))
                        throw new Exception("版式中的 paging-header 不能包含对查询结果表格的引用！");
                    // The paging-header marker is swapped for a temporary token during the nested
                    // call, because that call runs the same header extraction on this text. It is
                    // swapped back afterwards.
                    htmlHeader = htmlHeader.Replace("paging-header", "{$header$}");
                    htmlHeader = getDetailHtml(htmlHeader, objItem, flowContext);
                    htmlHeader = htmlHeader.Replace("{$header$}", "paging-header");
                }
                if (!string.IsNullOrEmpty(htmlFooter))
                {
                    if (Regex.IsMatch(htmlFooter, @"\$D\d+\.", RegexOptions.IgnoreCase))
                    {
                        if (Regex.IsMatch(htmlFooter, @"\$D\d+\.Table\b", RegexOptions.IgnoreCase))
                            throw new Exception("版式中的 paging-footer 不能包含对查询结果表格的引用！");
                        htmlFooter = htmlFooter.Replace("paging-footer", "{$footer$}");
                        htmlFooter = getDetailHtml(htmlFooter, objItem, flowContext);
                        htmlFooter = htmlFooter.Replace("{$footer$}", "paging-footer");
                    }
                    // Every non-empty footer gets a page-break div appended, whether or not it
                    // held query references.
                    htmlFooter += "<div class='pagebreak' style='page-break-after:always'><span style='display:none'>&nbsp;</span></div>";
                }

                foreach (var rq in rqs)
                {
                    refName = rq.RefName;

                    // The case-insensitive regex check finds any use of this query's name. The
                    // case-sensitive IndexOf below must also find it before the query is
                    // processed.
                    if (Regex.IsMatch(html, refName.Replace("$", @"\$") + @"\.", RegexOptions.IgnoreCase))
                    {
                        int i = html.IndexOf(refName + ".");
                        if (i != -1)
                        {
                            // An unknown source table makes the whole query silently skipped, so
                            // its codes stay in the HTML until later steps.
                            source = Templets.getTemplet(rq.TempletTable);
                            if (source != null)
                            {
                                List<Field> qFields;
                                TempletPower tp = Power.getTempletPower(source.ID);
                                // Editing rights follow the workflow when this source is a
                                // sub-template of the record's own template. In that case editing
                                // is allowed if the instance is an unstarted draft created by the
                                // current user, or if the current node allows writing that
                                // sub-table and the source is not protected. Otherwise the user
                                // needs more than Read on the source, and the source must be
                                // neither disabled as a referenced source nor protected.
                                if (flowContext != null && tp.RefFrom == objItem.TempletId && tp.RefFrom != null)
                                {
                                    bool draftBiteInHand = (flowContext.FlowInstance.State == FlowState.None && flowContext.FlowInstance.Creator.UserName == ui.My.UserInfo.UserName);
                                    editable = draftBiteInHand || ((flowContext.NodeProcessing != null) && flowContext.NodeProcessing.Power.SubTempletWritable(source.TableName) && !Power.Protected(source, Operate.Edit));
                                }
                                else
                                    editable = tp.MainPower > OperatePower.Read && !Power.RefedSourceDisabled(source, tp, flowContext, Operate.Edit) && !Power.Protected(source, Operate.Edit);
                                // qFields stays null unless the query has a table render with
                                // fields. Only that path builds an explicit field list for the
                                // view queries below.
                                qFields = null;
                                List<Filter> filters = new List<Filter>();
                                HashSet<string> qFieldNames = new HashSet<string>();
                                // The field list covers the rendered columns plus every field the
                                // filters touch. These come from conditional formats, the security
                                // condition, read and edit conditions and the named filter, plus
                                // dynamic-condition source fields and the sort field. The set
                                // removes duplicates.
                                if (rq.TableRender != null && rq.TableRender.Fields != null)
                                {
                                    qFields = new List<Field>();
                                    foreach (var field in rq.TableRender.Fields)
                                        qFieldNames.Add(field.FieldName);
                                    if (source.ViewSetting.CondFormats != null)
                                    {
                                        foreach (var cond in source.ViewSetting.CondFormats)
                                            if (cond.Condition != null)
                                                filters.Add(cond.Condition);
                                    }
                                    if (source.SecOptions.Condition != null)
                                        filters.Add(source.SecOptions.Condition);
                                    if (tp.ReadConditions != null)
                                        filters.AddRange(tp.ReadConditions);
                                    if (tp.EditConditions != null)
                                        filters.AddRange(tp.EditConditions);
                                    if (!string.IsNullOrEmpty(rq.Filter))
                                    {
                                        Filter cFilter = source.Filters.Find(f => f.Name == rq.Filter);
                                        if (cFilter != null)
                                            filters.Add(cFilter);
                                    }
                                    foreach (var filter in filters)
                                        foreach (var cond in filter.Filters)
                                        {
                                            qFieldNames.Add(cond.FieldName);
                                            // A condition value written as a field code, for
                                            // example "[Price]", compares against another field.
                                            // The brackets are trimmed so that "Price" is also
                                            // loaded.
                                            if (!string.IsNullOrEmpty(cond.Value1) && Regs.FieldCode.IsMatch(cond.Value1))
                                                qFieldNames.Add(cond.Value1.Trim("[]".ToCharArray()));
                                            if (!string.IsNullOrEmpty(cond.Value2) && Regs.FieldCode.IsMatch(cond.Value2))
                                                qFieldNames.Add(cond.Value2.Trim("[]".ToCharArray()));
                                        }
                                    foreach (var dc in rq.DynConditions)
                                        qFieldNames.Add(dc.SourceField);
                                    qFieldNames.Add(rq.SortField);

                                    // Attribute fields are skipped and names unknown to the source
                                    // template are dropped, so only real template fields reach
                                    // Data.Query.
                                    foreach (string fn in qFieldNames)
                                        if (!Fields.IsAttrField(fn))
                                        {
                                            var f = Fields.getField(source.ID, fn);
                                            if(f != null)
                                                qFields.Add(f);
                                        }
                                }
                                
                                // This matches view codes such as "$D1.Table", "$D1.Table.Clear",
                                // "$D1.Summary" or "$D1.Chart.Monthly". The optional trailing name
                                // runs up to a newline, angle bracket or double quote. For
                                // "$D1.Chart.Monthly", view is "Chart" and rn is "Monthly".
                                html = new Regex(refName.Replace("$", @"\$") + @"\.((?<view>Table(.Clear)?|Chart|Report|Summary)(?<rn>\.[^\n\<\>""]+)?)", RegexOptions.IgnoreCase).Replace(html, delegate(Match m)
                                {
                                    string view = m.Groups["view"].Value;
                                     string rn = m.Groups["rn"].Value.Trim('.');

                                    switch (view.ToLower())
                                    {
                                        case "summary":
                                            {
                                                // Summary runs its own query with the prepared
                                                // fields but without the brokenAccess flag. It
                                                // renders through getSummaryHtml using the source
                                                // template's overview format.
                                                subObjs = Data.Query(rq, objItem, qFields, flowContext);

                                                return getSummaryHtml(source, subObjs);
                                            }
                                        case "report":
                                            {
                                                // Report and Chart need a solution name after the
                                                // view. A missing name yields the glb.NameDotViewRn
                                                // text, and an unknown name yields the formatted
                                                // not-found text in place of the code.
                                                if (string.IsNullOrEmpty(rn))
                                                    return glb.NameDotViewRn;

                                                Report rpt = source.ViewSetting.Reports.Find(r => r.Name == rn);
                                                if (rpt == null)
                                                    return string.Format(glb.ReportSolutionNotFound, rn);

                                                return Analyst.RenderReport(source, rq, objItem, rpt, qFields, flowContext);
                                            }
                                        case "chart":
                                            {
                                                if (string.IsNullOrEmpty(rn))
                                                    return glb.NameDotViewRn;

                                                Chart chart = source.ViewSetting.Charts.Find(c => c.Name == rn);
                                                if (chart == null)
                                                    return string.Format(glb.ChartSolutionNotFound, rn);

                                                return Analyst.RenderChart(source, rq, objItem, chart, flowContext);
                                            }
                                        default: // Table类型
                                            {
                                                // "Table.Clear" is told apart from "Table" by a
                                                // case-insensitive comparison. The flag is passed on
                                                // to getHtmlByTable.
                                                bool forClear = string.Equals(view, "Table.Clear", StringComparison.OrdinalIgnoreCase);

                                                subObjs = Data.Query(rq, objItem, qFields, flowContext, brokenAccess);

                                                return getHtmlByTable(rq, subObjs, forClear);
                                            }
                                    }
                                });

                                // After view codes are replaced, any remaining "name." text means
                                // field, order-number or aggregate codes. These are handled
                                // against a second query.
                                i = html.IndexOf(refName + ".");
                                if (i != -1)
                                {
                                    // Matches codes like "$D1.[Amount]", "$D1.[Amount].sum",
                                    // "$D1.[Name].R", "$D1.OrderNumber" or "$D1.No". The field
                                    // part is 2 to 45 characters of letters, digits, underscore,
                                    // braces or bar. The optional suffix selects the repeat marker
                                    // R or an aggregate.
                                    Regex reNumeral = new Regex(refName.Replace("$", @"\$") + @"\.((\[(?<field>[A-Za-z0-9_{}|]{2,45})\])|OrderNumber|No)(?<suffix>\.(R|sum|avg|max|min|var|stdev|count|distinct))?", RegexOptions.IgnoreCase);

                                    // This builds a fresh field list, but filters and qFieldNames
                                    // keep what the table-render step added. The security
                                    // condition counts here only when it restricts editing or
                                    // deleting.
                                    qFields = new List<Field>();
                                    if (source.SecOptions.Condition != null)
                                        if (source.SecOptions.DisEdit || source.SecOptions.DisDel)
                                            filters.Add(source.SecOptions.Condition);
                                    if (tp.ReadConditions != null)
                                        filters.AddRange(tp.ReadConditions);
                                    if (!string.IsNullOrEmpty(rq.Filter))
                                    {
                                        Filter cFilter = source.Filters.Find(f => f.Name == rq.Filter);
                                        if (cFilter != null)
                                            filters.Add(cFilter);
                                    }
                                    foreach (var filter in filters)
                                        foreach (var cond in filter.Filters)
                                            qFieldNames.Add(cond.FieldName);
                                    foreach (var dc in rq.DynConditions)
                                        qFieldNames.Add(dc.SourceField);
                                    qFieldNames.Add(rq.SortField);
                                    
                                    // Every field referenced through this query in the HTML is
                                    // loaded, with any format code stripped from the name.
                                    foreach (Match m in Regex.Matches(html, refName.Replace("$", @"\$") + @"\.\[(?<field>[A-Za-z0-9_{}|]{2,45})\]"))
                                        if (m.Groups["field"].Success)
                                            qFieldNames.Add(Regexes.FieldFormatCode.Replace(m.Groups["field"].Value, ""));

                                    foreach (string fn in qFieldNames)
                                        if (!Fields.IsAttrField(fn))
                                        {
                                            Field f = Fields.getField(source.ID, fn);
                                            if (f != null)
                                                qFields.Add(f);
                                        }

                                    subObjs = Data.Query(rq, objItem, qFields, flowContext, brokenAccess);

                                    if (subObjs != null)
                                    {
                                        // The row is the text from the last "<tr" at or before the
                                        // first code through the first "/tr>" after it. sRow keeps
                                        // the closing "/tr>", so it ends at p1 + 4.
                                        int p0 = html.LastIndexOf("<tr", i, StringComparison.OrdinalIgnoreCase), p1 = html.IndexOf("/tr>", i + 4, StringComparison.OrdinalIgnoreCase);
                                        if (p0 > -1 && p1 > p0)
                                        {
                                            string sRow = html.Substring(p0, (p1 - p0 + 4));
                                            MatchCollection detailMatches = reNumeral.Matches(sRow);
                                            // myImplied holds when the row has at least as many
                                            // codes as cells. More codes than cells, for example
                                            // two codes in one cell, turns editing off, because
                                            // the per-column fid list below could no longer line
                                            // up with the cells.
                                            int targetCount = Regex.Matches(sRow, @"<td\b").Count;
                                            bool myImplied = detailMatches.Count >= targetCount;
                                            if (editable && detailMatches.Count > targetCount)
                                                editable = false;

                                            // The row is treated as a repeating row only if it
                                            // holds exactly one "/tr>", meaning no nested rows
                                            // were caught inside the span.
                                            if (myImplied && Regex.Matches(sRow, @"/tr>").Count == 1) // 重复行（每 Detail 一行）
                                            {
                                                muliRow = new StringBuilder();
                                                // With no results, the surrounding table is searched
                                                // out. If it holds no inner table and contains a
                                                // ".R" code, the whole table is replaced by a
                                                // non-breaking space. Otherwise the codes are
                                                // blanked, except aggregates, which become "0".
                                                if (subObjs.Count == 0)
                                                {
                                                    try
                                                    {
                                                        p0 = html.LastIndexOf("<table ", p0, StringComparison.OrdinalIgnoreCase);
                                                        p1 = html.IndexOf("</table>", p1, StringComparison.OrdinalIgnoreCase);

                                                        string sTable = html.Substring(p0 + 6, (p1 - p0));
                                                        if (myImplied && p0 > -1 && p1 > -1 && sTable.IndexOf("<table ", StringComparison.OrdinalIgnoreCase) == -1
                                                          && sTable.IndexOf("].R", StringComparison.OrdinalIgnoreCase) > -1)
                                                            html = html.Remove(p0, p1 - p0 + 8).Insert(p0, "&nbsp;"); // 清除环绕列表的table
                                                        else
                                                            html = reNumeral.Replace(html, delegate(Match m)
                                                            {
                                                                // For example, "$D1.[Amount].sum" becomes "0" while
                                                                // "$D1.[Name]" and "$D1.[Name].distinct" become
                                                                // empty.
                                                                if (!Regex.IsMatch(m.Value, @"\.(sum|avg|max|min|var|stdev|count)$", RegexOptions.IgnoreCase))
                                                                    return "";

                                                                return "0"; // 查询结果为空时数值类的修复为0
                                                            });
                                                    }
                                                    catch
                                                    {
                                                    }
                                                    // Index errors from the table search are swallowed
                                                    // by the empty catch. The continue skips the cleanup
                                                    // further down for this query, which the replacement
                                                    // above has already done.
                                                    continue; // for 每个匹配到的查询
                                                }

                                                // A ".R" code marks the row as a template to be
                                                // copied once per result record.
                                                if (Regex.IsMatch(sRow, refName.Replace("$", @"\$") + @"\.\[(?<field>[A-Za-z0-9_{}|]{2,45})\].R", RegexOptions.IgnoreCase))
                                                {
                                                    //行是特殊重复行

                                                    if (editable)
                                                    {
                                                        //添加editable重复行的fid属性
                                                        StringBuilder fids = new StringBuilder();
                                                        // One fid per code in the row, in code order: the
                                                        // field ID when the field exists, is not SpecialText
                                                        // and is editable under the flow, otherwise 0. For
                                                        // codes [Name].R and [Qty].R where only Qty is
                                                        // editable, this gives "0,17" when Qty's ID is 17.
                                                        foreach (Match fm in detailMatches)
                                                        {
                                                            int fid = 0;
                                                            if (fm.Groups["field"].Success)
                                                            {
                                                                Field f = Fields.getField(source.ID, Regexes.FieldFormatCode.Replace(fm.Groups["field"].Value, ""));
                                                                if (f != null && f.DataType != DataType.SpecialText && Power.FieldEditable(f, tp, flowContext))
                                                                    fid = f.ID;
                                                            }
                                                            fids.Append(fid + ",");
                                                        }
                                                        // The editable and tid attributes go into the
                                                        // nearest "<table" tag before the row, right after
                                                        // its six characters. Because that tag lies before
                                                        // the row, p0 and p1 are shifted by the inserted
                                                        // length so they still bracket the row.
                                                        int p = html.LastIndexOf("<table", p0, StringComparison.OrdinalIgnoreCase);
                                                        string editTableAppend = " editable=\"" + fids.ToString().TrimEnd(',') + "\" tid=\"" + source.ID + "\"";

                                                        html = html.Insert(p + 6, editTableAppend);

                                                        p0 += editTableAppend.Length;
                                                        p1 += editTableAppend.Length;
                                                    }

                                                    for (int i1 = 0; i1 < subObjs.Count; i1++)
                                                    {
                                                        // Each result record renders its own copy of the
                                                        // row. A suffix such as ".R" is stripped before
                                                        // lookup. A trailing format code on the field is
                                                        // split off and passed separately. Codes without a
                                                        // field part go to the attribute renderer.
                                                        string rowHtml = Regexes.QueryFieldCode.Replace(sRow, delegate(Match m)
                                                        {
                                                            string sCode = m.Value, suffix = "";

                                                            if (m.Groups["suffix"].Success)
                                                            {
                                                                suffix = m.Groups["suffix"].Value.ToLower();
                                                                sCode = Regexes.RelatedQuerySuffixCode.Replace(sCode, "");
                                                            }

                                                            if (m.Groups["field"].Success)
                                                            {
                                                                string fieldCode = m.Groups["field"].Value;

                                                                if (Regexes.FieldFormatCode.IsMatch(fieldCode))
                                                                {
                                                                    Match mt = Regexes.FieldFormatCode.Match(fieldCode);
                                                                    return getHtmlByFieldCode(rq, subObjs[i1], fieldCode.Substring(0, mt.Index), mt.Value, suffix, flowContext);
                                                                }
                                                                return getHtmlByFieldCode(rq, subObjs[i1], fieldCode, null, suffix, flowContext);
                                                            }

                                                            return getHtmlByAttrCode(rq, subObjs[i1], sCode, suffix);
                                                        });

                                                        // sRow starts with "<tr", so inserting at index 3
                                                        // puts the record's rid attribute inside the row's
                                                        // opening tag.
                                                        if (editable)
                                                            rowHtml = rowHtml.Insert(3, " rid=\"" + subObjs[i1].ID + "\"");

                                                        // 兼容旧版本的顺序号属性格式
                                                        rowHtml = Regex.Replace(rowHtml, refName.Replace("$", @"\$") + @"(\.OrderNumber|.No)", delegate(Match m1)
                                                        {
                                                            return (i1 + 1).ToString();
                                                        }, RegexOptions.IgnoreCase);
                                                        
                                                        muliRow.Append(rowHtml);
                                                    }
                                                    // The copied rows replace the original template row,
                                                    // from its "<tr" through its "/tr>".
                                                    html = html.Substring(0, p0) + muliRow.ToString() + html.Substring(p1 + 4);
                                                }
                                                else // 重复行（每行一个特定Field ，Field所属Detail不定）d0.t1.Table d1.[Name] d1.OrderNumber
                                                    html = reNumeral.Replace(html, evalNumber ?? (evalNumber = delegate(Match m)
                                                    {
                                                        if (m.Groups["field"].Success)
                                                        {
                                                            return Compute(source.ID, subObjs, m.Groups["field"].Value, m.Value, m.Groups["suffix"].Value.TrimStart('.'));
                                                        }
                                                        return ""; // 取顺序号
                                                    }));
                                            }
                                        }

                                        // Codes outside a recognized row are handled here. With no
                                        // results, they are all removed. Otherwise, aggregate
                                        // suffixes go to Compute over all results, while plain
                                        // fields and ".R" codes show the first record's value. A
                                        // null subObjs skips both branches.
                                        if (subObjs.Count == 0)
                                            html = reNumeral.Replace(html, ""); // 空查询移除[field]格式
                                        else // 非重复行
                                            html = reNumeral.Replace(html, evalRowNumber ?? (evalRowNumber = delegate(Match m)
                                                {
                                                    if (m.Groups["field"].Success)
                                                    {
                                                        if (m.Groups["suffix"].Success && !m.Groups["suffix"].Value.Equals(".R", StringComparison.OrdinalIgnoreCase))
                                                            return Compute(source.ID, subObjs, m.Groups["field"].Value, m.Value, m.Groups["suffix"].Value.TrimStart('.'));
                                                        return getHtmlByFieldCode(subObjs[0], m.Groups["field"].Value, flowContext);
                                                    }
                                                    return "";
                                                }));
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // Fills the main record's own field codes, passing the field name with its format code
            // attached.
            html = Regexes.FieldCode.Replace(html, m => getHtmlByFieldCode(objItem, m.Groups["field"].Value + m.Groups["format"].Value, flowContext));

            // Built-in variables. Date and datetime use the server clock. "my" gives the user
            // name, or the unit name for the department attribute. The creator and modifier
            // variables and their dates come from the record. Any other name becomes empty.
            html = Regexes.HtmlVariable.Replace(html, m =>
            {
                string name = m.Groups["name"].Value.ToLower();

                switch (name)
                {
                    case "date":
                        // Formats as year-month-day, for example 2023-05-07.
                        return DateTime.Now.ToString("yyyy-MM-dd");
                    case "datetime":
                        return DateTime.Now.ToString("yyyy-MM-dd HH:mm");
                    case "my":
                        {
                            string attr = m.Groups["attr"].Value;
                            if (string.IsNullOrEmpty(attr))
                                return My.UserInfo.UserName;

                            switch (attr.ToLower())
                            {
                                case "name": return My.UserInfo.UserName;
                                case "department": return Users.getUnitName(My.UserInfo.UnitID);
                                default: return "";
                            }
                        }
                    case "creator":
                        return objItem.Creator;
                    case "createddate":
                        return objItem.LastModified.ToString("yyyy-MM-dd");
                    case "modifier":
                        return objItem.LastMender;
                    case "modifieddate":
                        return objItem.LastModified.ToString("yyyy-MM-dd");
                    default:
                        return "";
                }
            });

            // Nested anchors are flattened. The outer start tag is kept and inner a tags are
            // stripped, leaving their text. So `<a href='x'>A <a href='y'>B</a></a>` becomes `<a
            // href='x'>A B</a>`. Anchors without an inner link are left unchanged. The dot does
            // not match newlines, so anchors spanning lines are not touched.
            html = Regex.Replace(html, "(?<start><a [^>]*>)(?<inner>((?<link><a[^>]*>.*?</a>)|.)*?)</a>", m =>
            {
                if (!m.Groups["link"].Success)
                    return m.Value;
                return m.Groups["start"].Value + new Regex("<(/?a[^>]*)?>", RegexOptions.IgnoreCase).Replace(m.Groups["inner"].Value, "") + "</a>";
            }, RegexOptions.IgnoreCase);
            return html;
        }

        /// <summary>
        /// 对版式Html组合以形成列表界面
        /// </summary>
        public static string getSummaryHtml(Templet t, List<ObjItem> objItems)
        {
            // Each record is wrapped in a div whose idx is "templateId,recordId". Every switch
            // branch opens that div and the line after the switch closes it.
            StringBuilder sb = new StringBuilder("<div id=\"summary\">");
            OverViewFormat viewFormat = t.ViewSetting.OverViewSetting.ViewFormat;
            string urlPrefix = "detail.aspx?tid=" + t.ID + "&rid=";
            Field previewField = Templets.getPreviewField(t);

            // Template power is needed only by the detail-view rendering, so it is fetched once
            // here and not per item.
            TempletPower tp = (viewFormat == OverViewFormat.DetailView) ? Power.getTempletPower(t.ID) : null;

            foreach (var item in objItems)
            {
                string idx = t.ID + "," + item.ID;

                switch (viewFormat)
                {
                    case OverViewFormat.Default:
                        string link = urlPrefix + item.ID;
                        string title = "<a class='title' href='" + link + "'>" + Util.TrimStr(Data.getIdenString(t, item, true, true), 50) + "</a>";
                        object oFirstFile;
                        // The picture layout is used only when the record has a value for the
                        // template's preview field. Otherwise the plain title-and-description
                        // layout applies.
                        if (previewField != null && item.Data.TryGetValue(previewField, out oFirstFile))
                        {
                            sb.AppendLine("<div class='item_pict' idx='" + idx + "'>");
                            string fileName = "";
                            // File values look like "name#stored|name#stored". Only the first
                            // entry's stored part is used for the thumbnail.
                            // "cat.jpg#p1.jpg|dog.jpg#p2.jpg" gives "p1.jpg". An entry without "#"
                            // leaves the name empty.
                            string[] items = Util.AsText(oFirstFile).Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                            if (items.Length > 0)
                            {
                                items = items[0].Split(new char[] { '#' }, StringSplitOptions.RemoveEmptyEntries);
                                if (items.Length > 1)
                                    fileName = items[1];
                            }
                            // The description is up to 200 characters and excludes the preview
                            // field. It falls back to the last-modified date when empty, so the
                            // description cell always has content.
                            string desc = Data.getDescription(item, 200, true, previewField.FieldName);
                            if (string.IsNullOrEmpty(desc))
                                desc = item.LastModified.ToString("yyyy-MM-dd");

                            string img = "<a href=\"" + link + "\"><div><img src=\"thumb.ashx?src=" + HttpUtility.HtmlAttributeEncode(fileName) + "\" /></div></a>";

                            sb.AppendLine(string.Format("<table class=\"fixedLayout\"><tr><td rowspan=\"2\" class=\"tdPict\">{0}</td><td class=\"tdTitle\">{1}</td></tr><tr><td class=\"tdDesc\"><div>{2}</div></td></tr></table>", img, title, desc));
                        }
                        else
                        {
                            sb.AppendLine("<div class='item' idx='" + idx + "'>");
                            sb.AppendLine(title);

                            // Text-only items allow 250 characters of description, leaving out the
                            // first identifying field, which already forms the title.
                            string desc = Data.getDescription(item, 250, true, t.FirstIdenField);
                            if (string.IsNullOrEmpty(desc))
                                desc = item.LastModified.ToString("yyyy-MM-dd");
                            sb.AppendLine("<div>" + desc + "</div>");
                        }
                        break;
                    case OverViewFormat.Link:
                        sb.AppendLine("<div class='item_link' idx='" + idx + "'>");
                        sb.Append("<a class='title' href='" + urlPrefix + item.ID + "'>" + Util.TrimStr(Data.getIdenString(t, item, true, true), 50) + "</a>");
                        sb.AppendLine("<span class='attr'>" + item.LastModified.ToString("yyyy-MM-dd") + "</span>");
                        break;
                    case OverViewFormat.DetailView:
                        sb.AppendLine("<div class='item_rich' idx='" + idx + "'>");
                        FreeLayout layout = getDetailLayout(t, item);
                        sb.Append(getDetailHtml(t, item, layout, tp));
                        break;
                    case OverViewFormat.Custom:
                        {
                            // The custom overview template is rendered per record with no flow
                            // context. Output containing "title" anywhere gets the link styling;
                            // otherwise it gets the rich styling.
                            string html = getDetailHtml(t.ViewSetting.OverViewSetting.HtmlTemplet, item, null);
                            if (html.IndexOf("title") > -1)
                                sb.AppendLine("<div class='item_link' idx='" + idx + "'>");
                            else
                                sb.AppendLine("<div class='item_rich' idx='" + idx + "'>");
                            sb.AppendLine(html);
                        }
                        break;
                    default:
                        throw new Exception("意外的ViewFormat枚举值！");
                }
                sb.AppendLine("</div>");
            }
            sb.AppendLine("</div>");

            return sb.ToString();
        }

        /// <summary>
        /// 获取记录条目用于预览的详细布局
        /// </summary>
        private static FreeLayout getDetailLayout(Templet t, ObjItem objItem)
        {
            // "Table" explicitly selects no free layout, so null is returned.
            string usedDetailLayout = t.ViewSetting.OverViewSetting.UsedDetailLayout;
            if (string.Equals(usedDetailLayout, "Table", StringComparison.OrdinalIgnoreCase))
                return null;

            if (string.IsNullOrEmpty(usedDetailLayout) && t.ViewSetting.DetailSetting.DefaultLayoutRules != null)
            {
                // With no configured layout, the last matching default rule wins, so later rules
                // override earlier ones. A rule matches when it has no role, when the user holds
                // one of its comma-separated roles, or when it names the owner role and the record
                // was created by the current user.
                var rule = t.ViewSetting.DetailSetting.DefaultLayoutRules.FindLast(r => string.IsNullOrEmpty(r.Role) || Users.InRoles(r.Role.Split(','), My.Roles) || r.Role == glb.OwnerRole && objItem.Creator == My.UserInfo.UserName);
                if (rule != null)
                    usedDetailLayout = rule.DefaultLayout;
            }

            return t.ViewSetting.DetailSetting.GetLayout(usedDetailLayout);
        }

        /// <summary>
        /// 对组合计算完成，用于替换[Field.min]，[Field.sum]等等
        /// </summary>
        private static string Compute(int tid, List<ObjItem> subObjs, string fieldCode, string code, string func)
        {
            // A trailing format code is stripped. An unknown field returns the original code, so
            // it stays visible in the output.
            if (Regexes.FieldFormatCode.IsMatch(fieldCode))
                fieldCode = Regexes.FieldFormatCode.Replace(fieldCode, "");
            var field = Fields.getField(tid, fieldCode);
            if (field == null)
                return code;

            func = func.ToLower();
            // Count counts records whose value for the field is not null. Values 2, null, 4 give
            // "2".
            if (func == "count")
                return subObjs.FindAll(i => Data.getFieldValue(i, field) != null).Count.ToString();

            // Distinct collects each record's value as display text and removes duplicates through
            // the set. The result is joined with "、".
            if (func == "distinct")
            {
                HashSet<string> set = new HashSet<string>();
                foreach (var o in subObjs)
                {
                    string val = Data.getValueString(field, Data.getFieldValue(o, field));
                    set.Add(val);
                }
                return Util.ListToString(set, "、", false);
            }

            // The numeric aggregates need a decimal field and one of the six supported functions.
            // Anything else returns the code unchanged.
            if (Fields.getDbtype(field) != DbType.Decimal)
                return code;
            if (!Util.Is(func, "sum", "avg", "max", "min", "var", "stdev"))
                return code;

            // A one-column decimal table lets DataTable.Compute do the aggregate. Null values are
            // stored as DBNull. Values 2, null, 4 give sum 6 and max 4.
            DataTable table = new DataTable();
            table.Columns.Add(new DataColumn("val", typeof(decimal)));
            foreach (var o in subObjs)
            {
                DataRow row = table.NewRow();
                row["val"] = Data.getFieldValue(o, field) ?? DBNull.Value;
                table.Rows.Add(row);
            }
            object ro = table.Compute(func + "(val)", null);
            decimal result;
            // A DBNull result, as when every value is null, shows as empty for max, min and avg,
            // and as 0 for sum, var and stdev.
            if (Convert.IsDBNull(ro))
            {
                if (Util.Is(func, "max", "min", "avg"))
                    return "";
                result = 0;
            }
            else
                result = Convert.ToDecimal(ro);

            // Variance and standard deviation are formatted without the integer-to-double option
            // that the other functions pass.
            bool doubleIfInt = !Util.Is(func, "var", "stdev");
            return Comm.getDoubleTxt(result, Fields.getNumFormat(field), doubleIfInt);
        }

        /// <summary>
        /// 获取报表的名称，保证以最长的名称开头
        /// </summary>
        private static string getReportName(List<Report> reports, string html)
        {
            // Returns null when there are no reports or the text does not start with a dot. It
            // returns "" when no report name follows the dot.
            if (reports == null || reports.Count == 0 || !html.StartsWith("."))
                return null;

            // The longest matching name is kept, so a longer name that shares a prefix wins. With
            // reports "Sales" and "SalesByMonth" and text ".SalesByMonth.x", the result is
            // "SalesByMonth".
            string name = "";
            foreach (Report r in reports)
                if (html.StartsWith("." + r.Name, StringComparison.OrdinalIgnoreCase) && r.Name.Length > name.Length)
                    name = r.Name;
            return name;
        }

        /// <summary>
        /// 获取图表的名称，保证以最长的名称开头
        /// </summary>
        private static string getChartName(List<Chart> charts, string html)
        {
            // Same longest-prefix rule as getReportName, applied to chart names.
            if (charts == null || charts.Count == 0 || !html.StartsWith("."))
                return null;

            string name = "";
            foreach (Chart r in charts)
                if (html.StartsWith("." + r.Name, StringComparison.OrdinalIgnoreCase) && r.Name.Length > name.Length)
                    name = r.Name;
            return name;
        }

        /// <summary>
        /// 根据 objItem 和 字段标签 来获取 Html[含超链/不含名称] 结果以[字段名称,html]形式返回
        /// </summary>
        private static string getHtmlByFieldCode(ObjItem objItem, string fieldTag, FlowContext flowContext)
        {
            // A trailing format code is split off the tag. The field is looked up in the record's
            // own template, and an unknown field gives null.
            Match mt = Regexes.FieldFormatCode.Match(fieldTag);
            string fieldCode = mt.Success ? Regexes.FieldFormatCode.Replace(fieldTag, "") : fieldTag;

            Field field = Fields.getField(objItem.TempletId, fieldCode);
            if (field == null)
                return null;

            object obj = Data.getFieldValue(objItem, field);

            return getHtmlByFieldCode(field, obj, objItem.ID, mt.Success ? mt.Value : null, flowContext);
        }

        /// <summary>
        /// 获取可选列表的所有Html
        /// </summary>
        private static string getAllOptionsHtml(string value, Field f, int rid, bool vertical)
        {
            // All options of a single or multiple choice field are drawn with the stored ones
            // checked. The code attribute is "|" for vertical and "_" for horizontal lists. Other
            // data types return the raw value unwrapped.
            if (value == null)
                value = "";

            StringBuilder sb = new StringBuilder("<span class='nocheck' code='" + (vertical ? "|" : "_") + "'>");

            if (f.DataType == DataType.SingleList)
            {
                foreach (string item in f.Options)
                {
                    sb.Append("<input type=\"radio\"" + (item == value ? " checked=\"checked\"" : "") + "/>"
                    + "<label>" + MakeOptionItem(item, f.InnerLink, f) + "</label>");
                    if (vertical)
                        sb.Append("<br />");
                }
            }
            else if (f.DataType == DataType.MultipleList)
            {
                // Multiple-choice values are stored bar-separated. "A|C" checks options A and C.
                List<string> opts = Util.SplitToList(value, new char[] { '|' }, false);
                foreach (string item in f.Options)
                {
                    sb.Append("<input type=\"checkbox\"" + (opts.Contains(item) ? " checked=\"checked\"" : "") + "/>"
                    + "<label>" + MakeOptionItem(item, f.InnerLink, f) + "</label>");
                    if (vertical)
                        sb.Append("<br />");
                }
            }
            else
                return value;

            const string closeTag = "</span>";
            string ret = sb.ToString() + closeTag;

            if (f.InnerLink.HasValue)
            {
                var il = f.InnerLink.Value;
                bool outLink = false;
                // When each option already carries its own link from MakeOptionItem, the list is
                // returned unwrapped. That is the case for a one-condition link on this field, or
                // a query-results link with no argument field or with this field as argument.
                if (il.OneConditionTo(f.FieldName) || il.Target == InnerLinkTarget.QueryResults && (string.IsNullOrEmpty(il.ArgField) || il.ArgField == f.FieldName))
                    return ret;

                string href;
                // A query-results link that reaches this point has another field as argument. Its
                // href is the encoded value appended to the base URL, or the attribute-encoded
                // value alone without a base URL. An outside base URL is made absolute and opens
                // in a new window.
                if (il.Target == InnerLinkTarget.QueryResults)
                {
                    if (string.IsNullOrEmpty(il.BaseUrl))
                        href = HttpUtility.HtmlAttributeEncode(value);
                    else
                    {
                        href = il.BaseUrl + HttpUtility.UrlEncode(value);
                        if (IsOutLink(il.BaseUrl))
                        {
                            href = MakeAbsOutLink(href);
                            outLink = true;
                        }
                    }
                }
                else if (il.Target == InnerLinkTarget.QueryResults)
                    href = "view.aspx?fid=" + f.ID + "&rid=" + rid;
                else
                    href = "dir.aspx?id=" + il.TargetDirID;
                // The whole option list becomes one anchor, carrying the pop-up attributes from
                // getPopLink.
                string popInfo = getPopLink();
                return "<a class='pointer'" + popInfo + " href='" + href + (outLink ? "' target='_blank'>" : "'>") + ret + "</a>";
            }

            return ret;
        }

        /// <summary>
        /// 单个可选项是否需要添加内部链接
        /// </summary>
        private static string MakeOptionItem(string value, InnerLink? il, Field f)
        {
            // Each option becomes its own link under two conditions. A one-condition link points
            // to the field's view with the option as value. A query-results link for this field
            // appends the option to the base URL, opening outside links in a new window. All text
            // is HTML-encoded.
            if (il != null)
            {
                InnerLink iLink = il.Value;
                if (iLink.OneConditionTo(f.FieldName))
                {
                    string href = "view.aspx?fid=" + f.ID + "&value=" + HttpUtility.UrlEncode(value);
                    string popInfo = getPopLink();
                    return "<a href='" + href + "'" + popInfo + ">" + Util.ToHtml(value) + "</a>";
                }
                else if (iLink.Target == InnerLinkTarget.QueryResults)
                {
                    if (string.IsNullOrEmpty(iLink.ArgField) || iLink.ArgField == f.FieldName)
                    {
                        if (IsOutLink(iLink.BaseUrl))
                            return "<a href='" + MakeAbsOutLink(iLink.BaseUrl + HttpUtility.UrlEncode(value)) + "' target='_blank'>" + Util.ToHtml(value) + "</a>";

                        string href = iLink.BaseUrl + HttpUtility.UrlEncode(value);
                        return "<a href='" + href + "'" + getPopLink() + ">" + Util.ToHtml(value) + "</a>";
                    }
                }
            }

            return Util.ToHtml(value);
        }

        /// <summary>
        /// 给呈现文本添加内部链接
        /// </summary>
        private static string AddInnerLink(string innerHtml, InnerLink il, Field f, int rid, object value)
        {
            // A one-condition link filters by the value's text. Any other link points to the
            // field's view for the given record ID. The title comes from getLinkTip.
            string lkValue = Util.AsText(value);
            string href;
            if (il.OneConditionTo(f.FieldName))
                href = "view.aspx?fid=" + f.ID + "&value=" + HttpUtility.UrlEncode(lkValue);
            else
                href = "view.aspx?fid=" + f.ID + "&rid=" + rid;
            string popInfo = getPopLink();
            return "<a href='" + href + "' title='" + getLinkTip(il) + "'" + popInfo + ">" + innerHtml + "</a>";
        }

        /// <summary>
        /// 获取简体中文数字大写形式呈现
        /// </summary>
        public static string getNumberUpperCase(object value, NumberFormat format)
        {
            // Only decimal values are converted by NumTool.ConvertSum and wrapped in a span with
            // code "_". Anything else is returned as plain text.
            if (value is decimal)
                return "<span code='_'>" + NumTool.ConvertSum((decimal)value, format) + "</span>";

            return Util.AsText(value);
        }

        /// <summary>
        /// 获取图片原图html
        /// </summary>
        /// <param name="strFiles">图片文件内部压缩形式</param>
        /// <param name="onlyFirst">是否只取首图</param>
        public static string getOriPhotoHtml(string strFiles, bool onlyFirst)
        {
            // The code attribute is "|" when only the first picture is wanted and "_" otherwise.
            string delimiter = onlyFirst ? "|" : "_";

            StringBuilder htmlDiv = new StringBuilder("<span code='" + delimiter + "'>");
            if (!string.IsNullOrEmpty(strFiles))
            {
                int i = 0;
                string[] items = strFiles.Split("|".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);

                foreach (string item in items)
                {
                    // An entry counts only if it splits into exactly name and stored path. Other
                    // entries are skipped without affecting the spacing, since i counts rendered
                    // images only.
                    string[] nameAddr = item.Split('#');
                    if (nameAddr.Length == 2)
                    {
                        if (i > 0)
                            htmlDiv.Append("&nbsp;");
                        // The image path is built under UploadPicts and the database type. Both
                        // path and title are attribute-encoded, and clicking calls showOriPhoto.
                        htmlDiv.Append("<img src='UploadPicts/" + Sys.DatabaseType + "/" + HttpUtility.HtmlAttributeEncode(nameAddr[1]) + "' class='pointer' onclick='showOriPhoto(this);' title='" + HttpUtility.HtmlAttributeEncode(nameAddr[0]) + "' />");
                        if (onlyFirst)
                            break;
                        i++;
                    }
                }
            }
            htmlDiv.Append("</span>");

            return htmlDiv.ToString();
        }

        /// <summary>
        /// 获取由 SpecialText 表示的文字
        /// </summary>
        public static string getSpecialText(SpecialText specialText)
        {
            // Maps each SpecialText kind to its Chinese display label. Any value not listed
            // throws.
            switch (specialText)
            {
                case SpecialText.EMail:
                    return "电子邮箱";
                case SpecialText.MobilePhone:
                    return "电话号码";
                case SpecialText.QQ:
                    return "QQ号码";
                case SpecialText.Ali:
                    return "淘宝帐号";
                case SpecialText.AliChina:
                    return "阿里巴巴帐号";
                case SpecialText.UserName:
                    return "用户名";
                case SpecialText.UnitName:
                    return "机构名";
                case SpecialText.MSN:
                    return "MSN帐号";
                case SpecialText.Skype:
                    return "Skype帐号";
                default:
                    throw new Exception("意外的SpecialText枚举值！");
            }
        }
    }
}
