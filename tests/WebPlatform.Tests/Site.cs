using System;
using System.IO;
using System.Web;
using System.Web.SessionState;
using System.Text.RegularExpressions;

// The platform keeps its state in static classes over one database: its tests run one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

/// <summary>The profile class that the site's host generates from Web.config's profile section (inherits velleno.ProfileCommon)
/// and that the pages' compiled markup names (its Profile property): App.config's compilation section references it.</summary>
public class ProfileCommon : velleno.ProfileCommon { }

namespace WebPlatform.Tests
{
    /// <summary>
    /// The site folder that the platform's classes start in: the application path and virtual path that ASP.NET would
    /// give (HttpRuntime reads them from the AppDomain), bin/velleno.Utility.dll.config that Comm requires, and
    /// App_Data/velleno.mdb and ASPNetDB.mdb (membership, roles) made from their schemas, and the AI's prompts. Made once: the platform keeps its state in static classes.
    /// </summary>
    public static class Site
    {
        public static readonly string Root;

        static Site()
        {
            Root = Path.Combine(Path.GetTempPath(), "velleno-site-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            string bin = Path.Combine(Root, "bin"), appData = Path.Combine(Root, "App_Data");
            Directory.CreateDirectory(bin);
            Directory.CreateDirectory(appData);
            string here = AppDomain.CurrentDomain.BaseDirectory;
            File.Copy(Path.Combine(here, "velleno.Utility.dll.config"), Path.Combine(bin, "velleno.Utility.dll.config"));
            // System.Web's configuration (membership, roles) reads the site's Web.config: the tests' own configuration.
            File.Copy(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile, Path.Combine(Root, "Web.config"));
            if (Jet.Program.Main(new[] { Path.Combine(appData, "velleno.mdb"), Path.Combine(here, "velleno.access.sql") }) != 0)
                throw new InvalidOperationException("the database could not be made from velleno.access.sql");
            if (Jet.Program.Main(new[] { Path.Combine(appData, "ASPNetDB.mdb"), Path.Combine(here, "ASPNetDB.access.sql") }) != 0)
                throw new InvalidOperationException("the membership database could not be made from ASPNetDB.access.sql");
            // The prompts that Ais reads from the site, as the repository ships them (App_Data/AI).
            Directory.CreateDirectory(Path.Combine(appData, "AI"));
            foreach (string f in Directory.GetFiles(Path.Combine(here, "AI")))
                File.Copy(f, Path.Combine(appData, "AI", Path.GetFileName(f)));
            AppDomain.CurrentDomain.SetData(".appPath", Root);
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            // As under the site's host, Mono's System.Web then reads its configuration from the site's Web.config.
            AppDomain.CurrentDomain.SetData(".:!MonoAspNetHostedApp!:.", "yes");
            AppDomain.CurrentDomain.SetData("DataDirectory", appData);
        }

        /// <summary>Sets an object's field, its own or a base class's.</summary>
        public static void Set(object o, string field, object value)
        {
            Type type = o.GetType();
            System.Reflection.FieldInfo f = null;
            for (; f == null && type != null; type = type.BaseType)
                f = type.GetField(field, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Public);
            f.SetValue(o, value);
        }

        /// <summary>The session that the requests share while set, as a browser's session cookie keeps one; while null, each request's own.</summary>
        public static HttpSessionStateContainer Session;

        /// <summary>The body that Run's request posts while set (a POST without a form, as the WeChat host posts its XML).</summary>
        public static Stream Body;

        /// <summary>The page that Run's request comes from while set (the browser's Referer header).</summary>
        public static string Referer;

        class WorkerRequest : System.Web.Hosting.SimpleWorkerRequest
        {
            public WorkerRequest(string page, string query) : base(page, query, TextWriter.Null) { }
            public override string GetKnownRequestHeader(int index) { return index == HeaderReferer ? Referer : base.GetKnownRequestHeader(index); }
        }

        /// <summary>The file that a page's answer hands the browser to download (down('name',null,'TempData'): App_Data/Temp).</summary>
        public static string Downloaded(string answer)
        {
            return Path.Combine(Root, "App_Data", "Temp", Regex.Match(answer, "down\\('([^']*)',null,'TempData'\\)").Groups[1].Value);
        }

        /// <summary>A file chosen in the browser's upload box, put where get.aspx's and ajaxUpload.aspx's uploads keep it (Temp,
        /// under its name): that name, which the page's script hands on.</summary>
        public static string Uploaded(string file)
        {
            Directory.CreateDirectory(Path.Combine(Root, "Temp"));
            File.Copy(file, Path.Combine(Root, "Temp", Path.GetFileName(file)), true);
            return Path.GetFileName(file);
        }

        public static HttpSessionStateContainer NewSession()
        {
            return new HttpSessionStateContainer("s", new SessionStateItemCollection(), new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false);
        }

        /// <summary>The view state that a page (or an asynchronous postback's answer) written by Run hands back to the browser.</summary>
        public static string ViewState(string written)
        {
            var m = System.Text.RegularExpressions.Regex.Match(written, "id=\"__VIEWSTATE\" value=\"([^\"]*)\"|\\|hiddenField\\|__VIEWSTATE\\|([^|]*)\\|");
            return m.Groups[1].Success ? m.Groups[1].Value : m.Groups[2].Value;
        }

        /// <summary>A request for a page as the site hands it to the page: the signed-in admin, the posted form (names and
        /// values in pairs: __EVENTARGUMENT, the page's fields) and a session; HttpContext.Current while run runs.
        /// url: the page and its query ("templets.aspx?mode=DataAdmin").</summary>
        public static HttpContext Request(string url, Action run, params string[] form)
        {
            string[] parts = url.Split('?');
            // a worker request as the host's, which maps the site's paths (Server.MapPath, the page compiler)
            var ctx = new HttpContext(new WorkerRequest(parts[0], parts.Length > 1 ? parts[1] : ""));
            ctx.User = new System.Security.Principal.GenericPrincipal(new System.Security.Principal.GenericIdentity("admin", "Forms"), new[] { "admin" });
            var posted = (System.Collections.Specialized.NameValueCollection)Activator.CreateInstance(typeof(HttpRequest).Assembly.GetType("System.Web.WebROCollection"), true);
            for (int i = 0; i + 1 < form.Length; i += 2) posted.Add(form[i], form[i + 1]);
            Set(ctx.Request, "form", posted);
            Set(ctx.Request, "checked_form", true);
            if (Body != null) Set(ctx.Request, "input_stream", Body);
            SessionStateUtility.AddHttpSessionStateToContext(ctx, Session ?? NewSession());
            HttpContext.Current = ctx;
            try { run(); }
            finally { HttpContext.Current = null; }
            return ctx;
        }

        /// <summary>A page made from its markup (with the pop box's) and run as the site's host runs it, for the user signed in
        /// (Util.SetPrincipal), posted (the form's names and values in pairs) or not: what it writes.</summary>
        public static string Run(string url, params string[] form)
        {
            string file = url.Split('?')[0];
            foreach (string markup in new[] { file, "UserControls/pop.ascx", "UserControls/FileUploader.ascx", "UserControls/calendar.ascx" })
            {
                Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Root, markup)));
                if (!File.Exists(Path.Combine(Root, markup))) File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, markup), Path.Combine(Root, markup));
            }
            foreach (string inc in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.inc"))
                if (!File.Exists(Path.Combine(Root, Path.GetFileName(inc)))) File.Copy(inc, Path.Combine(Root, Path.GetFileName(inc)));
            var written = new MemoryStream();
            Request(url, () =>
            {
                HttpContext.Current.User = System.Threading.Thread.CurrentPrincipal;
                var profile = new ProfileCommon();   // the host's generated profile class (above)
                profile.Initialize(HttpContext.Current.User.Identity.Name, true);
                Set(HttpContext.Current, "profile", profile);
                if (form.Length > 0 || Body != null) Set(HttpContext.Current.Request, "http_method", "POST");
                HttpContext.Current.Response.Filter = written;
                HttpContext.Current.Handler = (IHttpHandler)System.Web.Compilation.BuildManager.CreateInstanceFromVirtualPath("~/" + file, typeof(System.Web.UI.Page));
                HttpContext.Current.Handler.ProcessRequest(HttpContext.Current);
                HttpContext.Current.Response.Flush();
            }, form);
            return System.Text.Encoding.UTF8.GetString(written.ToArray());
        }

        /// <summary>The form that a browser posts from a page that Run wrote (and the answers to its asynchronous postbacks after
        /// it, which redraw its panels and hidden fields): its fields (the ticked boxes, the lists' chosen items, no buttons), with
        /// set's (names and values in pairs; null: left out) in their place; for Run.</summary>
        public static string[] Form(string page, params string[] set)
        {
            var form = new System.Collections.Generic.Dictionary<string, string>();
            Func<string, string, string> attr = (tag, a) =>
            {
                var m = Regex.Match(tag, "\\s" + a + "=\"([^\"]*)\"");
                return m.Success ? HttpUtility.HtmlDecode(m.Groups[1].Value) : null;
            };
            foreach (Match m in Regex.Matches(page, "<input\\b[^>]*>"))
            {
                string name = attr(m.Value, "name"), type = (attr(m.Value, "type") ?? "text").ToLowerInvariant();
                if (name != null && attr(m.Value, "disabled") == null && (type == "checkbox" || type == "radio" ? attr(m.Value, "checked") != null : type != "submit" && type != "button" && type != "image"))
                    form[name] = attr(m.Value, "value") ?? (type == "checkbox" || type == "radio" ? "on" : "");
            }
            foreach (Match m in Regex.Matches(page, "(<select\\b[^>]*>)(.*?)</select>", RegexOptions.Singleline))
            {
                Match option = Regex.Match(m.Groups[2].Value, "<option[^>]*selected=\"selected\"[^>]*>");
                if (!option.Success) option = Regex.Match(m.Groups[2].Value, "<option[^>]*>");
                if (attr(m.Groups[1].Value, "name") != null && attr(m.Groups[1].Value, "disabled") == null && option.Success) form[attr(m.Groups[1].Value, "name")] = attr(option.Value, "value");
            }
            foreach (Match m in Regex.Matches(page, "(<textarea\\b[^>]*>)(.*?)</textarea>", RegexOptions.Singleline))
                if (attr(m.Groups[1].Value, "name") != null) form[attr(m.Groups[1].Value, "name")] = HttpUtility.HtmlDecode(m.Groups[2].Value);
            foreach (Match m in Regex.Matches(page, "\\|hiddenField\\|([^|]*)\\|([^|]*)\\|")) form[m.Groups[1].Value] = m.Groups[2].Value;
            for (int i = 0; i + 1 < set.Length; i += 2)
                if (set[i + 1] == null) form.Remove(set[i]); else form[set[i]] = set[i + 1];
            var pairs = new System.Collections.Generic.List<string>();
            foreach (var f in form) { pairs.Add(f.Key); pairs.Add(f.Value); }
            return pairs.ToArray();
        }

        /// <summary>Makes the site before the first use of the platform's classes, and starts the platform as the site's
        /// first request does (Comm's start upgrades the database before any setting is saved).</summary>
        public static void Ready() { System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(velleno.Comm).TypeHandle); }
    }
}
