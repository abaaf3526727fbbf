using System;
using System.Collections.Generic;
using System.Text;
using System.Web;
using velleno.Model;

namespace velleno
{
    public partial class ui
    {
        /// <summary>
        /// The pages (file names without extension) that a visitor opens without signing in when the system denies
        /// anonymous access (MyPage, MobilePage): signing in and registering, the captcha, the prompts, the first
        /// setup, and the WeChat entries that sign a user in or bind an account.
        /// </summary>
        public static readonly string[] noAuthPages = { "login", "m_login", "vcode", "prompt", "m_prompt", "reg", "setup", "weixin", "userbind" };

        /// <summary>
        /// A related query's records as a table in a detail layout ($D1.Table): the columns its render settings name
        /// (else the form's visible fields), an order number where asked; forClear leaves out classes and widths.
        /// </summary>
        private static string getHtmlByTable(RelatedQuery rq, List<ObjItem> subObjs, bool forClear)
        {
            Templet source = Templets.getTemplet(rq.TempletTable);
            if (source == null) return "";
            var cols = new List<KeyValuePair<Field, QueryRenderField>>();
            if (rq.TableRender != null && rq.TableRender.Fields != null && rq.TableRender.Fields.Count > 0)
            {
                foreach (QueryRenderField rf in rq.TableRender.Fields)
                {
                    Field f = Fields.getField(source.ID, rf.FieldName);
                    if (f != null) cols.Add(new KeyValuePair<Field, QueryRenderField>(f, rf));
                }
            }
            else
                foreach (Field f in Fields.getFields(source.ID, true, false))
                    cols.Add(new KeyValuePair<Field, QueryRenderField>(f, null));
            bool showNo = rq.TableRender != null && rq.TableRender.ShowOrderNumber;

            var sb = new StringBuilder("<table");
            if (!forClear)
                sb.Append(" class=\"queryTable ").Append(rq.TableRender == null ? "" : HttpUtility.HtmlAttributeEncode(rq.TableRender.ClassNames)).Append('"')
                  .Append(rq.TableRender != null && rq.TableRender.FullWidth ? " style=\"width:100%\"" : "");
            sb.Append("><tr>");
            if (showNo) sb.Append("<th>序号</th>");
            foreach (var col in cols)
            {
                sb.Append("<th");
                if (!forClear && col.Value != null && col.Value.Width > 0) sb.Append(" style=\"width:").Append(col.Value.Width).Append("px\"");
                sb.Append('>').Append(HttpUtility.HtmlEncode(col.Value != null && !string.IsNullOrEmpty(col.Value.Name) ? col.Value.Name : col.Key.Name)).Append("</th>");
            }
            sb.Append("</tr>");
            for (int i = 0; i < subObjs.Count; i++)
            {
                sb.Append("<tr rid=\"").Append(subObjs[i].ID).Append("\">");
                if (showNo) sb.Append("<td>").Append(i + 1).Append("</td>");
                foreach (var col in cols)
                {
                    sb.Append("<td");
                    if (!forClear && col.Value != null && col.Value.Align != Alignment.Left) sb.Append(" style=\"text-align:").Append(col.Value.Align.ToString().ToLower()).Append('"');
                    sb.Append('>').Append(makeValueHtml(col.Key, subObjs[i].ID, Data.getFieldValue(subObjs[i], col.Key))).Append("</td>");
                }
                sb.Append("</tr>");
            }
            return sb.Append("</table>").ToString();
        }

        /// <summary>A field's value in a detail layout, in the format that its code names ({yyyy-MM-dd}, {0.00}) where given.</summary>
        public static string getHtmlByFieldCode(Field field, object value, int rid, string format, FlowContext flowContext)
        {
            string fmt = string.IsNullOrEmpty(format) ? null : format.Trim('{', '}');
            if (!string.IsNullOrEmpty(fmt) && value is IFormattable && !(value is Enum))
                return HttpUtility.HtmlEncode(((IFormattable)value).ToString(fmt, null));
            return makeValueHtml(field, rid, value);
        }

        /// <summary>A field of a related query's record in a detail layout ($D1.[Field]); the suffix (.R) only marks the repeated row.</summary>
        private static string getHtmlByFieldCode(RelatedQuery rq, ObjItem objItem, string fieldCode, string format, string suffix, FlowContext flowContext)
        {
            Field field = Fields.getField(objItem.TempletId, fieldCode);
            if (field == null) return "";
            return getHtmlByFieldCode(field, Data.getFieldValue(objItem, field), objItem.ID, format, flowContext);
        }

        /// <summary>An attribute of a related query's record in a detail layout ($D1.Builder, $D1.LastModified...).</summary>
        private static string getHtmlByAttrCode(RelatedQuery rq, ObjItem objItem, string code, string suffix)
        {
            string attr = code.Substring(code.LastIndexOf('.') + 1);
            Field field = Fields.getField(objItem.TempletId, attr);
            if (field == null) return HttpUtility.HtmlEncode(code);
            return getHtmlByFieldCode(field, Data.getFieldValue(objItem, field), objItem.ID, null, null);
        }
    }
}
