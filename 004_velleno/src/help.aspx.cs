/*
 * Renders the help document, which is built from the Panels placed directly inside mainDiv, in one
 * of three modes chosen from the query string on the first request: a keyword search over all
 * panels, the whole document at once, or a single subject. Each shown subject goes through
 * ProcessContent, which makes its Panel visible and fills in content that depends on site
 * settings. For users who are not system administrators it also hides parts by CSS class through
 * setContent. getHelpTitle turns a lowercase subject into its heading text. The pop-up help
 * buttons update the user's profile and then redraw their own labels through SetPopHelpControl.
 */
using System;
using System.Text;
using System.Text.RegularExpressions;

using System.Collections.Generic;
using System.Web.SessionState;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

using velleno.Model;
using velleno.Utility;

using System.Web.Security;
using System.Web;
using System.Web.Profile;
using System.Web.UI;
using System.Web.UI.WebControls.WebParts;


namespace velleno
{
	/// <summary>
	/// Implementing IRequiresSessionState gives the page read and write access to session state
	/// while it runs.
	/// </summary>
	public class help : System.Web.UI.Page, IRequiresSessionState
	{
		protected HtmlGenericControl css;
		protected ScriptManager s1;
		protected HtmlGenericControl helpTitle;
		/// <summary>
		/// Receives the search keyword back so the search box keeps showing what was searched.
		/// </summary>
		protected HtmlInputText tbKey;
		protected HtmlButton aHome;
		protected HtmlButton fullWindow;
		/// <summary>
		/// Hidden unless a search finds no match or more than one match.
		/// </summary>
		protected HtmlGenericControl resultNav;
		protected HtmlAnchor sysAbout;
		protected HtmlGenericControl briefing;
		protected HtmlGenericControl ddGuide;
		protected LinkButton resetPopHelp;
		protected LinkButton switchPopHelp;
		protected UpdatePanel up1;
		protected HtmlGenericControl pPopHelp;
		protected HtmlGenericControl dtRelated;
		protected HtmlAnchor guide;
		protected HtmlAnchor about;
		protected HtmlGenericControl ddRelated;
		protected Panel index;
		protected Panel indexNav;
		protected Panel HomeLayout;
		protected HyperLink HyperLink4;
		protected HyperLink HyperLink5;
		protected Panel admin;
		protected Panel eshopsetting;
		protected Panel views;
		protected HtmlGenericControl sqlRestore1;
		protected HtmlGenericControl sqlRestore2;
		protected HtmlGenericControl sqlRestore3;
		protected Panel maint;
		protected HtmlGenericControl aboutInfoPower;
		protected HtmlGenericControl aboutSmsPower;
		protected HtmlGenericControl aboutMsgPower;
		protected HtmlGenericControl dtFlowPower;
		protected HtmlGenericControl ddFlowPower;
		protected HtmlGenericControl dtDirPower;
		protected HtmlGenericControl ddDirPower;
		protected Panel power;
		protected Panel users;
		protected Panel roles;
		protected Panel advsearch;
		protected Panel searchLayout;
		protected Panel search;
		protected Panel searchLayoutManage;
		protected HyperLink HyperLink17;
		protected Panel filters;
		protected Panel datahome;
		protected Panel chart;
		protected Panel cart;
		protected Panel DesignProtect;
		protected HtmlGenericControl wxUrl;
		protected HtmlGenericControl wxUrl2;
		protected Panel weixin;
		protected Panel feishu;
		protected Panel hotline;
		protected HtmlGenericControl tableLayout;
		protected HyperLink HyperLink27;
		protected HtmlGenericControl freeLayout;
		protected Panel detaillayout;
		protected Panel cssclass;
		protected Panel dir;
		protected Panel edit;
		protected Panel rows;
		protected Panel editlayout;
		protected Panel orderadmin;
		protected Panel myorder;
		protected Panel transfer;
		protected HyperLink HyperLink19;
		protected Panel templet;
		protected Panel detailLayoutManage;
		protected Panel editLayoutManage;
		protected Panel tableLayoutManage;
		protected Panel chartManage;
		protected Panel reportManage;
		protected Panel templetAttrs;
		protected Panel generator;
		protected Panel customopera;
		protected Panel templets;
		protected Panel dataadmin;
		protected Panel table;
		protected Panel report;
		protected Panel unionquery;
		protected Panel thumb;
		protected Panel detail;
		protected Panel jsplugin;
		protected Panel cssplugin;
		protected Panel summary;
		protected Panel editor;
		protected Panel fastfilter;
		protected HyperLink HyperLink26;
		protected Panel infoEdit;
		protected Panel CondFormat;
		protected Panel carryover;
		protected HtmlGenericControl _selectLayout;
		protected HtmlGenericControl _manageLayout;
		protected Panel sidebar;
		protected Panel selectUser;
		protected Panel EditScan;
		protected Panel RowsScan;
		protected Panel FindTemplet;
		protected Panel moreSetting;
		protected Panel masterSlave;
		protected Panel autoBackup;
		protected Panel flow;
		protected Panel preview;
		protected Panel manualUpdate;
		protected Panel plan;
		protected HtmlGenericControl accBak;
		protected HtmlGenericControl sqlBak;
		protected HtmlGenericControl accRes;
		protected HtmlGenericControl sqlRes;
		protected Panel manualBakRes;
		protected Panel templatedExport;
		protected Panel capture;
		protected HtmlGenericControl urls;
		protected HtmlGenericControl cmdtext;
		protected HtmlGenericControl iframecode;
		protected Literal lInitPwd;
		protected HtmlGenericControl iif;
		protected HtmlGenericControl casewhen;
		protected HtmlGenericControl nullif;
		protected HtmlGenericControl gsSql;
		protected HtmlGenericControl gsAcc;
		protected HtmlGenericControl btnAcc;
		protected HtmlGenericControl cmtAcc;
		protected HtmlGenericControl btnSql;
		protected HtmlGenericControl cmtSql;
		protected HtmlGenericControl queryForAccess;
		protected Panel faq;
		protected Panel access;
		protected Panel sqlserver;
		protected Panel batchUser;
		protected Panel iconfont;
		protected HtmlGenericControl autourl;
		protected Panel autologin;
		protected HtmlGenericControl errcodes;
		protected Panel api;
		protected Panel three;
		/// <summary>
		/// Its direct Panel children are the help subjects, and their positions in its Controls
		/// collection are used as insertion points for headings in full mode.
		/// </summary>
		protected HtmlGenericControl mainDiv;
		protected HtmlForm form1;

		/// <summary>
		/// While developing, the value changes on every request; otherwise it is the fixed build
		/// value from ui.BuildAt.
		/// </summary>
		public string Ver = Sys.IsDeveloping ? Util.RanCode(4) : ui.BuildAt;

		protected void Page_Load(object sender, System.EventArgs e)
		{
			// All of the work happens on the first GET only. Postbacks from the pop-up help
			// buttons skip it and rely on the state the controls already hold.
			if (!IsPostBack)
			{
				// Stops browsers and proxies from caching the page, because its content depends on
				// the current user's permissions.
				Response.Cache.SetCacheability(HttpCacheability.NoCache);
				Response.Cache.SetNoStore();

				// Response.Redirect with one argument ends the response, so anonymous visitors
				// never reach the code below.
				if (Sys.DenyAnonymous && !Request.IsAuthenticated) Response.Redirect("login.aspx");
				string sKey = Request["key"];

				// A missing subject becomes "index", and every subject is lowercased so it matches
				// the switch cases in the other methods.
				string sSubject = getSubject(Request["subject"]);
				// Search mode takes precedence over mode=full and over subject.
				if (!string.IsNullOrEmpty(sKey))
				{
					tbKey.Value = sKey;
					int iCount = 0;
					RolePower rp = ui.My.RolePower;

					StringBuilder subjects = new StringBuilder();
					foreach (Control item in mainDiv.Controls)
						if (item is Panel)
						{
							Panel p = (Panel)item;
							// sSubject is overwritten for each panel, so after the loop it holds
							// the last panel's subject, and that value later decides whether aHome
							// is shown.
							sSubject = getSubject(p.ID);
							// The entry and index pages are left out of the search results and
							// keep the visibility they have in markup.
							if (sSubject == "index" || sSubject == "indexnav") continue;

							// Runs before rendering so that role-based hiding and the dynamic text
							// are already in place when the panel's text is searched.
							ProcessContent(sSubject, rp);
							// Renders the panel to HTML, strips the tags, and looks for the
							// keyword in the remaining text, ignoring case.
							if (Util.ClearHtmlTags(Util.RenderControlHTML(item), false).IndexOf(sKey, StringComparison.OrdinalIgnoreCase) > 0)
							{
								iCount++;
                                // Matching panels are styled as results, and each one adds an
                                // anchor link to the result navigation.
                                p.CssClass = "searchItem";
                                p.Attributes["subject"] = getHelpTitle(sSubject);
                                subjects.Append("<a href='#" + p.ID + "'>" + getHelpTitle(sSubject) + "</a>");
							}
							else item.Visible = false;
						}

					// An empty link list means no panel matched.
					if (subjects.Length == 0)
					{
						resultNav.Visible = true;
						resultNav.InnerHtml = "<div class='mtop_l center gray'>未找到相关内容！</div>";
					}
					else if (iCount > 1)
					{
                        // Navigation is shown only for two or more matches; a single match is
                        // shown on its own.
                        resultNav.Visible = true;
                        resultNav.InnerHtml = "<div class='mtop_n'>" + subjects.ToString() + "</div>";
					}

					helpTitle.InnerText = "帮助 - 搜索结果";
				}
				else if (Request["mode"] == "full")
				{
					// Full mode shows every panel, each with an h2 title in front of it.
					helpTitle.InnerText = getHelpTitle("index");
					SortedDictionary<int, string> titles = new SortedDictionary<int, string>();
					foreach (Control item in mainDiv.Controls)
						if (item is Panel)
						{
							Panel p = (Panel)item;
							ProcessContent(getSubject(p.ID), ui.My.RolePower);
							// The key is the panel's position in mainDiv, and SortedDictionary
							// keeps the keys in ascending order.
							titles.Add(p.Parent.Controls.IndexOf(p), getHelpTitle(getSubject(p.ID)));
						}

					List<int> keys = new List<int>(titles.Keys);
					// Headings are inserted from the last position to the first so that earlier
					// positions stay valid. For panels at 3 and 7, inserting at 7 first and then
					// at 3 places both headings correctly. Inserting at 3 first would move the
					// panel at 7 to 8, and the heading would land in the wrong spot.
					keys.Reverse();
					foreach (int k in keys)
					{
						HtmlGenericControl h = new HtmlGenericControl("h2");
						h.Attributes["class"] = "subject";
						h.InnerText = titles[k];
						mainDiv.Controls.AddAt(k, h);
					}
				}
				else
				{
					// Single-subject mode.
					helpTitle.InnerText = getHelpTitle(sSubject);
					ProcessContent(sSubject, ui.My.RolePower);
				}

				// With fullWindow=true the page calls the client-side MaximizeWindow. Otherwise
				// the button reopens the same URL, keeping its query and hash and adding
				// fullWindow=true, in a window named fullWin, and then closes the current window.
				if (Request["fullWindow"] == "true")
					ClientScript.RegisterStartupScript(GetType(), "MaximizeWindow", string.Format("MaximizeWindow();"), true);
				else fullWindow.Attributes["onclick"] = "window.open(location.pathname + (location.search ? location.search + '&' : '?') + 'fullWindow=true' + location.hash,'fullWin');opener=null;window.close();";

				// The full-window button is not offered on mobile devices.
				fullWindow.Visible = !Util.IsMobile();

				// Adds a CSS rule into the css element that hides every element with class
				// valberex.
				if (Sys.HideCopyright) css.Controls.Add(new LiteralControl(".valberex{display:none}"));

				// The home button is hidden only when the subject is the entry page.
				aHome.Visible = sSubject != "index";
				
				SetPopHelpControl();
			}
		}

		// 获取帮助主题
		private string getSubject(string subject)
		{
			// Returns "index" for null or empty input; otherwise returns the lowercased input.
			return string.IsNullOrEmpty(subject) ? "index" : subject.ToLower();
		}

		/// <summary>
		/// The subject is resolved to a Panel ID. Names that are not Panels fall back to the index
		/// panel.
		/// </summary>
		private void ProcessContent(string subject, RolePower rp)
		{
            #region 重写帮助主题
            // Some subjects are aliases. "home" shows indexnav. "tablelayout" and "freelayout"
            // share the detaillayout panel and each shows only its own block. "manualbakres" shows
            // either the Access parts or the SQL Server parts.
            switch (subject)
            {
                case "home":
                    subject = "indexnav";
                    break;
                case "tablelayout":
                case "freelayout":
                    tableLayout.Visible = subject == "tablelayout";
                    freeLayout.Visible = subject == "freelayout";
                    subject = "detaillayout";
                    break;
                case "manualbakres":
                    ui.SetVisible(Sys.IsAccess, accBak, accRes);
                    ui.SetVisible(!Sys.IsAccess, sqlBak, sqlRes);
                    break;
            }
            #endregion

			// Any subject that does not resolve to a Panel, such as a mistyped query value, shows
			// the indexnav panel instead.
			Control c = FindControl(subject);
			if (!(c is Panel)) { subject = "indexnav"; c = FindControl(subject); }
			((Panel)c).Visible = true;

			// 且如果是用户，则显示相关的文档和设计权限
			if (!rp.SysAdmin) setContent(c, ui.My.DataAdmin, false, ui.My.TempletAdmin);

			// 系统简介
			if (subject == "index")
			{
				// With no introduction configured, the sysAbout link appears only for system
				// administrators. Otherwise the introduction is inserted as HTML.
				if (string.IsNullOrEmpty(Sys.Introduction)) sysAbout.Visible = rp.SysAdmin;
				else briefing.InnerHtml = Sys.Introduction;
				
				if (Request.IsAuthenticated) return;		// 登录过的用户在入门页面就可以看到相关连接
				ui.SetVisible(false, dtRelated, ddRelated);	// 没有登录过的用户没有相关连接的用途
			}
			// 问题解答部分特殊处理
			else if (subject == "faq")
			{
				// Shows the initial password value that Users.getInitData returns for the password
				// field.
				lInitPwd.Text = Users.getInitData(UserFields.Password);

				string url = Request.Url.GetLeftPart(UriPartial.Path);
				url = Regex.Replace(url, "help\\.aspx.*$", "default.aspx", RegexOptions.IgnoreCase);
				// InnerText HTML-encodes the snippet, so the iframe tag appears as text for
				// copying instead of being rendered.
				iframecode.InnerText = "<iframe src=\"" + url + "\" width=\"100%\" height=\"550\" frameborder=\"0\" />";

				// 显示服务器IP供参考
				int cnt = 0;
				// Lists up to two addresses of this server as alternative links into the
				// application.
				foreach (System.Net.IPAddress IPA in System.Net.Dns.GetHostAddresses(Server.MachineName)) 
				{
					string ipa = IPA.ToString();
					// Skips the loopback address, and keeps only strings of 7 to 15 characters,
					// the length range of dotted IPv4 text.
					if (ipa != "127.0.0.1" && ipa.Length <= 15 && ipa.Length >= 7)
					{
						// Swaps the host for the IP and cuts the URL at the last slash, which
						// leaves the application's folder URL.
						string s = Request.Url.AbsoluteUri.Replace(Request.Url.Host, ipa);
						s = s.Substring(0, s.LastIndexOf("/"));
						HtmlAnchor a = new HtmlAnchor();
						a.HRef = a.InnerText = s;
						a.Target = "_blank";
						HtmlGenericControl li = new HtmlGenericControl("li");
						li.Controls.Add(a);
						urls.Controls.Add(li);
						cnt++;
						// The loop stops after the second link is added.
						if (cnt > 1) break;
					}
				}
				// When no address qualifies, a red notice is shown in place of the links.
				if (cnt == 0)
				{
					Label label = new Label();
					label.Text = "[无法读取到服务器有效的IP地址！]";
					label.ForeColor = System.Drawing.Color.Red;
					HtmlGenericControl li = new HtmlGenericControl("li");
					li.Controls.Add(label);
					urls.Controls.Add(li);
				}
				// The forms cookie name is reused as the firewall rule name in the sample command.
				string ruleName = FormsAuthentication.FormsCookieName;
				// Major version 6 and later use the netsh advfirewall syntax; older systems get
				// the netsh firewall syntax.
				if (Environment.OSVersion.Version.Major > 5)
					cmdtext.InnerText = "netsh advfirewall firewall add rule name=\"" + ruleName +
						"\" dir=in action=allow protocol=TCP localport=" + Request.Url.Port;
				else cmdtext.InnerText = "netsh firewall set portopening tcp " +
						Request.Url.Port + " \"" + ruleName + "\"";

				// Shows only the functions and buttons that match the database type in use.
				ui.SetVisible(Sys.IsAccess, queryForAccess, btnAcc, cmtAcc, gsAcc, iif);
				ui.SetVisible(!Sys.IsAccess, btnSql, cmtSql, gsSql, casewhen, nullif);
			}
			// 权限和角色部分处理
			else if (subject == "power")
			{
				// Each part of the permissions help appears only when its feature is enabled, or
				// when the user's role can use it.
				aboutInfoPower.Visible = rp.SysAdmin || rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish;
				ui.SetVisible(Sys.EnDirPower, dtDirPower, ddDirPower);
				ui.SetVisible(Sys.WorkFlow.Enabled, dtFlowPower, ddFlowPower);
				aboutSmsPower.Visible = Sys.SmsSetting.Enabled;
				aboutMsgPower.Visible = Sys.EnableMessage;
			}
			else if (subject == "sidebar")
			{
				// Non-administrators see how to choose a layout; administrators see how to manage
				// layouts.
				_selectLayout.Visible = !ui.My.RolePower.SysAdmin;
				_manageLayout.Visible = ui.My.RolePower.SysAdmin;
			}
			else if (subject == "maint")
			{
				// The SQL restore steps are shown only when the database is not Access.
				ui.SetVisible(!Sys.IsAccess, sqlRestore1, sqlRestore2, sqlRestore3);
			}
			else if (subject == "weixin")
			{
				string url = Sys.InternetUrl;
				// The public URL from Sys.PublicUrls is consulted only when InternetUrl is empty.
				// The base URL found is joined directly to the page name.
				if (!string.IsNullOrEmpty(url) || Sys.PublicUrls.TryGetValue(UrlType.Public, out url))
				{
					wxUrl.InnerHtml = "，如：<span class=\"red\">" + url + "weixin.aspx</span>";
					wxUrl2.InnerHtml = wxUrl.InnerHtml;
				}
				else
				{
					wxUrl.Visible = false;
					wxUrl2.Visible = false;
				}
			}
            else if (subject == "autologin")
            {
                string url = Sys.InternetUrl;
                // A fixed sample query. It gets the same base URL in front when one is configured;
                // otherwise it stays relative.
                string autoUrl = "default.aspx?user=tester&timestamp=1626318121&code=df7d4744211695024510bf88f8a002ea";
                if (!string.IsNullOrEmpty(url) || Sys.PublicUrls.TryGetValue(UrlType.Public, out url)) autoUrl = url + autoUrl;
                autourl.InnerText = autoUrl;
            }
			else if (subject == "api")
			{
				StringBuilder sb = new StringBuilder();

				// Lists each ErrCode value as its numeric byte value followed by its name.
				foreach (velleno.api.ErrCode errCode in Enum.GetValues(typeof(velleno.api.ErrCode)))
					sb.AppendLine("<li><span class=\"term\">" + (byte)errCode + "</span>" + errCode.ToString() + "</li>");

				errcodes.InnerHtml = sb.ToString();
			}
		}

		// 处理是否显示弹出式帮助按钮
		private void SetPopHelpControl()
		{
			// The whole pop-up help section depends on the site setting. The labels depend on the
			// current user's profile.
			pPopHelp.Visible = Sys.AllowPopHelp;
			if (pPopHelp.Visible)
			{
				// The button text offers the opposite of the current state, and reset is offered
				// only while pop-up help is enabled.
				switchPopHelp.Text = Profile.PopHelper.Enabled ? "禁用弹出式帮助" : "启用弹出式帮助";
				resetPopHelp.Visible = Profile.PopHelper.Enabled;
			}
		}

		/// <summary>
		/// Recursively hides marked content. Children of controls that are neither WebControl nor
		/// HtmlControl, such as literal text, are never examined. A hidden control's children are
		/// not visited. The call in ProcessContent passes false for showAdmin, so every "admin"
		/// block is hidden for non-administrators. "write" and "design" blocks stay visible only
		/// when ui.My.DataAdmin or ui.My.TempletAdmin is true.
		/// </summary>
		private void setContent(Control control, bool showWrite, bool showAdmin, bool showDesign)
		{
			foreach (Control item in control.Controls)
			{
				string css;
				if (item is WebControl) css = ((WebControl)item).CssClass;
				else if (item is HtmlControl) css = ((HtmlControl)item).Attributes["class"];
				else continue;

				if ((!showAdmin && (css == "admin")) || (!showDesign && (css == "design")) || (!showWrite && css == "write"))
					item.Visible = false;
				else if (item.HasControls()) setContent(item, showWrite, showAdmin, showDesign);
			}
		}

		/// <summary>
		/// Unknown subjects get the same title as the index page: the system name and version.
		/// </summary>
		private string getHelpTitle(string subject)
		{
			switch (subject)
			{
				case "index":
					return Sys.FullName + " V" + Sys.Version;
				case "faq":
					return "常见问题解答";
				case "three":
					return "三分钟入门";
				case "power":
					return "用户、角色及权限";
				case "homelayout":
					return "自定义首页";
				case "sidebar":
					return "自定义左侧栏";
				case "templets":
					return "设计中心";
				case "table":
					return "表格视图";
				case "report":
					return "报表视图";
				case "indexnav":
					return "索引";
				case "thumb":
					return "缩略视图";
				case "summary":
					return "概要视图";
				case "dataadmin":
					return Sys.DataCenterText;
				case "templet":
					return "模板设计";
				case "templetattrs":
					return "模板设置";
				case "admin":
					return "系统设置";
                case "eshopsetting":
                    return "电子商务选项设置";
				case "maint":
					return "系统维护";
				case "users":
					return "用户管理";
				case "roles":
					return "角色管理";
				case "advsearch":
					return "高级搜索";
				case "filters":
				// The "editfilter" subject shares the filters title.
				case "editfilter":
					return "过滤器";
				case "datahome":
					return "搜索 | 收藏 | 捷径";
				case "chart":
					return "图表视图";
                case "cart":
                    return "购物车";
				case "detaillayout":
					return "详情视图排版";
				case "dir":
					return "目录";
				case "edit":
					return "编辑";
				case "rows":
					return "多行录入";
				case "orderadmin":
					return "订单管理";
				case "myorder":
					return "我的订单";
				case "fastfilter":
					return "筛选";
				case "editor":
					return "编辑器";
				case "detail":
					return "详情页面";
				case "editlayout":
					return "录入界面版式管理";
				case "infoedit":
					return "编辑" + Sys.InfoType;
				case "access":
					return "Access数据库常用函数";
				case "sqlserver":
					return "SQL Server数据库常用函数";
				case "condformat":
					return "条件格式";
				case "findtemplet":
					return "查找模板";
				case "flow":
					return "流程设计";
				case "masterslave":
					return "模板关系";
				case "generator":
					return "生成";
				case "autobackup":
					return "自动备份";
				case "selectuser":
					return "选取用户";
				case "jsplugin":
					return "编辑外挂脚本";
				case "cssplugin":
					return "编辑外挂样式";
				case "batchuser":
					return "用户导入导出";
				case "searchlayout":
					return "搜索版式";
				case "search":
					return "快搜";
				case "searchlayoutmanage":
					return "（搜索）版式管理";
				case "detaillayoutmanage":
					return "（详情页面）版式管理";
				case "editlayoutmanage":
					return "（编辑页面）版式管理";
				case "tablelayoutmanage":
					return "（表格视图）版式管理";
				case "chartmanage":
					return "图表管理";
				case "reportmanage":
					return "报表管理";
				case "weixin":
					return "接入微信";
				case "api":
					return "API接口";
				case "hotline":
					return "来电弹屏";
                case "preview":
                    return "文档在线预览";
                case "customopera":
                    return "自定义操作";
				case "unionquery":
					return "组合";
                case "carryover":
                    return "数据结转";
                case "editscan":
                    return "扫码输入(编辑页面)";
                case "rowsscan":
                    return "扫码输入(多行录入页面)";
                case "designprotect":
                    return "模板保护设置";
                case "autologin":
                    return "自动登录";
                case "cssclass":
                    return "常用样式类";
                case "manualbakres":
                    return "手工备份/还原系统";
                case "manualupdate":
                    return "手工更新系统";
                case "transfer":
                    return "流程转办";
                case "moresetting":
                    return "不常用设置";
                case "iconfont":
                    return "字体图标";
                case "plan":
                    return "计划任务";
                case "views":
                    return "关于视图";
                case "templatedexport":
                    return "模板化导出";
                case "feishu":
                    return "飞书对接";
                case "capture":
                    return "浏览器不支持拍照？";
                default:
                    return Sys.FullName + " V" + Sys.Version;
			}
		}

		// 重置弹出式帮助显示次数
		protected void ResetPopHelp(object sender, System.EventArgs e)
		{
			// The reset is saved to the profile before the button is hidden. The alert is
			// registered against up1 so it runs after the partial postback.
			Profile.PopHelper.Reset();
			Profile.Save();
			resetPopHelp.Visible = false;
            ScriptManager.RegisterStartupScript(up1, GetType(), "ResultPrompt", "alert('已重置弹出式操作指导显示次数！');", true);
		}

		// 启用或禁用帮助
		protected void SwitchPopHelp(object sender, System.EventArgs e)
		{
			// Flips the profile flag and saves it, copies the new value into ui.My.AllowPopHelper,
			// and then redraws the button labels to match.
			bool b = !Profile.PopHelper.Enabled;
			Profile.PopHelper.Enabled = b;
			Profile.Save();
			ui.My.AllowPopHelper = b;
			SetPopHelpControl();
		}

		protected void AsyncError(object sender, AsyncPostBackErrorEventArgs e)
		{
			// Sends the exception message to the browser as the partial-postback error text.
			// ClearError then stops further server-side error handling of that exception.
			ScriptManager sm = sender as ScriptManager;
			sm.AsyncPostBackErrorMessage = e.Exception.Message;
			Server.ClearError();
		}

		protected ProfileCommon Profile
		{
			// Typed access to the current user's profile, used to read and save the PopHelper
			// settings.
			get { return (ProfileCommon)Context.Profile; }
		}

		protected ASP.global_asax ApplicationInstance
		{
			get
			{
				// Typed access to the application object for this request.
				return (ASP.global_asax)Context.ApplicationInstance;
			}
		}
	}
}
