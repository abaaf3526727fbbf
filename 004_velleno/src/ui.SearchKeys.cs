/*
 * Builds an HTML fragment of quick-filter buttons for one field, given a field id and a JSON
 * filter string. getKeys looks up the field and picks a strategy by its data type and database
 * type: fixed option lists, date ranges taken from the filtered data's time edges, numeric ranges
 * split by Analysis.NaturalSplit, or value suggestions from Data.getSuggestion. Every button goes
 * through addButton, and getDateSpanText labels the date intervals. An optional input box for
 * typing more values is appended, and if nothing at all is produced, that free-text box is
 * returned on its own.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Timers;
using System.Web;
using System.Web.SessionState;
using System.Web.Http;
using System.Web.Cors;
using System.Xml.Serialization;
using velleno.Model;
using Timer = System.Timers.Timer;
using Jil;

namespace velleno
{
	public partial class ui
	{
		/// <summary>
		/// The json filter goes through Data.MakeFilter, so date edges, numeric edges and
		/// suggestions reflect the current filter. Missing fields and photo, file or signature
		/// fields get a gray notice span instead of buttons.
		/// </summary>
		public static string getKeys(int fid, string json)
		{
			Field f = Fields.getFieldById(fid);
			if (f == null) return "<span class='gray'>[字段已删除]</span>";

			StringBuilder sbHtml = new StringBuilder();
			DataType dataType = Fields.getDataType(f);
			if (dataType == DataType.Photo || dataType == DataType.File || dataType == DataType.Signature) return "<span class='gray'>[该字段不允许搜索]</span>";
			string moreTxt = "";

			int templetId = f.TempletId;
			// Identifies the field to the client-side inputs as templet id and field id joined by
			// a bar, e.g. templet 5 and field 12 give "5|12".
			string acf = templetId + "|" + fid;

			DbType dbType = Fields.getDbtype(f);
			if (dataType == DataType.SingleList || dataType == DataType.MultipleList || dataType == DataType.YesNo || (dataType == DataType.Attribute && (BaseAttribute)f.Argument == BaseAttribute.SecLevel))
			{
				List<string> opts;
				if (dataType == DataType.YesNo) opts = new List<string> { "是", "否" };
				else if (dataType == DataType.Attribute) opts = new List<string>(Enum.GetNames(typeof(SecLevels)));
				else
				{
					// The raw f.DataType is checked here: for Query fields the options come from
					// the query's source field, otherwise from the field's own list.
					opts = f.DataType == DataType.Query ? Fields.getQuerySrcField(f.Query.Value).Options : f.Options;

					int maxcnt = 20;
					// Long lists are cut to the first 20. For example, 35 options give 20 buttons
					// plus an input box for typing the rest.
					if (opts.Count > maxcnt)
					{
						opts = opts.GetRange(0, maxcnt);
						moreTxt = "<span class=\"addbox ml_m\"><input type=\"text\" placeholder=\"输入\" acfid=\"" + acf + "\" class=\"tbmore\" /> <button class=\"btn\" onclick=\"addItem(this)\">添加</button></span>";
					}
				}
				foreach (var opt in opts) addButton(sbHtml, opt, opt);
			}
			else
			{
				if (dbType == DbType.DateTime)
				{
					DateTimeType format = Fields.getDateTimeType(f);
					var range = Data.getTimeEdge(Data.MakeFilter(f.TempletId, json), f);
					// Both edges must exist; otherwise no date buttons are made, but the
					// date-picker box is still appended.
					if (range.Key != null && range.Value != null)
					{
						DateTime start = range.Key.Value, end = range.Value.Value;
						TimeSpan spanOrg = end.Subtract(start), span = spanOrg.Duration();

						int maxcnt = 20; // 最多20个选项
						if (Util.Is(format, DateTimeType.DateMinute, DateTimeType.Date, DateTimeType.Year, DateTimeType.DateHour))
						{
							// Months are used only for Date and Year formats spanning at most 600
							// days; other cases use whole years.
							bool showMonth = Util.Is(format, DateTimeType.Date, DateTimeType.Year) && span.TotalDays <= 600; // 初始视图最大猜测范围两年；
							// Starting at the first of the month or year makes each button cover a
							// full period. The month value ends one second before the next month,
							// e.g. "2023-02-01~2023-02-28 23:59:59".
							for (DateTime cur = showMonth ? new DateTime(start.Year, start.Month, 1) : new DateTime(start.Year, 1, 1); cur <= end; cur = showMonth ? cur.AddMonths(1) : cur.AddYears(1))
							{
								if (showMonth)
									addButton(sbHtml, cur.ToString("yyyy年M月"), cur.ToString("yyyy-MM-01") + "~" + new DateTime(cur.Year, cur.Month, 1).AddMonths(1).AddSeconds(-1).ToString(Time.Default));
								else
									addButton(sbHtml, cur.ToString("yyyy年"), cur.ToString("yyyy-01-01") + "~" + cur.ToString("yyyy-12-31 23:59:59"));
								// Decrementing before the test caps this loop at 20 buttons.
								if (--maxcnt == 0) break;
							}
						}
						else if (span.TotalDays <= 2) // 日期区间小于等于两日连续日展示
						{
							// For spans of two days or less, one button is made per calendar day,
							// so at most three.
							for (var cur = start.Date; cur <= end; cur = cur.AddDays(1))
								addButton(sbHtml, cur.ToString("yyyy年M.d"), cur.ToString("yyyy-MM-dd") + "~" + cur.ToString("yyyy-MM-dd 23:59:59"));
						}
						else
						{
							List<DateTime> dates = Analysis.NaturalSplit(start, end);
							// n boundaries make n-1 intervals, so keeping the last 21 boundaries
							// leaves 20 intervals and drops the earliest. For example, 30
							// boundaries give rmCnt 9.
							int rmCnt = dates.Count - maxcnt - 1;
							if (rmCnt > 0) dates.RemoveRange(0, rmCnt);

							for (int j = 0; j < dates.Count; j++)
							{
								if (j < dates.Count - 1)
								{
									start = dates[j];
									end = dates[j + 1];

									TimeSpan spanOrg2 = end.Subtract(start), span2 = spanOrg2.Duration();

									double days = span2.TotalDays;
									// Taking one second off keeps each interval inclusive without
									// overlapping the next interval's start.
									end = end.AddSeconds(-1);
									addButton(sbHtml, getDateSpanText(start, end, days), start.ToString(Time.Default) + "~" + end.ToString(Time.Default));
								}
							}
						}
					}
					// InternetTime and RawTimestamp fields use the plain DateTime picker format.
					if (Util.Is(format, DateTimeType.InternetTime, DateTimeType.RawTimestamp)) format = DateTimeType.DateTime;
					moreTxt = "<span class=\"addbox ml_m\"><input type=\"text\" placeholder=\"起\" class=\"tbmore tb_1\" onfocus=\"WdatePicker({el:this,onpicked:datePicked,dateFmt:'" + Time.getFormat(format, false) + "'})\" />~<input type=\"text\" placeholder=\"止\" class=\"tbmore tb_2\" onfocus=\"WdatePicker({el:this,onpicked:datePicked,dateFmt:'" + Time.getFormat(format, false) + "'})\" /> <button class=\"btn\" onclick=\"addTimeItem(this)\">添加</button></span>";
				}
				else if (dbType == DbType.Decimal)
				{
					var range = Data.getDecimalEdge(Data.MakeFilter(f.TempletId, json), f);
					if (range.Key != null && range.Value != null)
					{
						decimal start = range.Key.Value, end = range.Value.Value;
						// When the range strictly crosses zero, three fixed buttons are made
						// (negative, zero, positive) instead of splitting. An edge exactly at zero
						// does not match this case.
						if ((start > 0 && end < 0) || (start < 0 && end > 0))
						{
							addButton(sbHtml, "负数", "-9999999999999999999~-0.00000000001");
							addButton(sbHtml, "0", "0");
							addButton(sbHtml, "正数", "0.00000000001~9999999999999999999");
						}
						else if (Math.Abs(end - start) > 2)
						{
							// Ranges of width 2 or less produce no numeric buttons, only the input
							// box.
							List<decimal> nums = Analysis.NaturalSplit(start, end);
							var format = new NumberFormat { DecimalBitLength = 2, FullDecimalBits = false };

							int cnt = 0;
							int maxcnt = 12;
							for (int i = 0; i < nums.Count; i++)
							{
								if (i < nums.Count - 1)
								{
									start = nums[i];
									end = nums[i + 1];

									string txt = Comm.getDoubleTxt(start, format, false);
									string txt2 = Comm.getDoubleTxt(end, format, false);
									string val = txt + "~" + txt2;
									// Only the label is shortened, not the value. For example,
									// "50000" shows as "5万" while the value keeps "50000".
									if (txt.EndsWith("0000")) txt = txt.Substring(0, txt.Length - 4) + "万";
									if (txt2.EndsWith("0000")) txt2 = txt2.Substring(0, txt2.Length - 4) + "万";

									addButton(sbHtml, txt + "~" + txt2, val);

									cnt++;
									if (cnt >= maxcnt) break;
								}
							}
						}
					}
					moreTxt = "<span class=\"addbox ml_m\"><input type=\"text\" placeholder=\"起\" class=\"tbmore tb_1\" acfid=\"" + acf + "\" />~<input type=\"text\" placeholder=\"止\" class=\"tbmore tb_2\" acfid=\"" + acf + "\" /> <button class=\"btn\" onclick=\"addNumberItem(this)\">添加</button></span>";
				}
				else
				{
					Field rf = Fields.getRealField(f);
					// && binds tighter than ||, so text fields get suggestions only when they are
					// not rich-editor fields and have a positive ContentLen. Non-text fields
					// always get suggestions.
					if (rf.DataType != DataType.Text || !rf.EnEditor && rf.ContentLen > 0)
					{
						int maxcnt = 20;
						Filter filter = Data.MakeFilter(f.TempletId, json);
						var lst = Data.getSuggestion(filter, f, maxcnt, out var hasmore);
						foreach (var item in lst) addButton(sbHtml, item, item);

						// hasmore comes from getSuggestion; the typing box is added only when
						// there are more values than were returned.
						if (hasmore)
							moreTxt = "<span class=\"addbox ml_m\"><input type=\"text\" placeholder=\"输入\" acfid=\"" + acf + "\" class=\"tbmore\" /> <button class=\"btn\" onclick=\"addItem(this)\">添加</button></span>";

					}
				}
			}

			string html = sbHtml.ToString() + moreTxt;
			// Empty means no buttons and no extra box were produced, so the plain typing box is
			// returned instead.
			if (string.IsNullOrEmpty(html))
				html = "<span class=\"addbox ml_m\"><input type=\"text\" placeholder=\"输入\" acfid=\"" + acf + "\" class=\"tbmore\" /> <button class=\"btn\" onclick=\"addItem(this)\">添加</button></span>";
			return html;
		}
		private static void addButton(StringBuilder sbHtml, string text, string value)
		{
			// The value is attribute-encoded and the text HTML-encoded; a click hands the button
			// to doNav.
			sbHtml.Append("<button type=\"button\" class=\"btn sec\" val=\"" + HttpUtility.HtmlAttributeEncode(value) + "\" onclick=\"doNav(this,event)\">" + HttpUtility.HtmlEncode(text) + "</button>");
		}
		/// <summary>
		/// The branches are tested in order: over 730 days gives a year range, exactly 365 or 366
		/// gives one year, over 31 gives a month range, 28 to 31 gives one month, and 7 gives week
		/// text from Analysis.getTimeGroupText.
		/// </summary>
		private static string getDateSpanText(DateTime start, DateTime end, double days)
		{
			if (days > 365 * 2) return start.Year + "~" + end.Year + "年";
			else if (days == 365 || days == 366) return start.ToString("yyyy年");
			else if (days > 31)
			{
				if (start.Year == end.Year)
				{
					if (start.Year == DateTime.Now.Year)
						return start.ToString("M月") + "~" + end.ToString("M月"); // 今年的月份不显示年份
					else
						return start.ToString("yyyy年M") + "~" + end.ToString("M月");
				}
				else
					return start.ToString("yyyy年M月") + "~" + end.ToString("yyyy年M月");
			}
			else if (days >= 28 && days <= 31)
			{
				if (start.Year == DateTime.Now.Year)
					return start.ToString("M 月"); // 今年的月份不显示年份
				else
					return start.ToString("yyyy年M月");
			}
			else if (days == 7) // 可能是周数或是7天
			{
				// An exact 7-day interval is labelled as a week even if it does not start on a
				// week boundary.
				return Analysis.getTimeGroupText(start, end, ItemLocation.Betwixt, TimeSpanUnit.Week);
			}
			else if (days == 1)
				return start.ToString("yyyy年M月d日");
			else if (days == 0 && start.Day == end.Day)
				return start.ToString("yyyy年M月d日");
			else
				return start.ToString("yyyy年M.d") + "~" + end.ToString("yyyy年M.d");
		}
	}
}
