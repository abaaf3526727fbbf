/*
 * Renders stored field values as HTML fragments for web pages and fills Web Forms list controls
 * with display names for security levels, data types, compute functions and condition operators.
 * makeValueHtml does most of the work. It switches on the field's DataType to encode, format or
 * link the value. Unless a branch returned early, it then hands the result to getLinkHtml when the
 * field has an InnerLink. getLinkHtml builds the target URL from the link settings, from the raw
 * value or from another field of the same record, and drops script URLs through IsScriptUrl.
 * JsArg, IsOutLink, MakeAbsOutLink and getPopLink are shared by both paths for encoding and link
 * targets.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;
using velleno.Model;
using System.Data.SqlClient;
using System.Text;
using System.Text.RegularExpressions;
using System.IO;

namespace velleno {
  /// <summary>
  /// 提供某些便于网页展示的方法。
  /// </summary>
  public partial class ui {
    /// <summary>
    /// Adds one item per SecLevels value. The text is the enum name followed by the level suffix,
    /// and the value is its byte number, so callers read the selection back as a number rather than
    /// a name.
    /// </summary>
    public static void BindSecLevelList(ListControl list) {
      list.Items.Clear();
      foreach(SecLevels value in Enum.GetValues(typeof(SecLevels))) {
        list.Items.Add(new ListItem(value.ToString() + "级", ((byte)value).ToString()));
      }
    }

    public static void BindDataTypeList(ListControl list) {
      list.Items.Clear();
      // Item values are the names returned by ToString, which getDataTypeName(string) parses back
      // with Enum.Parse. An aliased value yields just one of its names.
      foreach(DataType type in new HashSet<DataType>((DataType[])Enum.GetValues(typeof(DataType)))) {// each type once, though it has several names
        list.Items.Add(new ListItem(getDataTypeName(type), type.ToString()));
      }
    }

    /// <summary>
    /// Maps each DataType to its Chinese display name. Any value not listed here throws instead of
    /// returning an empty label.
    /// </summary>
    public static string getDataTypeName(DataType type) {
      switch(type) {
      case DataType.Text: return "文本";
      case DataType.Numeric: return "数字";
      case DataType.DateTime: return "日期时间";
      case DataType.SingleList: return "单选列表";
      case DataType.MultipleList: return "多选列表";
      case DataType.YesNo: return "是/否";
      case DataType.Photo: return "图片";
      case DataType.File: return "文件";
      case DataType.HyperLink: return "链接";
      case DataType.Formula: return "公式";
      case DataType.Query: return "查询";
      case DataType.AutoNumber: return "自动编号";
      case DataType.SpecialText: return "特殊文本";
      case DataType.Variable: return "变量";
      case DataType.Attribute: return "属性";
      case DataType.Signature: return "签名";
      default: throw new Exception("意外的DataType枚举值！");
      }
    }

    /// <summary>
    /// Same pattern for time span units. The thrown message includes the unexpected value's name.
    /// </summary>
    public static string getTimeUnitName(TimeSpanUnit spanUnit) {
      switch(spanUnit) {
      case TimeSpanUnit.Millisecond: return "毫秒";
      case TimeSpanUnit.Second: return "秒";
      case TimeSpanUnit.Minute: return "分钟";
      case TimeSpanUnit.Hour: return "小时";
      case TimeSpanUnit.Day: return "天";
      case TimeSpanUnit.WorkDay: return "工作日";
      case TimeSpanUnit.Week: return "周";
      case TimeSpanUnit.Month: return "月";
      case TimeSpanUnit.Year: return "年";
      case TimeSpanUnit.Quarter: return "季度";
      default: throw new Exception("意外的TimeSpanUnit枚举值：" + spanUnit.ToString());
      }
    }

    /// <summary>
    /// Only these seven functions are offered, in this fixed order. The text comes from
    /// getComputeFuncsText and the value is the enum name.
    /// </summary>
    public static void BindComputeFuncsList(DropDownList ddl) {
      ddl.Items.Clear();
      foreach(ComputeFunction cf in new[] { ComputeFunction.sum, ComputeFunction.avg, ComputeFunction.max, ComputeFunction.min, ComputeFunction.var, ComputeFunction.stdev, ComputeFunction.count }) {
        ddl.Items.Add(new ListItem(getComputeFuncsText(cf), cf.ToString()));
      }
    }

    /// <summary>
    /// Throws for any ComputeFunction outside the seven cases, so a function added to
    /// BindComputeFuncsList also needs a case here.
    /// </summary>
    public static string getComputeFuncsText(ComputeFunction cf) {
      switch(cf) {
        case ComputeFunction.sum: return "合计";
        case ComputeFunction.avg: return "平均值";
        case ComputeFunction.max: return "最大值";
        case ComputeFunction.min: return "最小值";
        case ComputeFunction.var: return "方差";
        case ComputeFunction.stdev: return "标准偏差";
        case ComputeFunction.count: return "计数";
        default: throw new Exception("意外的计算函数枚举值！");
      }
    }

    /// <summary>
    /// 返回字段类型的枚举值名这个字符串对应的字段名称。
    /// </summary>
    /// <param name="strType"></param>
    /// <returns></returns>
    public static string getDataTypeName(string strType){
      // Enum.Parse throws for an unknown name, so the string must be a DataType name such as the
      // values BindDataTypeList stores.
      DataType type = (DataType)Enum.Parse(typeof(DataType), strType);
      return getDataTypeName(type);
    }

    /// <summary>
    /// 返回查询组模式的查询条件列表。
    /// </summary>
    /// <param name="ddls"></param>
    public static void BindQueryCondOperators(params DropDownList[] ddls) {
      // Binding a bare enum list without DataTextField or DataValueField makes each item's text
      // and value the operator's enum name. This query list omits the contains-all operator that
      // BindSearchCondOperators offers.
      List<CondOperator> ops = new List<CondOperator>() { CondOperator.等于, CondOperator.包含, CondOperator.始于, CondOperator.止于, CondOperator.小于, CondOperator.大于, CondOperator.不等于 };
      foreach(DropDownList ddl in ddls) {
        ddl.DataSource = ops;
        ddl.DataBind();
      }
    }

    /// <summary>
    /// The order differs from the query list and 包含全部 is added. The same list instance is bound to
    /// every control passed in.
    /// </summary>
    public static void BindSearchCondOperators(params DropDownList[] ddls) {
      List<CondOperator> ops = new List<CondOperator>() { CondOperator.小于, CondOperator.包含, CondOperator.大于, CondOperator.等于, CondOperator.始于, CondOperator.止于, CondOperator.包含全部, CondOperator.不等于 };
      foreach(DropDownList ddl in ddls) {
        ddl.DataSource = ops;
        ddl.DataBind();
      }
    }

    /// <summary>
    /// 为“重设密码”功能生成提示文本。
    /// </summary>
    /// <returns></returns>
    public static string getInitFindPwdMail() {
      // Returns the template unfilled. The $UserRealName$, $OrgName$, $SysName$ and $PassWord$
      // tokens are left for the caller to substitute.
      string mail = "<p>尊敬的 $UserRealName$ ，您好！<br /><br />$OrgName$$SysName$已按您的要求，重设了您的登录密码。请使用新的密码“<span style='color:red'>$PassWord$</span>”登录系统后，及时更改为自己易记的密码。</p>";
      return mail;
    }

    /// <summary>
    /// Applies the same visibility to each control; passing no controls does nothing.
    /// </summary>
    public static void SetVisible(bool visible, params Control[] ctls) {
      foreach(Control item in ctls) {
        item.Visible = visible;
      }
    }

    /// <summary>
    /// 生成分页列表。
    /// </summary>
    /// <param name="list"></param>
    /// <param name="count"></param>
    /// <param name="curPageIndex"></param>
    public static void GeneratePagerList(ListControl list, int count, int curPageIndex) {
      // Builds a sampled pager: up to eight consecutive pages around the current one, about five
      // evenly spaced pages before and after them, and the last page whenever count is positive.
      // Values are zero-based indexes and texts are one-based. Example with count 50 and current
      // 20: topBreak is 16 and botBreak is 23. The leading step ceil(16/5)=4 gives pages 1, 5, 9
      // and 13. The window gives pages 17 to 24. The trailing step ceil(26/5)=6 gives 25, 31, 37,
      // 43 and 49, and page 50 is appended.
      list.Items.Clear();
      // Clamps an out-of-range current index to the last page. With count 0 this gives -1,
      // botBreak becomes -1 and the list stays empty.
      curPageIndex = Math.Min(count - 1, curPageIndex);
      int topBreak = Math.Max(curPageIndex - 4, 0);
      // The window runs from topBreak to topBreak+7, so it holds eight pages and starts four
      // before the current one when possible. Near the start, current index 2 gives pages 1 to 8.
      int botBreak = Math.Min(topBreak + 7, count - 1);

      if(topBreak > 0) {
        // The step is at least 1 and constant, so at most five sampled pages precede the window.
        // For example, topBreak 24 gives step 5 and indexes 0, 5, 10, 15 and 20.
        for(int i = 0; i < topBreak; i += Convert.ToInt32(Math.Ceiling(topBreak / 5d)))
          list.Items.Add(new ListItem("第" + (i + 1) + "页", i.ToString()));
      }

      for(int i = topBreak; i <= botBreak; ++i)
        list.Items.Add(new ListItem("第" + (i + 1) + "页", i.ToString()));

      if(botBreak < count - 1) {
        int i = botBreak + 1;
        // Records whether the stepped loop landed exactly on the last index, so the final page is
        // appended only when it was skipped and never twice.
        bool included = false;
        for(; i <= count - 1; i += Convert.ToInt32(Math.Ceiling((count - 1 - botBreak) / 5d))) {
          if(i == count - 1)
            included = true;
          list.Items.Add(new ListItem("第" + (i + 1) + "页", i.ToString()));
        }
        if(!included)
          list.Items.Add(new ListItem("第" + (count) + "页", (count - 1).ToString()));
      }
    }

    /// <summary>
    /// 返回根据指定值换算的总页数。
    /// </summary>
    /// <param name="itemsCount"></param>
    /// <param name="pageSize"></param>
    /// <returns></returns>
    public static int getPageCount(int itemsCount, int pageSize) {
      // Rounds up so a partial page counts. For example, 45 items at 10 per page give 4.5, which
      // rounds to 5; zero items give 0 pages.
      return (int)Math.Ceiling((double)itemsCount / (double)pageSize);
    }

    /// <summary>
    /// 转换为具有格式化的文本。
    /// </summary>
    /// <param name="value"></param>
    /// <param name="bf"></param>
    /// <returns></returns>
    public static string TryGetDoubleText(object value, NumberFormat bf) {
      // Any exception from the decimal conversion or from the formatting falls back to the plain
      // text of the value.
      try {
        return Comm.getDoubleTxt(Convert.ToDecimal(value), bf, true);
      }
      catch {
        return Util.AsText(value);
      }
    }
    /// <summary>
    /// Parses '|'-separated records, each with exactly two '#'-separated parts. Records with any
    /// other number of parts are skipped, and null or empty content yields an empty list. For
    /// "a#b|c" only "a#b" is kept, with its second part passed as the constructor's first argument.
    /// </summary>
    public static List<FileItem> ToFiles(string content) {
      List<FileItem> files = new List<FileItem>();
      if(!string.IsNullOrEmpty(content)) {
        string[] rec = content.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
        foreach(string header in rec) {
          string[] states = header.Split(new char[] { '#' });
          if(states.Length == 2)
            files.Add(new FileItem(states[1], states[0]));
        }
      }
      return files;
    }

    /// <summary>
    /// Produces the HTML for one field value of record rid. Values that Util.IsNullOrEmpty rejects
    /// skip the switch and leave an empty string, which may still be wrapped as a link at the end.
    /// Several branches return directly and so bypass the final text conversion and link wrapping:
    /// Query, linked MultipleList options, unlinked Photo and File values, HyperLink and
    /// SpecialText.
    /// </summary>
    public static string makeValueHtml(Field f, int rid, object val, PhotoDisplay photoView= PhotoDisplay.Photo) {
      string strVal = "";
      if(!Util.IsNullOrEmpty(val)) {
        switch(f.DataType) {
          case DataType.AutoNumber:
          case DataType.Text:
            // Text and auto-number values are only cast here. For Text fields that are not in
            // editor style, the value is converted with Util.ToHtml after the switch.
            strVal = (string)val;
            break;
          case DataType.SingleList:
            strVal = (string)val;
            if(f.EnEditor) {
              // The result of Options.IndexOf plus one becomes a per-option class, so a value not
              // found in Options gets "it0". "its" plus the field ID lets styles target one field.
              strVal = "<b class=\"it its" + f.ID + " it" + (f.Options.IndexOf(strVal) + 1) + "\">" + HttpUtility.HtmlEncode(strVal) + "</b>";
            }
            else {
              strVal = HttpUtility.HtmlEncode(strVal);
            }
            break;
          case DataType.DateTime:
            strVal = Time.getTimeText((DateTime)val, f.DateTimeType);
            break;
          case DataType.Numeric:
          case DataType.Formula:
            // Numeric fields always render as decimals. For formulas, Argument holds the result's
            // DbType, which picks one of the branches below.
            DbType argType = f.DataType == DataType.Numeric ? DbType.Decimal : (DbType)f.Argument;
            if(argType == DbType.Decimal)
              strVal = ui.TryGetDoubleText(val, f.NumberFormat);
            else if(argType == DbType.DateTime) {
              if(val is DateTime)
                strVal = Time.getTimeText((DateTime)val, f.DateTimeType);
              else {
                // A result that is not already a DateTime is reformatted only if its text parses
                // as a date; otherwise the raw text is shown.
                strVal = Util.AsText(val);
                DateTime tm;
                if(DateTime.TryParse(strVal, out tm))
                  strVal = Time.getTimeText(tm, f.DateTimeType);
              }
            }
            else if(argType == DbType.Boolean) {
              bool bol;
              // Non-boolean values are parsed from text, and anything unparseable counts as false,
              // so bad data shows the "no" mark instead of failing.
              if(val is bool)
                bol = (bool)val;
              else if(!Util.TryParseBool(val.ToString(), out bol))
                bol = false;
              strVal = bol ? "<i class=\"iYes\">√</i>" : "<i class=\"iNo\">Х</i>";
            }
            else {
              strVal = Util.AsText(val);
              // Applies only when the formula joins a bracketed field name with + or &, and the
              // result contains a parameter such as "?x=" or "&x=". Each parameter value, up to a
              // quote or &, is URL-encoded, so "p.aspx?q=a b" becomes "p.aspx?q=a+b".
              if(Regex.IsMatch(f.Formula, @"(\+|&)\s*\[\w{2,20}\]") && Regex.IsMatch(strVal, @"(\?|&)\w+=")) {
                //解码URL参数值。
                strVal = Regex.Replace(strVal, @"(\?|&)\w+=(?<key>[^\""\'&]+)", delegate (Match m) {
                  string key = m.Groups["key"].Value;
                  if(Regex.IsMatch(key, @"%\w{2,}"))//不对含有转义符的参数串还行处理。
                    return m.Value;
                  return m.Value.Replace(key, HttpUtility.UrlEncode(key));
                });
              }
            }
            break;
          case DataType.Query:
            // The value is rendered through the field returned by Fields.MergeQuerySource. Its
            // result is returned as is, without this level's text conversion or link wrapping.
            return makeValueHtml(Fields.MergeQuerySource(f), rid, val, photoView);
          case DataType.MultipleList:
            StringBuilder sb = new StringBuilder();
            // Empty segments from leading, trailing or doubled separators are dropped.
            string[] states = ((string)val).Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            string baseClass = "it its" + f.ID + " it";
            if(f.InnerLink != null) {
              InnerLink link = f.InnerLink.Value;
              if(link.OneConditionTo(f.FieldName)) {//该选项的选项关联记录表某一字段以生成内部链接
                // If the template or the target field cannot be found, nothing returns here. The
                // options then fall through to the plain rendering below, which getLinkHtml wraps
                // later because InnerLink is set.
                Templet tmp = Templets.getTemplet(link.TempletTable);
                if(tmp != null) {
                  Field targetField = Fields.getField(tmp.ID, link.DynConditions[0].SourceField);
                  if(targetField != null) {
                    // The tooltip names the target field, the operator, the option and the
                    // template; it is completed separately for each option.
                    string tip = "查看“" + targetField.Name + "”" + link.DynConditions[0].Operator + "“";
                    if(f.EnEditor) {
                      // In editor style each option is its own classed anchor with no separator.
                      // Otherwise the anchors are joined with '、' and the trailing separator is
                      // trimmed.
                      foreach(string state in states)
                        sb.Append("<a href='" + HttpUtility.HtmlAttributeEncode("view.aspx?fid=" + f.ID + "&value=" + HttpUtility.UrlEncode(state)) + "' title='" + tip + HttpUtility.HtmlAttributeEncode(state) + "”的 " + tmp.Name + "'" + getPopLink() + " class=\"" + baseClass + (f.Options.IndexOf(state) + 1) + "\">" + HttpUtility.HtmlEncode(state) + "</a>");
                      return sb.ToString();
                    }
                    else {
                      foreach(string state in states)
                        sb.Append("<a href='" + HttpUtility.HtmlAttributeEncode("view.aspx?fid=" + f.ID + "&value=" + HttpUtility.UrlEncode(state)) + "' title='" + tip + HttpUtility.HtmlAttributeEncode(state) + "”的 " + tmp.Name + "'" + getPopLink() + ">" + HttpUtility.HtmlEncode(state) + "</a>、");
                      return sb.ToString().TrimEnd(new char[] { '、' });
                    }
                  }
                }
              }
              else if(link.Target == InnerLinkTarget.Url && (string.IsNullOrEmpty(link.ArgField) || link.ArgField == f.FieldName)) {
                //将每个选项的相应值转移为URL参数放在URL最后。
                if(IsOutLink(link.BaseUrl)) {
                  // An external base URL is made absolute once and reused for every option. For
                  // example, base "s?k=" with option "a b" gives "s?k=a+b".
                  string href = MakeAbsOutLink(link.BaseUrl);
                  if(f.EnEditor) {
                    foreach(string state in states)
                      sb.Append("<a href='" + HttpUtility.HtmlAttributeEncode(href + HttpUtility.UrlEncode(state)) + "'" + getPopLink() + " class=\"" + baseClass + (f.Options.IndexOf(state) + 1) + "\">" + HttpUtility.HtmlEncode(state) + "</a>");
                  }
                  else {
                    foreach(string state in states)
                      sb.Append("<a href='" + HttpUtility.HtmlAttributeEncode(href + HttpUtility.UrlEncode(state)) + "'" + getPopLink() + ">" + HttpUtility.HtmlEncode(state) + "</a>、");
                  }
                }
                else if(f.EnEditor) {
                  foreach(string state in states)
                    sb.Append("<a href='" + HttpUtility.HtmlAttributeEncode(link.BaseUrl + HttpUtility.UrlEncode(state)) + "'" + getPopLink() + " class=\"" + baseClass + (f.Options.IndexOf(state) + 1) + "\">" + HttpUtility.HtmlEncode(state) + "</a>");
                }
                else {
                  foreach(string state in states)
                    sb.Append("<a href='" + HttpUtility.HtmlAttributeEncode(link.BaseUrl + HttpUtility.UrlEncode(state)) + "'" + getPopLink() + ">" + HttpUtility.HtmlEncode(state) + "</a>、");
                }
                strVal = sb.ToString();
                // Only the non-editor loops add the '、' separator, so only they need trimming.
                // Returning here skips getLinkHtml, which would otherwise wrap the whole list in
                // one more anchor.
                if(!f.EnEditor)
                  strVal = strVal.TrimEnd(new char[] { '、' });
                return strVal;
              }
            }

            if(f.EnEditor) {
              foreach(string state in states)
                sb.Append("<b class=\"" + baseClass + (f.Options.IndexOf(state) + 1) + "\">" + HttpUtility.HtmlEncode(state) + "</b>");
              strVal = sb.ToString();
            }
            else {
              // Non-editor output is plain text: "|A|B|" becomes "A、B" before HTML encoding.
              strVal = HttpUtility.HtmlEncode(((string)val).Trim(new char[] { '|' }).Replace('|', '、'));
            }
            break;
          case DataType.YesNo:
            bool blVal;
            if(val is bool)
              blVal = (bool)val;
            else if(!Util.TryParseBool(val.ToString(), out blVal))
              blVal = false;
            strVal = blVal ? "<i class=\"iYes\">√</i>" : "<i class=\"iNo\">Х</i>";
            break;
          case DataType.Photo:
            List<FileItem> pics = ToFiles((string)val);
            if(pics.Count > 0) {
              // PhotoDisplay.Link shows names or download links instead of thumbnails. FirstPhoto
              // keeps only the first of several pictures.
              bool makeImage = photoView != PhotoDisplay.Link;
              if(pics.Count > 1 && photoView == PhotoDisplay.FirstPhoto) {
                pics = new List<FileItem>() { pics[0] };
              }
              sb = new StringBuilder();
              // This key is unique per record and field, and it is shared as the rel of every
              // anchor in this cell.
              string imgBox = "cb" + rid + '_' + f.ID;
              //根据是否有内部链接选择使用图片预览还是文件下载功能。
              if(f.InnerLink != null) {
                //只生成图片文本。
                if(makeImage) {
                  // With an inner link the pictures get no anchors of their own, because
                  // getLinkHtml wraps the whole cell after the switch.
                  foreach(FileItem pic in pics)
                    sb.Append("<span class='imgBlock'><img src='thumb.ashx?src=" + HttpUtility.HtmlAttributeEncode(pic.FileName) + "' /></span>");
                }
                else {
                  foreach(FileItem pic in pics)
                    sb.Append(HttpUtility.HtmlEncode(pic.Name) + "、");
                }
                strVal = sb.ToString().TrimEnd(new char[] { '、' });
              }
              else {
                if(makeImage) {
                  foreach(FileItem pic in pics) {
                    // Full-size images are served from UploadPicts under a folder named after
                    // Sys.DatabaseType; thumbnails come from thumb.ashx with the stored file name.
                    sb.Append("<a href='UploadPicts/" + Sys.DatabaseType + "/" + HttpUtility.HtmlAttributeEncode(pic.FileName) + "' title='" + HttpUtility.HtmlAttributeEncode(pic.Name) + "' rel='" + imgBox + "'>");
                    sb.Append("<span class='imgBlock'><img src='thumb.ashx?src=" + HttpUtility.HtmlAttributeEncode(pic.FileName) + "' /></span></a>");
                  }
                }
                else {//生成为文件下载链接。
                  foreach(FileItem pic in pics)
                    sb.Append("<a href='UploadPicts/" + Sys.DatabaseType + "/" + HttpUtility.HtmlAttributeEncode(pic.FileName) + "' rel='" + imgBox + "' class='fileico'>" + HttpUtility.HtmlEncode(pic.Name) + "</a>、");
                }
                return sb.ToString().TrimEnd(new char[] { '、' });
              }
            }
            break;
          case DataType.File:
            List<FileItem> files = ToFiles((string)val);
            if(files.Count > 0) {
              sb = new StringBuilder();
              if(f.InnerLink != null) {
                // The icon name is the text after the last '.', so a name without a dot uses the
                // whole name, and onerror falls back to unknown.gif. Linked fields get no per-file
                // anchor because getLinkHtml wraps the result.
                foreach(FileItem file in files)
                  sb.Append("<div class='fileBlock'><img src='images/fileico/" + HttpUtility.HtmlAttributeEncode(file.FileName.Substring(file.FileName.LastIndexOf(".") + 1)) + ".gif' onerror=\"this.src='images/fileico/unknown.gif'\" class='fileico' /><span>" + HttpUtility.HtmlEncode(file.Name) + "</span></div>");
                strVal = sb.ToString();
              }
              else {
                // This local string named DbType shadows System.Data.DbType within the block. It
                // names both the upload folder and the filebox argument.
                string DbType = Sys.DatabaseType.ToString();
                foreach(FileItem file in files) {
                  sb.Append("<div class='fileBlock'><img src='images/fileico/" + HttpUtility.HtmlAttributeEncode(file.FileName.Substring(file.FileName.LastIndexOf(".") + 1)) + ".gif' onerror=\"this.src='images/fileico/unknown.gif'\" class='fileico' />");
                  // The file is checked on disk at each render. Only existing files get a
                  // clickable filebox call with their formatted size; missing files are shown
                  // greyed out.
                  FileInfo fi = new FileInfo(Sys.AppPath + "UploadFiles\\" + DbType + "\\" + file.FileName);
                  if(fi.Exists)
                    sb.Append("<a href='###' onclick='return filebox(\"" + JsArg(file.FileName) + "\",\"" + JsArg(file.Name) + "\",null,\"" + DbType + "\",\"" + Util.FormatSize(fi.Length) + "\",\"" + Sys.InternetUrl + "\");'>" + HttpUtility.HtmlEncode(file.Name) + "</a>");
                  else
                    sb.Append("<span class='gray' title='该文件已不存在'>" + HttpUtility.HtmlEncode(file.Name) + "</span>");
                  sb.Append("</div>");
                }
                return sb.ToString();
              }
            }
            break;
          case DataType.HyperLink:
            // The value is stored as "url|text". A missing text part falls back to the URL itself,
            // and a value made only of separators renders as empty.
            string[] temp = ((string)val).Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            if(temp.Length > 0) {
              string url = temp[0];
              string linkText = HttpUtility.HtmlEncode(temp.Length > 1 ? temp[1] : temp[0]);
              // Script URLs are shown as plain text with no anchor. External links are made
              // absolute and open in a new tab; other links stay as given.
              if(IsScriptUrl(url))
                return linkText;
              if(IsOutLink(url))
                return "<a href='" + HttpUtility.HtmlAttributeEncode(MakeAbsOutLink(url)) + "' target='_blank'>" + linkText + "</a>";
              return "<a href='" + HttpUtility.HtmlAttributeEncode(url) + "'>" + linkText + "</a>";
            }
            break;
          case DataType.SpecialText:
            // Argument holds a SpecialTexts giving the kind of text. The display text is encoded
            // once and reused by the cases below.
            SpecialTexts svt = (SpecialTexts)f.Argument;
            string spText = HttpUtility.HtmlEncode(Convert.ToString(val));
            switch(svt.Type) {
              case SpecialText.EMail:
                // The mail link depends on the current user's role permission; otherwise
                // Util.GetEmailDisplayValue formats the raw address.
                if(My.RolePower.MailPower.AllowSend)
                    return "<a href='#' title='点击发送邮件' onclick=\"return toSend('mail', '" + JsArg(val) + "');\">" + spText + "</a>";
                return Util.GetEmailDisplayValue((string)val);

              case SpecialText.MobilePhone:
                // These are checked in order: a mobile client gets a tel: link, a caller gets an
                // auto-call popup, a user with SMS permission gets a send link, and anyone else
                // gets plain text.
                if(Util.IsMobile())
                  return "<a href='tel:" + HttpUtility.HtmlAttributeEncode(Convert.ToString(val)) + "'>" + spText + "</a>";
                if(My.IsCaller)
                  return "<a href='#' title='拨打该号码' onclick=\"return toPopup('view.aspx?tel=" + JsArg(val) + "&amp;mode=autocall');\">" + spText + "</a>";
                if(My.RolePower.SmsPower.AllowSend)
                  return "<a href='#' title='点击发送短信' onclick=\"return toSend('sms', '" + JsArg(val) + "');\">" + spText + "</a>";
                return spText;

              case SpecialText.QQ:
                // This and the following cases link to external messaging services. The value is
                // URL-encoded into the query string, and only the visible text is HTML-encoded.
                return "<a href='https://wpa.qq.com/msgrd?v=3&uin=" + HttpUtility.UrlEncode(Convert.ToString(val)) + "&site=qq&menu=yes' title='发送QQ消息' class='middle' target='_blank'>" + spText + "</a>";

              case SpecialText.IDCard:
                return "<a href='#' onclick=\"return user('" + JsArg(val) + "');\">" + spText + "</a>";

              case SpecialText.Telephone:
                return spText;

              case SpecialText.Ali:
                string wwid = HttpUtility.UrlEncode(val as string);
                return "<a href='https://www.taobao.com/webww/ww.php?ver=3&touid=" + wwid + "&siteid=cntaobao&status=2&charset=utf-8' title='发送消息' class='middle' target='_blank'><img src='https://amos.im.alisoft.com/online.aw?v=2&uid=" + wwid + "&site=cntaobao&s=2&charset=utf-8' onerror='this.className=\"hide\";' />" + spText + "</a>";

              case SpecialText.AliChina:
                wwid = HttpUtility.UrlEncode(val as string);
                return "<a href='https://amos.alicdn.com/msg.aw?v=2&site=cnalichn&s=11&charset=UTF-8&uid=" + wwid + "' title='发送消息' class='middle' target='_blank'><img src='https://amos.alicdn.com/online.aw?v=2&site=cnalichn&s=11&charset=UTF-8&uid=" + wwid + "' onerror='this.className=\"hide\";' />" + spText + "</a>";


              case SpecialText.MSN:
                return "<a href='msnim:chat?contact=" + HttpUtility.HtmlAttributeEncode(Convert.ToString(val)) + "' title='点击发送MSN消息' target='_blank'>" + spText + "</a>";

              case SpecialText.Skype:
                return "<a href='skype:" + HttpUtility.HtmlAttributeEncode(Convert.ToString(val)) + "?call' target='_blank'>" + spText + "</a>";

              default:
                return HttpUtility.HtmlEncode((string)val);
            }
          case DataType.Variable:
            // Date variables are formatted with Time.getFormat for the field's DateTimeType. Any
            // other value is cast, so it must already be a string.
            if(val is DateTime)
              strVal = ((DateTime)val).ToString(Time.getFormat(f.DateTimeType, false));
            else
              strVal = (string)val;
            break;
          case DataType.Attribute:
            // LastModified ignores the field's DateTimeType and always uses the full date-time
            // form. The security level becomes an icon whose class is sec plus its number, such as
            // sec3.
            switch((Model.BaseAttribute)f.Argument) {
              case velleno.Model.BaseAttribute.LastModified:
                strVal = Time.getTimeText((DateTime)val, DateTimeType.DateTime);
                break;
              case velleno.Model.BaseAttribute.Builder:
              case velleno.Model.BaseAttribute.LastMender:
                strVal = Users.getDisplayName((string)val);
                break;
              case velleno.Model.BaseAttribute.SecLevel:
                strVal = "<i class='seclev sec" + Convert.ToByte(val) + "'></i>";
                break;
              case velleno.Model.BaseAttribute.ID:
                strVal = val.ToString();
                break;
              default:
                strVal = (string)val;
                break;
            }
            break;
          case DataType.Signature:
            // Signature values are rebuilt from their stored string and rendered through ToPhoto.
            strVal = new Signature((string)val).ToPhoto();
            break;
          default: throw new Exception("意外的字段数据类型！");
        }
      }

      // This runs for empty values too, and for Text only when the field is not in editor style.
      if(f.DataType == DataType.Text && !f.EnEditor)
        strVal = Util.ToHtml(strVal);
      // A rid of zero or less is passed as null, which makes record-based and other-field links
      // fall back to the unlinked HTML.
      if(f.InnerLink != null)
        return getLinkHtml(f, strVal, val, rid > 0 ? (int?)rid : null);
      return strVal;
    }


    /// <summary>
    /// 根据内部链接属性，返回生成链接后的控件html代码。
    /// </summary>
    /// <param name="f"></param>
    /// <param name="innerHtml"></param>
    /// <param name="value"></param>
    /// <param name="rid"></param>
    /// <returns></returns>
    public static string getLinkHtml(Field f, string innerHtml, object value, int?rid) {
      // Directory targets link to the same directory whatever the value is. isDynValue links to
      // records whose field matches this value. DataUrl means the value itself is appended to
      // BaseUrl.
      InnerLink innerLink = f.InnerLink.Value;
      if(innerLink.Target == InnerLinkTarget.Directory)
        return "<a href='dir.aspx?id=" + innerLink.TargetDirID + "' title='" + getLinkTip(innerLink) + "'>" + innerHtml + "</a>";
      bool isDynValue = innerLink.OneConditionTo(f.FieldName);
      bool DataUrl = innerLink.Target == InnerLinkTarget.Url && (string.IsNullOrEmpty(innerLink.ArgField) || innerLink.ArgField == f.FieldName);
      bool outLink = false;
      string link;
      string strVal = Util.AsText(value);

      // Auto-complete fields with a delimiter and multi-line input can hold several values. When
      // the raw value splits into more than one piece, each piece gets its own link and innerHtml
      // is discarded. With delimiters ",;" and value "a;b", the links read "a; b", joined by the
      // last delimiter plus a space.
      if(f.AutoComplete != null) {
        if(isDynValue || DataUrl) {
          AutoComplete ac = f.AutoComplete.Value;
          string sep = ac.DelimiterChars;
          if(!string.IsNullOrEmpty(sep)) {//使用了分隔符
            if(f.AutoComplete.Value.TopN > 1) {//使用了多行输入
              string[] vals = strVal.Split(sep.ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
              if(vals.Length > 1) {//至少有一个分隔符。
                StringBuilder sb = new StringBuilder();
                char sepc = sep[sep.Length - 1];
                if(DataUrl) {
                  foreach(string val in vals) {
                    link = innerLink.BaseUrl + System.Web.HttpUtility.UrlEncode(val);
                    sb.Append("<a href='" + HttpUtility.HtmlAttributeEncode(link) + "'" + getPopLink() + ">" + HttpUtility.HtmlEncode(val) + "</a>" + sepc + " ");
                  }
                }
                else {
                  foreach(string val in vals) {
                    link = "view.aspx?fid=" + f.ID + "&value=" + HttpUtility.UrlEncode(val);
                    sb.Append("<a href='" + HttpUtility.HtmlAttributeEncode(link) + "'" + getPopLink() + " title='" + getLinkTip(innerLink) + "'>" + HttpUtility.HtmlEncode(val) + "</a>" + sepc + " ");
                  }
                }
                return sb.ToString().TrimEnd(new char[] { sepc, ' ' });
              }
            }
          }

        }
      }

      // Dynamic-value links take precedence over the Url target.
      if(isDynValue)
        link = "view.aspx?fid=" + f.ID + "&value=" + HttpUtility.UrlEncode(strVal);
      else if(innerLink.Target == InnerLinkTarget.Url) {
        if(!DataUrl) {
          if(rid == null)//需要数据记录id才能取得链接键值。
            return innerHtml;
          // Otherwise the URL key comes from ArgField of the same record, read through
          // Data.getValue with the record id.
          strVal = Util.AsText(Data.getValue(f.TempletId, innerLink.ArgField, rid.Value));
        }
        if(string.IsNullOrEmpty(innerLink.BaseUrl)) {//链接URL前缀为空时
          // With no prefix the value itself is the URL. Only external URLs are made absolute and
          // flagged to open in a new tab.
          if(IsOutLink(strVal)) {
            link = MakeAbsOutLink(strVal);
            outLink = true;
          }
          else
            link = strVal;
        }
        else {
          // The prefix decides whether the link is external, and the value is always URL-encoded
          // before it is appended.
          if(IsOutLink(innerLink.BaseUrl)) {
            link = MakeAbsOutLink(innerLink.BaseUrl + System.Web.HttpUtility.UrlEncode(strVal));
            outLink = true;
          }
          else
            link = innerLink.BaseUrl + System.Web.HttpUtility.UrlEncode(strVal);
        }
      }
      else {
        //0 以记录为目标，跳转到记录章节
        if(rid == null)
          return innerHtml;
        // Links to the record view by field and record id; without a rid the HTML stays unlinked.
        link = "view.aspx?fid=" + f.ID.ToString() + "&rid=" + rid.Value.ToString();
      }

      // Any link that resolves to a javascript: or vbscript: URL is dropped, and the plain HTML is
      // shown instead.
      if(IsScriptUrl(link))
        return innerHtml;

      //如果当前值为空，则不让其有链接
      if(string.IsNullOrEmpty(innerHtml)) {
        // Only dynamic-value links are dropped for empty values. Other targets keep a link with
        // two non-breaking spaces as clickable text.
        if(isDynValue)
          return innerHtml;
        innerHtml = "&nbsp;&nbsp;";
      }

      if(outLink)//是Web外部链接在新的标签页面打开。
        return "<a href='" + HttpUtility.HtmlAttributeEncode(link) + "' title='" + getLinkTip(innerLink) + "' target='_blank'>" + innerHtml + "</a>";

      // Internal links take their opening behaviour from getPopLink instead of target='_blank'.
      return "<a href='" + HttpUtility.HtmlAttributeEncode(link) + "'" + getPopLink() + " title='" + getLinkTip(innerLink) + "'>" + innerHtml + "</a>";
    }

    /// <summary>
    /// Encodes for a JavaScript string literal first and then for an HTML attribute. The result
    /// sits inside quotes in an onclick attribute, and the browser decodes the attribute before
    /// running the script.
    /// </summary>
    private static string JsArg(object value) {
      return HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(Convert.ToString(value)));
    }

    /// <summary>
    /// Removes every control character and space anywhere in the URL, then lowercases it, so " Java
    /// Script:x" reduces to "javascript:x" and is caught. A null or empty URL is not a script URL.
    /// </summary>
    private static bool IsScriptUrl(string url) {
      if(string.IsNullOrEmpty(url))
        return false;
      string scheme = Regex.Replace(url, @"[\x00-\x20]", "").ToLowerInvariant();
      return scheme.StartsWith("javascript:") || scheme.StartsWith("vbscript:");
    }
    /// <summary>
    /// 返回一个内部链接字段的显示文本。
    /// </summary>
    /// <param name="innerLink"></param>
    /// <returns></returns>
    public static string getLinkTip(InnerLink innerLink) {
      // Query-result targets show an arrow with the template name, and directory targets show the
      // quoted directory name. Any other target, or a template or directory that cannot be found,
      // yields an empty tip.
      if(innerLink.Target == InnerLinkTarget.QueryResults) {
        Templet tmp = Templets.getTemplet(innerLink.TempletTable);
        if(tmp != null) {
          return "↪ " + tmp.Name;
        }
      }
      else if(innerLink.Target == InnerLinkTarget.Directory) {
        Dir dir = Dirs.getDirById(innerLink.TargetDirID);
        if(dir != null)
          return "目录\"" + dir.DirName + "\"";
      }

      return "";
    }
  }
}
