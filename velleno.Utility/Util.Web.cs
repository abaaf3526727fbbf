/*
 * Helpers over the current HTTP request and the current identity. The user comes from
 * HttpContext.Current.User, or from the thread principal when there is no request. SetPrincipal
 * sets both, so getUserName also works on background threads. Other helpers read the client
 * address, the device type and the raw URL, build and edit URLs, turn text into HTML and back,
 * fill WebForms list controls, and stream a file with byte ranges and an optional speed limit.
 * Several of them return empty or false when there is no current request.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Principal;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Web;
using System.Web.Caching;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace velleno.Utility
{
    /// <summary>
    /// Helpers over System.Web: the current user, the request, URLs, HTML and list controls.
    /// </summary>
    public static partial class Util
    {
        /// <summary>
        /// This is the application-wide cache, shared across requests and threads, and it is
        /// reachable without a request.
        /// </summary>
        public static Cache Cache => HttpRuntime.Cache;

        /// <summary>
        /// Uses the request's user when there is a request that has one, and otherwise the thread's
        /// principal.
        /// </summary>
        private static IPrincipal CurrentPrincipal => HttpContext.Current?.User ?? Thread.CurrentPrincipal;

        /// <summary>
        /// 当前用户名（请求的用户，或后台线程上 SetPrincipal 设置的用户）；未登录时为空串。
        /// </summary>
        public static string getUserName()
        {
            IIdentity id = CurrentPrincipal?.Identity;
            // A missing or unauthenticated identity gives an empty string, never null.
            return id != null && id.IsAuthenticated ? id.Name : "";
        }

        public static string getCurrentUserName() => getUserName();

        /// <summary>
        /// 让当前线程（和当前请求）以 userName 的身份运行，用于后台任务。
        /// </summary>
        public static void SetPrincipal(string userName)
        {
            string[] roles = new string[0];
            // If the role lookup fails, the exception is swallowed and the principal is still set,
            // with no roles.
            try { if (Roles.Enabled && !string.IsNullOrEmpty(userName)) roles = Roles.GetRolesForUser(userName); } catch { }
            // Null becomes "". A GenericIdentity with an empty name is not authenticated, so after
            // SetPrincipal(null), getUserName returns "".
            var principal = new GenericPrincipal(new GenericIdentity(userName ?? "", "Forms"), roles);
            Thread.CurrentPrincipal = principal;
            // Setting both places means CurrentPrincipal finds this user whether or not a request
            // exists.
            if (HttpContext.Current != null) HttpContext.Current.User = principal;
        }

        /// <summary>
        /// 用户是否属于 roles（以逗号等分隔的多个角色）之一。
        /// </summary>
        public static bool IsInRoles(string userName, string roles)
        {
            if (string.IsNullOrEmpty(userName) || string.IsNullOrEmpty(roles)) return false;
            // The list can be separated by commas (ASCII or full-width), semicolons or pipes. One
            // matching role is enough to return true.
            foreach (string role in SplitToList(roles, ",，;|".ToCharArray(), true))
                if (Roles.IsUserInRole(userName, role)) return true;
            return false;
        }

        /// <summary>
        /// 客户端 IP：代理转发的第一个地址，否则为连接地址。
        /// </summary>
        public static string GetClientIP()
        {
            HttpRequest req = HttpContext.Current?.Request;
            if (req == null) return "";
            string ip = req.ServerVariables["HTTP_X_FORWARDED_FOR"];
            if (!string.IsNullOrEmpty(ip)) ip = ip.Split(',')[0].Trim();
            return string.IsNullOrEmpty(ip) ? req.UserHostAddress : ip;
        }

        public static bool IsLocalRequest(HttpRequest req) => req != null && req.IsLocal;

        /// <summary>
        /// 当前请求是否来自手机等移动设备。
        /// </summary>
        public static bool IsMobile()
        {
            HttpRequest req = HttpContext.Current?.Request;
            if (req == null) return false;
            if (req.Browser != null && req.Browser.IsMobileDevice) return true;
            // User-agent matching is used only when browser capabilities don't already report a
            // mobile device.
            return Regex.IsMatch(req.UserAgent ?? "", @"Android|iPhone|iPod|iPad|Mobile|Windows Phone|MicroMessenger|HarmonyOS", RegexOptions.IgnoreCase);
        }

        /// <summary>
        /// 主机或 IP 是否本机或内网地址。
        /// </summary>
        public static bool IsPrivateIp(string host)
        {
            if (string.IsNullOrEmpty(host)) return false;
            if (string.Equals(host, "localhost", StringComparison.OrdinalIgnoreCase)) return true;
            // Brackets are trimmed so "[::1]" parses. Any host name other than localhost is not
            // resolved, so it returns false.
            if (!IPAddress.TryParse(host.Trim('[', ']'), out IPAddress ip)) return false;
            if (IPAddress.IsLoopback(ip)) return true;
            // For IPv6, only link-local (fe80::/10) and site-local (fec0::/10) addresses count,
            // besides loopback.
            if (ip.AddressFamily == System.Net.Sockets.AddressFamily.InterNetworkV6) return ip.IsIPv6LinkLocal || ip.IsIPv6SiteLocal;
            byte[] b = ip.GetAddressBytes();
            return b[0] == 10 || (b[0] == 172 && b[1] >= 16 && b[1] <= 31) || (b[0] == 192 && b[1] == 168) || (b[0] == 169 && b[1] == 254);
        }

        /// <summary>
        /// Also matches protocol-relative "//host/...".
        /// </summary>
        public static bool IsFullUrl(this string url) => !string.IsNullOrEmpty(url) && Regex.IsMatch(url, @"^(https?:)?//", RegexOptions.IgnoreCase);

        public static bool IsBase64Url(this string url) => !string.IsNullOrEmpty(url) && Regex.IsMatch(url, @"^data:[^;,]*;base64,", RegexOptions.IgnoreCase);

        /// <summary>
        /// 站内相对地址转成完整地址。
        /// </summary>
        public static string getFullUrl(string url)
        {
            if (IsFullUrl(url)) return url;
            HttpRequest req = HttpContext.Current.Request;
            string root = req.Url.GetLeftPart(UriPartial.Authority) + (HttpRuntime.AppDomainAppVirtualPath ?? "/").TrimEnd('/') + "/";
            // Both "~/a.aspx" and "/a.aspx" become root + "a.aspx".
            return root + (url ?? "").TrimStart('~').TrimStart('/');
        }

        public static string UriCombine(string baseUrl, string path)
        {
            if (string.IsNullOrEmpty(path)) return baseUrl;
            if (string.IsNullOrEmpty(baseUrl) || IsFullUrl(path)) return path;
            return baseUrl.TrimEnd('/') + "/" + path.TrimStart('/');
        }

        /// <summary>
        /// 给地址加上（或替换）参数。
        /// </summary>
        public static string AddUrlParam(string url, string name, string value)
        {
            url = url ?? "";
            // Only the value is URL-encoded, not the name.
            string pair = name + "=" + HttpUtility.UrlEncode(value ?? "");
            var re = new Regex(@"([?&])" + Regex.Escape(name) + @"=[^&#]*", RegexOptions.IgnoreCase);
            // Replaces the first match only and keeps its ? or & prefix: "a.aspx?id=1&x=2" with
            // id=5 gives "a.aspx?id=5&x=2".
            if (re.IsMatch(url)) return re.Replace(url, "${1}" + pair, 1);
            // The fragment is held aside so the new pair goes before it: "a.aspx#top" gives
            // "a.aspx?id=5#top".
            int hash = url.IndexOf('#');
            string tail = hash >= 0 ? url.Substring(hash) : "";
            if (hash >= 0) url = url.Substring(0, hash);
            // No separator is added after a trailing ? or &, so "a.aspx?" gives "a.aspx?id=5".
            return url + (url.Contains("?") ? (url.EndsWith("?") || url.EndsWith("&") ? "" : "&") : "?") + pair + tail;
        }

        /// <summary>
        /// 当前请求的地址去掉指定的参数。
        /// </summary>
        public static string RemoveUrlParams(HttpRequest req, string[] names)
        {
            string url = req.RawUrl;
            foreach (string name in names)
                url = Regex.Replace(url, @"([?&])" + Regex.Escape(name) + @"=[^&#]*&?", "$1", RegexOptions.IgnoreCase);
            // Removing b from "/p?a=1&b=2" leaves "/p?a=1&", which trims to "/p?a=1".
            return url.TrimEnd('&', '?');
        }

        public static string GetQueryValue(HttpRequest req, string name) => req.QueryString[name];

        public static bool IsTargetQueried() => !string.IsNullOrEmpty(HttpContext.Current?.Request.QueryString["target"]);

        /// <summary>
        /// 文本转成 HTML：编码特殊字符，换行转成 &lt;br /&gt;。
        /// </summary>
        public static string ToHtml(string s) => string.IsNullOrEmpty(s) ? "" : ReplaceLineChars(HttpUtility.HtmlEncode(s), "<br />");

        public static string EncodeHtmlQuots(string s) => s?.Replace("\"", "&quot;").Replace("'", "&#39;");

        public static string GetEmailDisplayValue(string mail) => HttpUtility.HtmlEncode(mail ?? "");

        /// <summary>
        /// 去掉 HTML 标签（及脚本、样式）；keepBreaks 时换行和段落保留为 &lt;br /&gt;（结果仍是 HTML），
        /// 否则换成换行符并解码实体，得到纯文本。
        /// </summary>
        public static string ClearHtmlTags(string html, bool keepBreaks = false)
        {
            if (string.IsNullOrEmpty(html)) return html;
            // The backreference \1 makes a script or style block end at its own closing tag.
            // Singleline lets a block span lines.
            string s = Regex.Replace(html, @"<(script|style)[^>]*>.*?</\1\s*>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            s = Regex.Replace(s, @"<!--.*?-->", "", RegexOptions.Singleline);
            s = Regex.Replace(s, @"<br\s*/?>|</(p|div|li|tr|h[1-6])\s*>", "\u0001", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"<[^>]*>", "");
            // With keepBreaks, entities are left encoded, so the result is still HTML.
            if (keepBreaks) return s.Replace("\u0001", "<br />");
            // Decoding happens after tags are stripped, so a decoded "&lt;b&gt;" survives as text.
            // "<p>a&amp;b</p><p>c</p>" gives "a&b\nc".
            return HttpUtility.HtmlDecode(s).Replace("\u0001", "\n").Replace('\u00A0', ' ').Trim();
        }

        public static string ClearHtmlTages(string html, bool keepBreaks) => ClearHtmlTags(html, keepBreaks);

        public static string ClearHtml(string html, bool keepBreaks) => ClearHtmlTags(html, keepBreaks);

        /// <summary>
        /// 按行分成段落（&lt;p&gt;）；encode 时先编码 HTML。
        /// </summary>
        public static string SplitParagraph(string text, bool encode)
        {
            if (string.IsNullOrEmpty(text)) return "";
            var sb = new StringBuilder();
            foreach (string line in Regex.Split(text, "\r\n|\r|\n"))
                if (line.Trim().Length > 0) sb.Append("<p>").Append(encode ? HttpUtility.HtmlEncode(line) : line).Append("</p>");
            return sb.ToString();
        }

        /// <summary>
        /// 下载时的文件名（Content-Disposition 中），按 UTF-8 转义。
        /// </summary>
        public static string ProcessFileName(string fileName) => Uri.EscapeDataString(fileName ?? "");

        /// <summary>
        /// The URL is escaped for a JavaScript string, so quotes in it cannot end the literal.
        /// </summary>
        public static string CreateJSLocate(string url) => "location.href='" + HttpUtility.JavaScriptStringEncode(url) + "';";

        /// <summary>
        /// 页面加载完后执行的脚本。
        /// </summary>
        public static void AddParentProcess(Page page, string script)
        {
            // The random key lets several calls on one page each register their own script. The
            // true argument adds the script tags.
            page.ClientScript.RegisterStartupScript(page.GetType(), "pp_" + RanCode(6), script, true);
        }

        /// <summary>
        /// 选中值为 value 的项；没有这一项时返回 false。
        /// </summary>
        public static bool TrySetListValue(ListControl list, object value)
        {
            // A null list gives a null item, so the method returns false.
            ListItem item = list?.Items.FindByValue(AsText(value));
            if (item == null) return false;
            // Clearing first stops a second selected item, which a DropDownList refuses to render.
            list.ClearSelection();
            item.Selected = true;
            return true;
        }

        public static void BindList(ListControl list, IEnumerable source, string textField, string valueField)
        {
            list.DataTextField = textField;
            list.DataValueField = valueField;
            list.DataSource = source;
            list.DataBind();
        }

        /// <summary>
        /// 下拉框最宽 width 像素，项的文字过长时限宽并以 title 显示全文。
        /// </summary>
        public static void LimitDdlWidth(ListControl list, int width)
        {
            bool tooWide = false;
            foreach (ListItem li in list.Items)
                if (getStringWidth(li.Text) + 24 > width)
                {
                    tooWide = true;
                    li.Attributes["title"] = li.Text;
                }
            list.Style["max-width"] = width + "px";
            // max-width is always set, but a fixed width is set only when some item overflowed.
            if (tooWide) list.Width = Unit.Pixel(width);
        }

        public static string RenderControlHTML(Control control)
        {
            using (var sw = new StringWriter())
            using (var hw = new HtmlTextWriter(sw))
            {
                control.RenderControl(hw);
                return sw.ToString();
            }
        }

        /// <summary>
        /// 把文件发给客户端，支持断点续传（Range）；speedLimit 为每秒最多千字节，0 为不限。
        /// </summary>
        public static bool Download(HttpRequest request, HttpResponse response, FileInfo file, string fileName, out string error, int speedLimit)
        {
            error = null;
            if (file == null || !file.Exists) { error = "文件不存在！"; return false; }
            try
            {
                // Without a usable Range header, the whole file is sent: bytes 0 to size-1.
                long size = file.Length, start = 0, end = size - 1;
                // Only the first range in "bytes=a-b" is read.
                Match m = Regex.Match(request.Headers["Range"] ?? "", @"bytes=(\d*)-(\d*)");
                response.Clear();
                // With buffering off, each chunk reaches the client as it is written.
                response.Buffer = false;
                response.AddHeader("Accept-Ranges", "bytes");
                if (m.Success && (m.Groups[1].Length > 0 || m.Groups[2].Length > 0))
                {
                    if (m.Groups[1].Length > 0) start = long.Parse(m.Groups[1].Value);
                    if (m.Groups[2].Length > 0) end = Math.Min(long.Parse(m.Groups[2].Value), size - 1);
                    // A suffix range counts from the end: for a 1000-byte file, "bytes=-300" gives
                    // 700-999. "bytes=100-" gives 100-999.
                    if (m.Groups[1].Length == 0) { start = size - long.Parse(m.Groups[2].Value); end = size - 1; }
                    // A start before 0 (a suffix longer than the file) or after the end gives 416.
                    if (start < 0 || start > end) { response.StatusCode = 416; error = "请求的范围无效！"; return false; }
                    response.StatusCode = 206;
                    response.AddHeader("Content-Range", "bytes " + start + "-" + end + "/" + size);
                }
                response.ContentType = MimeMapping.GetMimeMapping(file.Name);
                response.AddHeader("Content-Disposition", "attachment; filename=" + ProcessFileName(string.IsNullOrEmpty(fileName) ? file.Name : fileName));
                response.AddHeader("Content-Length", (end - start + 1).ToString());
                // The limit is split into ten chunks per second, each followed by a 100 ms sleep:
                // 200 gives 20480-byte chunks. The 1024 minimum makes a limit of 5 send about 10
                // KB/s.
                int chunk = speedLimit > 0 ? speedLimit * 1024 / 10 : 64 * 1024;
                byte[] buffer = new byte[Math.Max(chunk, 1024)];
                using (FileStream fs = file.OpenRead())
                {
                    fs.Position = start;
                    long left = end - start + 1;
                    // Streaming stops as soon as the client disconnects.
                    while (left > 0 && response.IsClientConnected)
                    {
                        int n = fs.Read(buffer, 0, (int)Math.Min(buffer.Length, left));
                        // Stops if the file turns out shorter than the expected range.
                        if (n <= 0) break;
                        response.OutputStream.Write(buffer, 0, n);
                        response.Flush();
                        left -= n;
                        if (speedLimit > 0) Thread.Sleep(100);
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                // Any exception is reported through error with a false result, not rethrown.
                error = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// 把网址的内容下载到文件。
        /// </summary>
        public static void Download(this string url, string path)
        {
            // DownloadFile overwrites path and throws WebException when the request fails.
            using (var wc = new WebClient())
                wc.DownloadFile(url, path);
        }
    }
}
