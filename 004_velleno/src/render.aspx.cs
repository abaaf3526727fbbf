/*
 * Renders one chart, report or detail view for embedding in another page, driven by a Filter
 * cached under the "key" query value. Page_Load sets the IgnorePower flag for the request, finds
 * the template and the named chart, report or layout, and writes the result into main. Any
 * exception replaces the cached Filter with its message. Render then post-processes the HTML: it
 * sets the html tag class, adds version query strings to script and style links and inserts the
 * plugin script and stylesheet when they are set.
 */
using velleno.Model;
using System;
using System.IO;
using System.Security.Principal;
using System.Threading;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;

/// <summary>
/// 用于快捷嵌入到内网外部页面
/// </summary>
namespace velleno
{
	public partial class render : Page
	{
		new protected ProfileCommon Profile
		{
			get { return (ProfileCommon)Context.Profile; }
		}

		new protected ASP.global_asax ApplicationInstance
		{
			get { return (ASP.global_asax)Context.ApplicationInstance; }
		}

		protected void Page_Load(object sender, EventArgs e)
		{
			Server.ScriptTimeout = 150;
			string key = Request["key"];
			string view = Request["view"];
			string name = Request["name"];

			if (!string.IsNullOrEmpty(key))
			{
				// The "as Filter" cast gives null when the entry is absent or already holds an
				// error string, which ends in "参数错误！".
				Filter filter = HttpRuntime.Cache[key] as Filter;
				// 本处属临时调用功能，避免该功能权限影响，直接重定义All权限，所进入该功能，皆被授权。
				HttpContext.Current.Items["IgnorePower"] = true;
				try
				{
					DataViews dv;
					// The view name is parsed case-insensitively.
					if (filter != null && Enum.TryParse(view, true, out dv))
					{
						var gd = new getData_setting(GettingDataWay.Filter, filter);
						Templet t = Templets.getTempletById(filter.TempletID);
						if (t == null) throw new Exception("找不到指定的模板！");

						if (dv == DataViews.Chart)
						{
							Chart chart = t.ViewSetting.ChartSetting.FindChart(name);
							if (chart == null) throw new Exception("找不到指定的图表！");

							var o = Analyst.getData(filter.TempletID, gd, chart, name);

							var echart = new HtmlGenericControl("div");
							echart.Attributes["class"] = "echart";
							// Chart data goes to the client as JSON in the data attribute.
							echart.Attributes["data"] = Util.ToJson(o, true);
							main.Attributes["class"] = "chartdiv";
							main.Controls.Add(echart);
						}
						else if (dv == DataViews.Report)
						{
							Report report = t.ViewSetting.ReportSetting.FindReport(name);
							if (report == null) throw new Exception("找不到指定的报表！");

							int pageCount;
							string plugins;
							var html = Analyst.MakeReport(t, gd, report, true, out pageCount, out plugins);
							// Any non-empty plugins output is treated as an error message.
							if (!string.IsNullOrEmpty(plugins)) throw new Exception(plugins);//获取报表出错信息
							if (string.IsNullOrEmpty(html)) throw new Exception("当前没有数据！");

							if (!string.IsNullOrEmpty(report.Title))
								html = "<div class=\"pageTitle\">" + report.Title + "</div>" + html;
							html += Analyst.ProcessReportFooter(t.ID, report.SignPlace);

							main.InnerHtml = html;
						}
						else if (dv == DataViews.Detail)
						{
							// Only the first matching record is shown.
							var objs = Data.GetObjIndexes(gd, false, true);
							if (objs.Count == 0) throw new Exception("当前没有数据！");

							var objid = objs[0];
							var item = Data.getObjItem(objid.TempletID, objid.RecordID, true, null);
							var layout = t.ViewSetting.DetailSetting.FindLayout(name);

							// The request user is set to the system identity and the maximum
							// template power is used for the detail view.
							var user = new GenericPrincipal(new GenericIdentity(Sys.Identity.UserName), null);
							Thread.CurrentPrincipal = user;
							HttpContext.Current.User = user;
							main.InnerHtml = ui.getDetailHtml(t, item, layout, Power.getMaxTempletPower());
						}
						else throw new Exception("参数错误：" + view);
					}
					else throw new Exception("参数错误！");
				}
				catch (Exception ex)
				{
					// The error text is written back under the same key so the caller can read it,
					// but only when a Filter was found, so unknown keys create no entries.
					if (filter != null) HttpRuntime.Cache[key] = ex.Message;
				}
			}
		}

		protected override void Render(HtmlTextWriter writer)
		{
			// Post-processing runs only on the first request; postbacks render unchanged.
			if (!IsPostBack)
			{
				using (StringWriter sw = new StringWriter())
				{
					using (HtmlTextWriter hw = new HtmlTextWriter(sw))
					{
						base.Render(hw);
						string html = sw.ToString();
						// Only the first html tag match is replaced, since the count is 1.
						html = Regexes.regHtmlTag.Replace(html, "<html class=\"pc\" ", 1);

						// During development the suffix is 4 random characters, so browsers fetch
						// fresh files each time; otherwise it is the build stamp.
						string ver =Sys.IsDeveloping? Util.RanCode(4):ui.BuildAt;
						html = Regexes.regJscss.Replace(html, (m) => m.Value + "?v=" + ver);

						// The plugin script goes before </body>, and only when that tag is found.
						var i = html.IndexOf("</body>", StringComparison.OrdinalIgnoreCase);
						if (i > -1 && !string.IsNullOrEmpty(ui.JsPluginUpdated))
							html = html.Insert(i, "<script src=\"js/plugin.js?v=" + ui.JsPluginUpdated + "\"></script>\n");
						if (!string.IsNullOrEmpty(ui.CssPluginUpdated))
						{
							i = html.IndexOf("</head>", StringComparison.OrdinalIgnoreCase);
							if (i > -1)
								html = html.Insert(i, "<link href='App_Themes/plugin.css?v=" + ui.CssPluginUpdated + "' rel='stylesheet' />\n");
						}
						writer.Write(html);
					}
				}
			}
			else base.Render(writer);
		}
	}
}
