/*
 * Runs an AI chat page in two modes: a general assistant backed by configured AI apps that can
 * propose data operations, and a knowledge-base service mode. Knowledge-base mode is chosen either
 * by a "service" query-string value, which locks the page to it, or by picking a "kb:"-prefixed
 * entry in the target dropdown. Page_Load binds the targets and the recent history. btnSend_Click
 * checks the input, picks candidate table ids and calls AskAI, which either asks the knowledge
 * base or calls Ais.Chat and turns each response intent into HTML that is pushed to the browser
 * through an appendMessage script. Parsed function-call arguments are cached in
 * Session["LastCallArgs"] under the saved message id, and the FunctionCall web method later runs
 * them, re-parsing the stored response when the cache has no entry. ViewState carries lastInput,
 * LastAsk, tryTimes and LastRequiredTids across retry round trips.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.Model;
using velleno.Dto;
using System.Text;
using System.Data;
using System.Web.Services;
using Newtonsoft.Json.Linq;
using System.Text.RegularExpressions;

namespace velleno
{
    public partial class aichat : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Casts the context profile to the generated ProfileCommon type so CommProfile.DefaultAi
        /// can be read and saved by BindAiTargets and SaveDefaultAiApp.
        /// </summary>
        protected new ProfileCommon Profile { get { return (ProfileCommon)Context.Profile; } }
        protected new ASP.global_asax ApplicationInstance { get { return (ASP.global_asax)this.Context.ApplicationInstance; } }

        /// <summary>
        /// Marks dropdown values that name a knowledge-base service rather than an AI app id;
        /// GetKbAppId also uses it to build the app id under which knowledge-base talks are stored
        /// and looked up.
        /// </summary>
        const string KbTargetPrefix = "kb:";
        /// <summary>
        /// Prefix for history user names built from a browser-supplied anonymous id, so anonymous
        /// knowledge-base visitors get separate histories.
        /// </summary>
        const string KbAnonymousPrefix = "kb_anon:";
        /// <summary>
        /// Copy of ViewState["tryTimes"] for the current request only; btnSend_Click reads it from
        /// ViewState and writes the next count back.
        /// </summary>
        int tryTimes;
        /// <summary>
        /// Non-empty only when the page is opened with a service query parameter; LockedKbMode and
        /// GetKbServiceId both derive from it.
        /// </summary>
        string ServiceId { get { return Request.QueryString["service"]; } }
        bool LockedKbMode { get { return !string.IsNullOrEmpty(ServiceId); } }
        /// <summary>
        /// True when either the query string or the selected dropdown entry names a knowledge-base
        /// service.
        /// </summary>
        bool KbMode { get { return !string.IsNullOrEmpty(GetKbServiceId()); } }

        /// <summary>
        /// First requests bind everything; the async postback registrations below run on every
        /// request so the partial-update triggers exist for each round trip.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                // Shows the disabled message when AI is off globally, or when the page is not
                // locked to a service and neither general chat nor any usable knowledge-base
                // service is available. In locked mode only the global switch is tested here.
                if (!Sys.Ai.Enabled || (!LockedKbMode && !Sys.Ai.Options.AiChat && !HasEnabledKbServices()))
                    ToShowMsg("系统未启用 AI 对话功能！" + (ui.My.RolePower.SysAdmin ? " <a target='mainFrame' href='admin.aspx?target=ai'>去设置</a>" : ""), PromptType.Info);
                // Locked mode styles the form for the service, shows the logo, hides help and
                // renders the service's custom links; the template list is left unbound, so ddlTs
                // stays empty there.
                if (LockedKbMode)
                {
                    if (!Sys.Ai.Options.KnowledgeBase)
                        ToShowMsg("系统未启用 AI 知识库功能！", PromptType.Info);
                    var service = KbKnowledge.GetService(GetKbServiceId());
                    if (service == null) ToShowMsg("AI 客服链接无效！", PromptType.Info);
                    if (!service.Enabled) ToShowMsg("该 AI 客服尚未启用。", PromptType.Info);
                    form1.Attributes["class"] = "kbmode";
                    ailogo.Visible = true;
                    aHelp.Visible = false;
                    RenderKbCustomLinks(service);
                }
                else BindTempletList();
                // Targets must be bound first, because ApplyAiTargetUi and LoadCurrentHistory both
                // read the selected dropdown value.
                BindAiTargets();
                ApplyAiTargetUi();
                LoadCurrentHistory();
            }
            sm.RegisterAsyncPostBackControl(ddlAis);
            sm.RegisterAsyncPostBackControl(btnSend);
            sm.RegisterAsyncPostBackControl(aClear);
        }

        /// <summary>
        /// Builds the link bar from at most the first five custom links, skipping null entries and
        /// entries with neither text nor url. A url rejected by IsSafeKbCustomLink is cleared, so
        /// that entry renders as plain encoded text. An entry with only a url uses the url as its
        /// label. Items after the first are preceded by a "|" separator span, and text and
        /// attributes are HTML-encoded.
        /// </summary>
        void RenderKbCustomLinks(AiKnowledgeService service)
        {
            if (service == null || service.CustomLinks == null || service.CustomLinks.Count == 0) return;
            var html = new StringBuilder();
            foreach (var link in service.CustomLinks.Take(5))
            {
                if (link == null) continue;
                var text = (link.Text ?? string.Empty).Trim();
                var url = (link.Url ?? string.Empty).Trim();
                if (string.IsNullOrEmpty(text) && string.IsNullOrEmpty(url)) continue;
                if (!IsSafeKbCustomLink(url)) url = string.Empty;
                if (html.Length > 0) html.Append("<span class=\"sepor\">|</span>");
                if (string.IsNullOrEmpty(url))
                    html.Append("<span>").Append(HttpUtility.HtmlEncode(text)).Append("</span>");
                else
                {
                    var label = string.IsNullOrEmpty(text) ? url : text;
                    html.Append("<a target=\"_blank\" rel=\"noopener noreferrer\" href=\"")
                        .Append(HttpUtility.HtmlAttributeEncode(url))
                        .Append("\">")
                        .Append(HttpUtility.HtmlEncode(label))
                        .Append("</a>");
                }
            }
            // When no entry produced output, kbLinks keeps its existing markup.
            if (html.Length == 0) return;
            kbLinks.InnerHtml = html.ToString();
        }

        /// <summary>
        /// Rejects urls whose scheme, after leading whitespace is trimmed, is javascript:, data: or
        /// vbscript:, compared case-insensitively. An empty url passes because the caller renders
        /// empty urls as plain text.
        /// </summary>
        bool IsSafeKbCustomLink(string url)
        {
            if (string.IsNullOrEmpty(url)) return true;
            var value = url.TrimStart();
            return !value.StartsWith("javascript:", StringComparison.OrdinalIgnoreCase)
                   && !value.StartsWith("data:", StringComparison.OrdinalIgnoreCase)
                   && !value.StartsWith("vbscript:", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Case-insensitive prefix test, so "KB:x" and "kb:x" are both treated as knowledge-base
        /// targets.
        /// </summary>
        bool IsKbTarget(string value)
        {
            return !string.IsNullOrEmpty(value) && value.StartsWith(KbTargetPrefix, StringComparison.OrdinalIgnoreCase);
        }

        bool IsSelectedKbTarget()
        {
            return IsKbTarget(GetSelectedAiTarget());
        }

        /// <summary>
        /// Prefers the raw posted value of ddlAis over its SelectedValue, and falls back to
        /// SelectedValue when nothing was posted, such as on the first request or when the dropdown
        /// is disabled and the browser does not submit it. Returns an empty string instead of null.
        /// </summary>
        string GetSelectedAiTarget()
        {
            var value = Request.Form[ddlAis.UniqueID];
            if (string.IsNullOrEmpty(value)) value = ddlAis.SelectedValue;
            return value ?? string.Empty;
        }

        /// <summary>
        /// The query-string service wins over the dropdown. Otherwise the "kb:" prefix is stripped
        /// from the selected value, so "kb:faq" gives "faq" and any non-kb value gives an empty
        /// string.
        /// </summary>
        string GetKbServiceId()
        {
            if (!string.IsNullOrEmpty(ServiceId)) return ServiceId;
            var value = GetSelectedAiTarget();
            if (!IsKbTarget(value)) return string.Empty;
            return value.Substring(KbTargetPrefix.Length);
        }

        /// <summary>
        /// The stored app id is the prefix plus the service id and must fit in 20 characters: a
        /// 17-character service id gives exactly 20 and passes, while an 18-character one throws.
        /// </summary>
        static string GetKbAppId(string service)
        {
            var value = KbTargetPrefix + service;
            if (value.Length > 20) throw new Exception("AI 客服ID长度超过数据库字段限制。");
            return value;
        }

        /// <summary>
        /// Accepts only exactly 32 hexadecimal characters and lowercases them before adding the
        /// anonymous prefix, so ids differing only in case map to the same history name. Any other
        /// value returns null.
        /// </summary>
        static string BuildKbAnonymousUserName(string anonId)
        {
            if (string.IsNullOrWhiteSpace(anonId) || !Regex.IsMatch(anonId, "^[0-9a-fA-F]{32}$"))
                return null;
            return KbAnonymousPrefix + anonId.ToLowerInvariant();
        }

        /// <summary>
        /// Signed-in users keep their own user name. Anonymous users are identified by the kbAnonId
        /// hidden field. When no valid id is present, required callers get an exception asking for
        /// a page refresh and optional callers get null.
        /// </summary>
        string GetKbHistoryUserName(bool required)
        {
            var userName = ui.My.UserInfo.UserName;
            if (!Users.IsAnonymous(userName)) return userName;
            var anonymousName = BuildKbAnonymousUserName(kbAnonId.Value);
            if (anonymousName != null) return anonymousName;
            if (required) throw new Exception("未能识别匿名会话，请刷新页面后重试。");
            return null;
        }

        /// <summary>
        /// Static twin of the method above for web methods, which have no page instance: the user
        /// name comes from Util.getUserName and the anonymous id is passed in.
        /// </summary>
        static string GetKbHistoryUserName(string anonId, bool required)
        {
            var userName = Util.getUserName();
            if (!Users.IsAnonymous(userName)) return userName;
            var anonymousName = BuildKbAnonymousUserName(anonId);
            if (anonymousName != null) return anonymousName;
            if (required) throw new Exception("未能识别匿名会话，请刷新页面后重试。");
            return null;
        }

        /// <summary>
        /// In knowledge-base mode, loads the last 20 messages stored under the service's app id; an
        /// anonymous visitor without a valid id gets an empty zone instead of an error. Otherwise
        /// it loads the user's last 20 general messages through the overload that takes no app id.
        /// </summary>
        void LoadCurrentHistory()
        {
            var service = GetKbServiceId();
            if (!string.IsNullOrEmpty(service))
            {
                var userName = GetKbHistoryUserName(false);
                ui.UpdatePanelContent(msgzone, string.IsNullOrEmpty(userName) ? "" : RenderKbHistoryMsgs(Ais.GetLastMsgs(userName, 20, GetKbAppId(service)), service));
                return;
            }
            ui.UpdatePanelContent(msgzone, RenderMsgs(Ais.GetLastMsgs(ui.My.UserInfo.UserName, 20)));
        }

        /// <summary>
        /// Hides the template picker for knowledge-base targets and whenever it has no items. Only
        /// postbacks need the explicit upTools refresh; the first request renders the panel as part
        /// of the page.
        /// </summary>
        void ApplyAiTargetUi()
        {
            var kbMode = IsSelectedKbTarget();
            ddlTs.Visible = !kbMode && ddlTs.Items.Count > 0;
            if (IsPostBack) upTools.Update();
        }

        /// <summary>
        /// True when the knowledge-base option is on and at least one enabled service points at an
        /// app that can chat.
        /// </summary>
        bool HasEnabledKbServices()
        {
            return Sys.Ai.Options.KnowledgeBase && Sys.Ai.KnowledgeServices != null &&
                Sys.Ai.KnowledgeServices.Any(item => item.Enabled && IsValidChatApp(item.ChatAppID));
        }

        /// <summary>
        /// A service or target is usable only when its app id resolves and the app has the Chat
        /// capability.
        /// </summary>
        bool IsValidChatApp(string appid)
        {
            var app = Sys.Ai.getApp(appid);
            return app != null && app.HasCapability(AiAppCapability.Chat);
        }

        /// <summary>
        /// Rebuilds the target list from scratch. General chat apps are added only when the page is
        /// unlocked and AiChat is on. Knowledge-base services are added in both modes, but only
        /// when the user has more than None power on the knowledge-base template, and only for
        /// enabled services whose chat app is valid. Dropdown values are app ids for apps and "kb:"
        /// plus the service id for services.
        /// </summary>
        void BindAiTargets()
        {
            ddlAis.Items.Clear();
            if (!LockedKbMode)
            {
                var aiApps = Sys.Ai.Options.AiChat ? Sys.Ai.Apps.Values.Where(x => x.HasCapability(AiAppCapability.Chat)) : Enumerable.Empty<AiApp>();
                foreach (AiApp item in aiApps) ddlAis.Items.Add(new ListItem(item.Name, item.ID));
            }

            if (Sys.Ai.Options.KnowledgeBase && Sys.Ai.KnowledgeServices != null)
            {
                var kbTemplet = KbKnowledge.GetTemplet();
                if (kbTemplet != null && Power.getTempletPower(kbTemplet.ID).MainPower > OperatePower.None)
                {
                    foreach (var item in Sys.Ai.KnowledgeServices.Where(x => x.Enabled))
                        if (IsValidChatApp(item.ChatAppID))
                            ddlAis.Items.Add(new ListItem(item.Name, KbTargetPrefix + item.ID));
                }
            }

            // The empty-list message depends on the mode: in locked mode, configured services with
            // no entries added means the user lacks read power; no services means none are
            // configured.
            if (ddlAis.Items.Count == 0)
                ToShowMsg((LockedKbMode ? (Util.Have(Sys.Ai.KnowledgeServices) ? "没有知识库读取权限！" : "系统未配置 AI 知识库客服！") : "系统未配置可用的 AI 模型！")
                    + (ui.My.RolePower.SysAdmin ? " <a target='mainFrame' href='admin.aspx?target=ai'>去设置</a>" : ""), PromptType.Info);
            // Locked mode selects its own service. Otherwise the user's saved default is tried
            // first and the system default app is used when TrySetListValue reports that the saved
            // value is not in the list.
            if (LockedKbMode)
                Util.TrySetListValue(ddlAis, KbTargetPrefix + ServiceId);
            else if (!Util.TrySetListValue(ddlAis, Profile.CommProfile.DefaultAi))
                Util.TrySetListValue(ddlAis, Sys.Ai.DefaultApp);
            // Locking the dropdown makes GetSelectedAiTarget fall back to SelectedValue on
            // postbacks.
            ddlAis.Enabled = !LockedKbMode;
        }

        /// <summary>
        /// Lists templates the user can read data from, drops those whose power says not visible,
        /// and prepends a "≣" entry with an empty value as the no-table choice. With no templates
        /// the picker is hidden.
        /// </summary>
        void BindTempletList()
        {
            var list = Templets.getTemplets(OperatePower.读取数据, true);
            list.RemoveAll(t => !Power.getTempletPower(t.ID).Visible);
            Util.BindList(ddlTs, list, "Name", "ID");
            if (ddlTs.Items.Count > 0)
                ddlTs.Items.Insert(0, new ListItem("≣", ""));
            else ddlTs.Visible = false;
        }

        /// <summary>
        /// Runs on a target change. In unlocked mode the choice becomes the user's profile default,
        /// and the tools and history are refreshed for the new target. The registered script
        /// re-renders widgets in msgzone and scrolls it to the bottom.
        /// </summary>
        protected void SaveDefaultAiApp(object sender, EventArgs e)
        {
            if (LockedKbMode) return;
            Profile.CommProfile.DefaultAi = ddlAis.SelectedValue;
            Profile.Save();
            ApplyAiTargetUi();
            LoadCurrentHistory();
            msgzone.Update();
            RegScript("var zone=$f('msgzone');renderAiWidgets(zone);zone.scrollTop=zone.scrollHeight;", "refreshMsgs");
        }

        /// <summary>
        /// Assistant records hold the JSON of an AiChatResponse. Each is parsed and rendered
        /// through RenderMessage with its record id, so action buttons call function_call with that
        /// id. A null parse or any exception produces a system block showing the encoded error and
        /// the raw content. Other roles are HTML-encoded, and the role becomes the ai_ CSS class
        /// suffix.
        /// </summary>
        protected string RenderMsgs(List<AiMsgRecord> msgs)
        {
            var sb = new StringBuilder();
            foreach (var msg in msgs)
            {
                if (msg.Role == "assistant")
                {
                    try
                    {
                        var res = Util.ParseJson<AiChatResponse>(msg.Content) ?? throw new Exception("不能识别的消息格式！");
                        var m = RenderMessage(res, msg.ID);
                        sb.AppendLine("<div class=\"ai_" + m.Role + "\">" + m.Content + "</div>");
                    }
                    catch (Exception ex)
                    {
                        sb.AppendLine("<div class=\"ai_" + "system" + "\">" + HttpUtility.HtmlEncode(ex.Message) + "<br />原始消息：<br />" + HttpUtility.HtmlEncode(msg.Content) + "</div>");
                    }
                }
                else
                {
                    sb.AppendLine("<div class=\"ai_" + msg.Role + "\">" + HttpUtility.HtmlEncode(msg.Content) + "</div>");
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Keeps up to 10 distinct positive table ids in ViewState, most recent last, and moves a
        /// repeated id to the end. Example: stored [1,2,3] plus [2,4] removes 2 to get [1,3],
        /// appends 2, then appends 4, giving [1,3,2,4]. Once there are more than 10, the oldest are
        /// dropped from the front.
        /// </summary>
        void AddLastTids(int[] tids)
        {
            if (!Util.Have(tids)) return;
            var tidList = new List<int>(ViewState["LastRequiredTids"] as int[] ?? new int[0]);
            foreach (var tid in tids.Where(t => t > 0))
            {
                var index = tidList.IndexOf(tid);
                if (index >= 0) tidList.RemoveAt(index);
                tidList.Add(tid);
                while (tidList.Count > 10) tidList.RemoveAt(0);
            }
            ViewState["LastRequiredTids"] = tidList.ToArray();
        }

        /// <summary>
        /// The posted event argument is empty for a normal send. A non-empty value is a
        /// comma-separated list of table ids sent back after a retry placeholder, matching the
        /// Extra value AskAI sets for temp messages.
        /// </summary>
        protected void btnSend_Click(object sender, EventArgs e)
        {
            var responseId = Request.Form[postEventArgumentID];
            // Knowledge-base mode skips table matching and retry state and passes the trimmed text
            // straight to AskAI.
            if (KbMode)
            {
                var kbInput = tbInput.Value.Trim();
                if (string.IsNullOrEmpty(kbInput)) throw new Exception("请输入消息内容！");
                if (kbInput.Length > 10000) throw new Exception("消息内容不能超过一万字！");
                AskAI(kbInput, null, DateTime.Now);
                return;
            }
            if (!string.IsNullOrEmpty(responseId))
            {
                // Retry path. A fresh question sets tryTimes to 1, and each retry adds one, so the
                // counts 1 and 2 are retried and a stored 3 stops with a system message. That
                // allows at most two automatic retries per question.
                tryTimes = ViewState["tryTimes"] is int ? (int)ViewState["tryTimes"] : 0;
                if (tryTimes >= 3)
                {
                    RegScript("appendMessage(" + Util.ToJson(new AiMessage { Role = "system", Content = "多次尝试未得到有效回复，请更换表达方式或换个话题！" }) + ");", "updateMsgs");
                    return;
                }
                var list = Util.getInts(responseId, ',');
                // The retry prompt tells the model that field metadata was added and repeats the
                // original question from ViewState. LastAsk is reused as the ask time so saved
                // talks keep the time of the original question.
                var input = string.Format("（系统已补充字段元数据，继续处理用户上一条问题）\n用户问题：{0}", ViewState["lastInput"]);
                AskAI(input, list, ViewState["LastAsk"] is DateTime ? (DateTime)ViewState["LastAsk"] : DateTime.Now);
                ViewState["tryTimes"] = tryTimes + 1;
            }
            else
            {
                var input = tbInput.Value.Trim();
                if (string.IsNullOrEmpty(input)) throw new Exception("请输入消息内容！");
                if (input.Length > 10000) throw new Exception("消息内容不能超过一万字！");
                List<int> list;
                // An explicit "tid=123" in the text pins the request to that table. Otherwise the
                // three best-matching readable, visible templates are chosen by TempletMatcher.
                var m = Regex.Match(input, @"\btid=(?<tid>\d+)\b");
                if (m.Success)
                {
                    var tid = int.Parse(m.Groups["tid"].Value);
                    list = new List<int> { tid };
                }
                else
                {
                    var temps = Templets.getTemplets(OperatePower.读取数据, true);
                    temps.RemoveAll(t => !Power.getTempletPower(t.ID).Visible);
                    list = TempletMatcher.TopMatchTids(input, temps, 3);
                }
                // The question and its time are stored before AskAI so later retries can rebuild
                // the prompt. The retry counter restarts at 1 for each new question.
                var now = DateTime.Now;
                ViewState["LastAsk"] = now;
                ViewState["lastInput"] = input;
                AskAI(input, list, now);
                ViewState["tryTimes"] = 1;
            }
        }

        /// <summary>
        /// Every outcome, including any exception, ends in a single appendMessage script carrying
        /// Role, Content and Extra. The role is assistant for a final reply, temp for a placeholder
        /// that the page follows up on, and system for errors, in which case the exception message
        /// becomes the content.
        /// </summary>
        protected void AskAI(string input, List<int> tidsClarify, DateTime askTime)
        {
            string reply = "";
            string role = "assistant";
            string extra = null;
            try
            {
                var kbService = GetKbServiceId();
                if (!string.IsNullOrEmpty(kbService))
                {
                    // Knowledge-base branch: requires an identifiable user, asks the service,
                    // saves the whole response as JSON under the service's app id, and renders the
                    // reply with its file references. The early return skips the general-chat
                    // checks below.
                    var kbUserName = GetKbHistoryUserName(true);
                    var kbRes = KbKnowledge.Ask(kbService, input, kbUserName, ui.My.RolePower.SysAdmin, out var kbRaw);
                    Ais.SaveTalk(GetKbAppId(kbService), input, Util.ToJson(kbRes), "chat", kbUserName, askTime, false);
                    reply = RenderKbReply(kbRes.reply, kbRes.reply_format, kbService);
                    RegScript("appendMessage(" + Util.ToJson(new { Role = role, Content = reply, Extra = extra }) + ");", "updateMsgs");
                    return;
                }
                // The app lookup comes before the feature and permission checks, so a missing app
                // is reported first. A trial license with no remaining tries is refused.
                var app = Sys.Ai.getApp(ddlAis.SelectedValue) ?? throw new Exception("未找到 AI 应用！");
                if (!Sys.Ai.Enabled || !Sys.Ai.Options.AiChat) throw new Exception("系统未启用 AI 对话功能！");
                if (!ui.My.RolePower.AiPower.AiChat) throw new Exception("没有权限使用 AI 对话功能！");
                if (Sys.Ai.License == AiLicenseType.试用 && Sys.Ai.TryTimes < 1) throw new Exception("AI 功能试用额度已用完！");
                var username = ui.My.UserInfo.UserName;
                if (tidsClarify == null) tidsClarify = new List<int>();
                // The hidden curUrl field holds the page the user is viewing; a tid in its query
                // string is added to the context tables.
                var url = curUrl.Value;
                if (!string.IsNullOrEmpty(url))
                {
                    var query = System.Web.HttpUtility.ParseQueryString(new Uri(url).Query);
                    var t = query["tid"];
                    if (!string.IsNullOrEmpty(t) && int.TryParse(t, out var tid))
                        tidsClarify.Add(tid);
                }
                // Tables requested in earlier clarify or retry rounds are appended, so the model
                // keeps their metadata across turns.
                if (ViewState["LastRequiredTids"] is int[] required) tidsClarify.AddRange(required);
                var activeContent = curContent.Value.Trim();
                var activeSelection = curSelection.Value.Trim();
                // A null result is reported with the raw model text for diagnosis.
                var res = Ais.Chat(app, username, tidsClarify, input, url, activeContent, activeSelection, out var raw) ?? throw new Exception("未能识别 AI 返回的结果：" + raw);
                switch (res.intent)
                {
                    case "function_call":
                        // Checked only when the model did not ask for tables itself. An argument
                        // naming a field that is not on the table turns into a temp placeholder
                        // whose Extra is that table id, so the next send takes the retry path with
                        // that table's metadata. The id is also kept in LastRequiredTids.
                        if (!Util.Have(res.require_table_ids) && ExistsIllegalField(res, out var tid))
                        {
                            role = "temp";
                            extra = tid.ToString();
                            reply = "<div class=\"bgloading\">AI 返回数据无效，正在重试 …</div>";
                            AddLastTids(new int[] { tid });
                        }
                        else
                        {
                            // getCallArgs also returns the parsed function and an HTML detail
                            // summary; a null result means the arguments failed validation.
                            var args = getCallArgs(res, out var call, out var detail) ?? throw new Exception("AI 返回的数据不符合规范。");
                            // Chart and report analysis default to the current app when the model
                            // gave none.
                            if (args is Args_analyzechart analyzeChart && string.IsNullOrEmpty(analyzeChart.AppID)) analyzeChart.AppID = app.ID;
                            if (args is Args_analyzereport analyzeReport && string.IsNullOrEmpty(analyzeReport.AppID)) analyzeReport.AppID = app.ID;
                            // Help search is rejected on Access databases unless the system is in
                            // development mode. It fills in defaults from the current question and
                            // page, and is forced to run automatically.
                            if (args is Args_searchhelp searchHelp)
                            {
                                if (Sys.IsAccess && !Sys.IsDeveloping) throw new Exception("AI 技术客服功能仅支持 SQL Server 数据库！");
                                if (string.IsNullOrEmpty(searchHelp.AppID)) searchHelp.AppID = app.ID;
                                if (string.IsNullOrEmpty(searchHelp.Question)) searchHelp.Question = input;
                                searchHelp.ActiveUrl = url;
                                searchHelp.ActiveContent = activeContent;
                                res.execution = Execution.自调用;
                                if (string.IsNullOrEmpty(res.cta_label)) res.cta_label = "查看帮助";
                            }
                            // Batch updates always require confirmation, and the default button
                            // label includes the count of affected records from
                            // ai.CountBatchUpdate.
                            if (args is Args_batchupdate batchUpdate)
                            {
                                res.execution = Execution.需确认后自调用;
                                if (string.IsNullOrEmpty(res.cta_label)) res.cta_label = "确认更新" + ai.CountBatchUpdate(batchUpdate) + "条记录";
                            }
                            // Saved history shows the user's original question from ViewState
                            // instead of the rewritten retry prompt, falling back to the current
                            // input.
                            var latest = Util.NoneAs(ViewState["lastInput"] as string, input);
                            // Metrics are computed immediately on the server. If the result stays
                            // a getmetric, its message becomes the reply, the updated response
                            // JSON is saved, and a re-query button bound to the saved id is shown.
                            if (args is Args_getmetric typedMetric)
                            {
                                var metricRes = ai.GetMetric(typedMetric);
                                if (!metricRes.success) throw new Exception(metricRes.msg);
                                if (metricRes.function == Function.getmetric)
                                {
                                    res.reply = metricRes.msg;
                                    reply += "<div class=\"ai_metric\">" + Ais.RenderReply(res.reply, res.reply_format) + "</div>";
                                    res.cta_label = "重新查询";
                                    raw = Util.ToJson(res);
                                    var rsaveId0 = Ais.SaveTalk(app.ID, latest, raw, res.function_call.name, username, askTime, true);
                                    reply += string.Format("<div class=\"ai_action\"><button type=\"button\" class=\"btn cool smaller\" onclick=\"function_call({0},this);\">重新查询</button></div>", rsaveId0);
                                    break;
                                }
                                // Otherwise the metric becomes a getdata call on the same table
                                // and filter with the list view, requiring confirmation. It is
                                // saved without a session cache entry, so FunctionCall will
                                // re-parse the stored JSON into getdata arguments.
                                var getDataArgs = typedMetric.Metric;
                                res.function_call.name = Function.getdata.ToString();
                                res.execution = Execution.需确认后自调用;
                                res.cta_label = Util.NoneAs(res.cta_label, "打开查看");
                                if (string.IsNullOrEmpty(res.reply)) res.reply = "匹配到多条记录，请点击下方按钮查看。";
                                res.function_call.arguments = new JObject
                                {
                                    ["tid"] = getDataArgs.Tid,
                                    ["filter"] = getDataArgs.Filter == null ? JValue.CreateNull() : JToken.FromObject(getDataArgs.Filter),
                                    ["dataView"] = DataViews.List.ToString()
                                };
                                raw = Util.ToJson(res);
                                var rsaveId1 = Ais.SaveTalk(app.ID, latest, raw, res.function_call.name, username, askTime, true);
                                if (!string.IsNullOrEmpty(res.reply)) reply += "<div class=\"ai_reply\">" + Ais.RenderReply(res.reply, res.reply_format) + "</div>";
                                reply += string.Format("<div class=\"ai_action\"><button type=\"button\" class=\"btn cool smaller\" onclick=\"function_call({0},this);\">{1}</button></div>", rsaveId1, HttpUtility.HtmlEncode(res.cta_label));
                                break;
                            }
                            // The saved talk id keys the session cache, letting FunctionCall reuse
                            // the parsed arguments without re-parsing the stored response. The
                            // dictionary is created on first use and is kept for the session.
                            var rsaveId = Ais.SaveTalk(app.ID, latest, raw, res.function_call.name, username, askTime, true);
                            var lastCallArgs = Session["LastCallArgs"] as Dictionary<int, object>;
                            if (lastCallArgs == null) Session["LastCallArgs"] = lastCallArgs = new Dictionary<int, object>();
                            lastCallArgs[rsaveId] = args;
                            // Runs automatically only when the execution mode says so, the client
                            // is not mobile, the call is not a batch update, and the reply does
                            // not ask for manual handling. The placeholder's exe attribute carries
                            // the saved id for the page to run the call.
                            if (res.execution == Execution.自调用 && !IsMobile && !(args is Args_batchupdate) && !((res.reply ?? "").Contains("，请手工操作！")))
                            {
                                role = "temp";
                                reply = string.Format("<div class=\"bgloading f-time\" exe=\"{0}\">{1}</div>", rsaveId, args is Args_searchhelp ? "正在分析 …" : "正在执行 …"); // 执行一次函数调用请求
                            }
                            else
                            {
                                // Manual path: reply text, the detail summary and a button. Batch
                                // updates go through batch_update_confirm and all other calls
                                // through function_call, both bound to the saved id.
                                if (!string.IsNullOrEmpty(res.reply)) reply += "<div class=\"ai_reply\">" + Ais.RenderReply(res.reply, res.reply_format) + "</div>";
                                if (!string.IsNullOrEmpty(detail)) reply += "<div class=\"quoteZone mintxt\">" + detail + "</div>";
                                var onclick = args is Args_batchupdate
                                    ? string.Format("batch_update_confirm({0},this);", rsaveId)
                                    : string.Format("function_call({0},this);", rsaveId);
                                reply += "<div class=\"ai_action\"><button type=\"button\" class=\"btn cool smaller\" onclick=\"" + onclick + "\">" + HttpUtility.HtmlEncode(Util.NoneAs(res.cta_label, "执行")) + "</button></div>";
                            }
                        }
                        break;
                    case "clarify":
                        var clarifyIds = res.require_table_ids;
                        var hasReply = !string.IsNullOrEmpty(res.reply);
                        // A clarify response is a temp table when ids are present and either there
                        // is no reply or exactly one id. For example, ids [5] with a reply give a
                        // temp placeholder that is not saved; ids [5,7] with a reply show and save
                        // the reply; no ids and no reply throw.
                        var isTempTable = Util.Have(clarifyIds) && (!hasReply || clarifyIds.Length == 1); // 返回了临时表格
                        if (isTempTable)
                        {
                            role = "temp";
                            extra = Util.IntsToString(clarifyIds, ",", false); // 返回临时表格Tid，供点击时请求
                        }
                        if (hasReply)
                            if (isTempTable)
                                reply = "<div class=\"bgloading\">" + Ais.RenderReply(res.reply, res.reply_format) + "</div>";
                            else
                            {
                                reply = Ais.RenderReply(res.reply, res.reply_format);
                                Ais.SaveTalk(app.ID, Util.NoneAs(ViewState["lastInput"] as string, input), raw, "clarify", username, askTime, true);
                            }
                        else if (isTempTable)
                            reply = "<div class=\"bgloading f-loading spin\">正在与 AI 沟通…</div>";
                        else throw new Exception("AI 未返回有效数据！");
                        // The requested ids are remembered whichever branch ran, so the next turn
                        // includes their metadata.
                        AddLastTids(clarifyIds);
                        break;
                    case "chat":
                        // An empty chat reply leaves reply empty, and the check after the switch
                        // turns that into a system message with the raw text.
                        if (!string.IsNullOrEmpty(res.reply))
                        {
                            reply = Ais.RenderReply(res.reply, res.reply_format);
                            var latest = Util.NoneAs(ViewState["lastInput"] as string, input);
                            Ais.SaveTalk(app.ID, latest, raw, "chat", username, askTime, true);
                        }
                        break;
                    default:
                        reply = "AI 未能识别您的请求，请尝试更换表达方式。";
                        break;
                }
                // Any intent branch that produced no HTML is reported with the raw model output.
                if (string.IsNullOrEmpty(reply)) throw new Exception("未能识别 AI 消息：" + raw);
            }
            catch (Exception ex)
            {
                role = "system";
                reply = ex.Message;
            }
            RegScript("appendMessage(" + Util.ToJson(new { Role = role, Content = reply, Extra = extra }) + ");", "updateMsgs");
        }

        /// <summary>
        /// Rebuilds the display of a stored function-call response for history. It applies the same
        /// argument checks as getCallArgs but only produces HTML, and binds the action button to
        /// the stored record id. A call whose arguments fail the checks becomes a system message.
        /// </summary>
        AiMessage RenderMessage(AiChatResponse res, int msgid)
        {
            string html = ""; // 待显示到客户端的操作按钮代码

            if (res.intent == "function_call")
            {
                var call = res.function_call;
                var args = call?.arguments;
                if (args == null) throw new Exception("AI 返回的数据不符合规范。");
                JObject arg = args;
                var needsAction = false;
                string detail = null;
                var buttonText = "执行操作";
                // The function name is parsed case-insensitively. An unknown name throws, and
                // RenderMsgs shows it with the raw content.
                if (!Enum.TryParse<Function>(res.function_call.name, true, out var func)) throw new Exception("AI 返回的函数调用名称不正确！");
                switch (func)
                {
                    case Function.getdata:
                        var tid0 = Util.Get<int>(arg, "tid");
                        if (tid0 > 0)
                        {
                            needsAction = true;
                            buttonText = "打开查看";
                        }
                        break;
                    case Function.getmetric:
                        // Metric, chart and report arguments may come wrapped under their own key
                        // or as the whole arguments object, hence the second ToObject attempt.
                        var metric = Util.Get<BoardMetric>(arg, "metric") ?? arg.ToObject<BoardMetric>();
                        if (metric != null && metric.Tid > 0 && ((int)metric.ResultMode) >= 0)
                        {
                            needsAction = true;
                            buttonText = "重新查询";
                        }
                        break;
                    case Function.addrecord:
                        var addTid = Util.Get<int>(arg, "tid");
                        var addValues = addTid > 0 ? GetAddRecordValues(arg) : null;
                        if (addValues != null && addValues.Count > 0)
                        {
                            needsAction = true;
                            detail = BuildAddRecordDetail(addTid, addValues);
                            buttonText = "添加记录";
                        }
                        break;
                    case Function.batchupdate:
                        var batchArgs = BuildBatchUpdateArgs(arg);
                        if (batchArgs != null)
                        {
                            needsAction = true;
                            detail = ai.BuildBatchUpdateDetail(batchArgs);
                            buttonText = "确认更新" + ai.CountBatchUpdate(batchArgs) + "条记录";
                        }
                        break;
                    case Function.makechart:
                        var chart = Util.Get<AiChart>(arg, "chart") ?? arg.ToObject<AiChart>();
                        if (chart != null && chart.Tid > 0 && !string.IsNullOrWhiteSpace(chart.GroupField))
                        {
                            needsAction = true;
                            detail = BuildStatsDetail(chart.Tid, chart.Title, "图表");
                            buttonText = "重新生成图表";
                        }
                        break;
                    case Function.makereport:
                        var report = Util.Get<AiReport>(arg, "report") ?? arg.ToObject<AiReport>();
                        if (report != null && report.Tid > 0 && Util.Have(report.Groups))
                        {
                            needsAction = true;
                            detail = BuildStatsDetail(report.Tid, report.Title, "报表");
                            buttonText = "重新生成报表";
                        }
                        break;
                    case Function.analyzechart:
                        var analyzeChart = Util.Get<AiChart>(arg, "chart") ?? arg.ToObject<AiChart>();
                        if (analyzeChart != null && analyzeChart.Tid > 0 && !string.IsNullOrWhiteSpace(analyzeChart.GroupField))
                        {
                            needsAction = true;
                            detail = BuildStatsDetail(analyzeChart.Tid, analyzeChart.Title, "图表分析");
                            buttonText = "重新分析";
                        }
                        break;
                    case Function.analyzereport:
                        var analyzeReport = Util.Get<AiReport>(arg, "report") ?? arg.ToObject<AiReport>();
                        if (analyzeReport != null && analyzeReport.Tid > 0 && Util.Have(analyzeReport.Groups))
                        {
                            needsAction = true;
                            detail = BuildStatsDetail(analyzeReport.Tid, analyzeReport.Title, "报表分析");
                            buttonText = "重新分析";
                        }
                        break;
                    case Function.searchhelp:
                        var helpQuery = Util.NoneAs(Util.Get<string>(arg, "query"), Util.Get<string>(arg, "question"));
                        if (!string.IsNullOrWhiteSpace(helpQuery))
                        {
                            needsAction = true;
                            detail = "<b>帮助问题：</b>" + Util.ToHtml(helpQuery);
                            buttonText = "重新查帮助";
                        }
                        break;
                    case Function.sendnotify:
                        var toUsers = Util.Get<string>(arg, "toUsers");
                        if (toUsers != null && !string.IsNullOrWhiteSpace(toUsers))
                        {
                            var content = Util.Get<string>(arg, "content");
                            if (content != null && !string.IsNullOrWhiteSpace(content))
                            {
                                var way = Util.Get<string>(arg, "way");
                                if (way != null && !string.IsNullOrWhiteSpace(way))
                                {
                                    needsAction = true;
                                    detail = "<b>发给：</b>" + Util.ToHtml(toUsers.Replace(",", "，")) + "<br /><b>内容：</b>" + Ais.RenderReply(content, ReplyFormat.markdown);
                                    var subject = Util.Get<string>(arg, "subject");
                                    if (!string.IsNullOrWhiteSpace(subject)) detail = detail.Insert(0, "<b>主题：</b>" + Util.ToHtml(subject) + "<br />");
                                    buttonText = "发送通知";
                                }
                            }
                        }
                        break;
                    case Function.sendsms:
                        var toNums = Util.Get<string>(arg, "toNumbers");
                        // The recipient string must be longer than 10 characters, so a single
                        // 11-digit number passes and anything shorter is treated as no action.
                        if (toNums != null && toNums.Length > 10)
                        {
                            var smsContent = Util.Get<string>(arg, "content");
                            if (smsContent != null && smsContent.Length > 0)
                            {
                                needsAction = true;
                                detail = "<b>发给：</b>" + toNums.Replace(",", "，") + "<br /><b>内容：</b>" + Ais.RenderReply(smsContent, ReplyFormat.markdown);
                                buttonText = "发送短信";
                            }
                        }
                        break;
                    case Function.sendsmsbydata:
                        var smsData = Util.Get<int>(arg, "tid");
                        if (smsData > 0 && Util.Get<string>(arg, "phonefield") != null)
                        {
                            var smsDataContent = Util.Get<string>(arg, "content");
                            if (smsDataContent != null && !string.IsNullOrWhiteSpace(smsDataContent))
                            {
                                needsAction = true;
                                detail = "<b>短信内容：</b>" + Ais.RenderReply(smsDataContent, ReplyFormat.markdown);
                                buttonText = "发送短信";
                            }
                        }
                        break;
                    case Function.sendmail:
                        var toEmails = Util.Get<string>(arg, "toEmails");
                        // The address list must be longer than 4 characters, and the subject must
                        // be present but may be empty.
                        if (toEmails != null && toEmails.Length > 4)
                        {
                            var mailSubject = Util.Get<string>(arg, "subject");
                            if (mailSubject != null)
                            {
                                var mailContent = Util.Get<string>(arg, "content");
                                if (mailContent != null && !string.IsNullOrWhiteSpace(mailContent))
                                {
                                    needsAction = true;
                                    detail = "<b>发给：</b>" + Util.ToHtml(toEmails.Replace(",", "，")) + "<br /><b>主题：</b>" + Util.ToHtml(mailSubject) + "<br /><b>内容：</b>" + Ais.RenderReply(mailContent, ReplyFormat.markdown);
                                    buttonText = "发送邮件";
                                }
                            }
                        }
                        break;
                    case Function.sendmailbydata:
                        var mailData = Util.Get<int>(arg, "tid");
                        if (mailData > 0 && Util.Get<string>(arg, "emailfield") != null)
                        {
                            var mailSubject = Util.Get<string>(arg, "subject");
                            if (mailSubject != null)
                            {
                                var mailContent = Util.Get<string>(arg, "content");
                                if (mailContent != null && !string.IsNullOrWhiteSpace(mailContent))
                                {
                                    needsAction = true;
                                    detail = "<b>主题：</b>" + Util.NoneAs(mailSubject, "（无主题）") + "<br /><b>内容：</b>" + Ais.RenderReply(mailContent, ReplyFormat.markdown);
                                    buttonText = "发送邮件";
                                }
                            }
                        }
                        break;
                }
                // Metric replies are shown as plain text above the detail. The model's cta_label,
                // when present, overrides the default button text chosen in the switch.
                if (needsAction)
                {
                    if (!string.IsNullOrEmpty(res.reply) && res.function_call.name == "getmetric")
                        html += "<div class=\"ai_metric\">" + Ais.RenderReply(res.reply, ReplyFormat.text) + "</div>";
                    if (!string.IsNullOrEmpty(detail))
                        html += "<div class=\"quoteZone mintxt\">" + detail + "</div>";
                    var onclick = func == Function.batchupdate
                        ? string.Format("batch_update_confirm({0},this);", msgid) // 绑定回调事件
                        : string.Format("function_call({0},this);", msgid); // 绑定回调事件
                    html += "<div class=\"ai_action\"><button type=\"button\" class=\"btn cool smaller\" onclick=\"" + onclick + "\">" + HttpUtility.HtmlEncode(Util.NoneAs(res.cta_label, buttonText)) + "</button></div>";
                    return new AiMessage { Role = "assistant", Content = html };
                }
                else return new AiMessage { Role = "system", Content = "AI 返回的函数调用不正确！" };
            }
            else if (!string.IsNullOrEmpty(res.reply))
            {
                // Non-function responses are rendered in their own format; a response with neither
                // a function call nor a reply shows a system "(no reply)" note.
                return new AiMessage { Role = "assistant", Content = Ais.RenderReply(res.reply, res.reply_format) };
            }
            else return new AiMessage { Role = "system", Content = "(无回复)" };
        }

        /// <summary>
        /// Turns a function-call response into the typed argument object used by AskAI and
        /// FunctionCall. It returns null when the intent is not function_call, arguments are
        /// missing, the name is unknown, or that function's required values are absent. When it
        /// returns an object it usually also sets an HTML detail summary; getdata and getmetric
        /// leave it null.
        /// </summary>
        static object getCallArgs(AiChatResponse res, out Function func, out string detail)
        {
            func = Function.none; detail = null;
            if (res?.intent == "function_call")
            {
                JObject arg = res.function_call?.arguments;
                if (arg == null) return null;
                if (!Enum.TryParse<Function>(res.function_call.name, true, out func)) return null;
                switch (func)
                {
                    // getdata has no required-value check here; the view defaults to the list view
                    // unless the arguments name one.
                    case Function.getdata:
                        var tid0 = Util.Get<int>(arg, "tid");
                        var dataView = DataViews.List;
                        var viewName = Util.Get<string>(arg, "dataView");
                        if (viewName != null) Enum.TryParse<DataViews>(viewName, out dataView);
                        return new Args_getdata
                        {
                            Tid = tid0,
                            DtoFilter = Util.Get<velleno.Dto.Filter>(arg, "filter"),
                            View = dataView
                        };
                    case Function.getmetric:
                        var metric = Util.Get<BoardMetric>(arg, "metric") ?? arg.ToObject<BoardMetric>();
                        if (metric != null && metric.Tid > 0 && ((int)metric.ResultMode) >= 0)
                            return new Args_getmetric { Metric = metric, Reply = res.reply };
                        break;
                    case Function.makechart:
                        var chart = Util.Get<AiChart>(arg, "chart") ?? arg.ToObject<AiChart>();
                        if (chart != null && chart.Tid > 0 && !string.IsNullOrWhiteSpace(chart.GroupField))
                        {
                            detail = BuildStatsDetail(chart.Tid, chart.Title, "图表");
                            return new Args_makechart { Chart = chart };
                        }
                        break;
                    case Function.makereport:
                        var report = Util.Get<AiReport>(arg, "report") ?? arg.ToObject<AiReport>();
                        if (report != null && report.Tid > 0 && Util.Have(report.Groups))
                        {
                            detail = BuildStatsDetail(report.Tid, report.Title, "报表");
                            return new Args_makereport { Report = report };
                        }
                        break;
                    case Function.analyzechart:
                        var analyzeChart = Util.Get<AiChart>(arg, "chart") ?? arg.ToObject<AiChart>();
                        if (analyzeChart != null && analyzeChart.Tid > 0 && !string.IsNullOrWhiteSpace(analyzeChart.GroupField))
                        {
                            detail = BuildStatsDetail(analyzeChart.Tid, analyzeChart.Title, "图表分析");
                            // The analysis question comes from the arguments, falling back to the
                            // model's reply text.
                            return new Args_analyzechart { Chart = analyzeChart, Question = Util.NoneAs(Util.Get<string>(arg, "question"), res.reply) };
                        }
                        break;
                    case Function.analyzereport:
                        var analyzeReport = Util.Get<AiReport>(arg, "report") ?? arg.ToObject<AiReport>();
                        if (analyzeReport != null && analyzeReport.Tid > 0 && Util.Have(analyzeReport.Groups))
                        {
                            detail = BuildStatsDetail(analyzeReport.Tid, analyzeReport.Title, "报表分析");
                            return new Args_analyzereport { Report = analyzeReport, Question = Util.NoneAs(Util.Get<string>(arg, "question"), res.reply) };
                        }
                        break;
                    case Function.searchhelp:
                        var helpQuery = Util.NoneAs(Util.Get<string>(arg, "query"), Util.Get<string>(arg, "question"));
                        if (!string.IsNullOrWhiteSpace(helpQuery))
                        {
                            detail = "<b>帮助问题：</b>" + Util.ToHtml(helpQuery);
                            return new Args_searchhelp { Query = helpQuery, Question = Util.NoneAs(Util.Get<string>(arg, "question"), res.reply) };
                        }
                        break;
                    case Function.addrecord:
                        tid0 = Util.Get<int>(arg, "tid");
                        var values = GetAddRecordValues(arg);
                        if (tid0 > 0 && values != null && values.Count > 0)
                        {
                            detail = BuildAddRecordDetail(tid0, values);
                            return new Args_addrecord { Tid = tid0, Values = values };
                        }
                        break;
                    case Function.batchupdate:
                        var batchArgs = BuildBatchUpdateArgs(arg);
                        if (batchArgs != null)
                        {
                            detail = ai.BuildBatchUpdateDetail(batchArgs);
                            return batchArgs;
                        }
                        break;
                    case Function.sendnotify:
                        var toUsers = Util.Get<string>(arg, "toUsers");
                        if (toUsers != null && !string.IsNullOrWhiteSpace(toUsers))
                        {
                            var content = Util.Get<string>(arg, "content");
                            if (content != null && !string.IsNullOrWhiteSpace(content))
                            {
                                var way = Util.Get<string>(arg, "way");
                                if (way != null && !string.IsNullOrWhiteSpace(way))
                                {
                                    var subject = Util.Get<string>(arg, "subject");
                                    detail = "<b>发给：</b>" + toUsers.Replace(",", "，") + (string.IsNullOrEmpty(subject) ? "" : "<br /><b>主题：</b>" + subject) + "<br /><b>内容：</b>" + Ais.RenderReply(content, ReplyFormat.markdown);
                                    NotifyWay nway = NotifyWay.None;
                                    // Each entry of the way list may be separated by ASCII or
                                    // full-width commas or semicolons. Every name that parses
                                    // case-insensitively is OR-ed into the flags, and unrecognized
                                    // names are ignored.
                                    foreach (var item in way.Split(new[] { ',', '，', ';', '；' }, StringSplitOptions.RemoveEmptyEntries))
                                    {
                                        if (Enum.TryParse(item, true, out NotifyWay parsedWay)) nway |= parsedWay;
                                    }
                                    return new Args_sendnotify { ToUsers = toUsers, Subject = subject, Content = content, Way = nway };
                                }

                            }
                        }
                        break;
                    case Function.sendsms:
                        var toNums = Util.Get<string>(arg, "toNumbers");
                        if (toNums != null && toNums.Length > 10)
                        {
                            var smsContent = Util.Get<string>(arg, "content");
                            if (smsContent != null && smsContent.Length > 0)
                            {
                                detail = "<b>发给：</b>" + toNums.Replace(",", "，") + "<br /><b>内容：</b>" + Ais.RenderReply(smsContent, ReplyFormat.markdown);
                                return new Args_sendsms { ToNumbers = toNums, Content = smsContent };
                            }
                        }
                        break;
                    case Function.sendsmsbydata:
                        var smsData = Util.Get<int>(arg, "tid");
                        if (smsData > 0)
                        {
                            var phoneField = Util.Get<string>(arg, "phonefield");
                            if (phoneField != null)
                            {
                                var smsDataContent = Util.Get<string>(arg, "content");
                                if (smsDataContent != null && !string.IsNullOrWhiteSpace(smsDataContent))
                                {
                                    detail = "<b>短信内容：</b>" + Ais.RenderReply(smsDataContent, ReplyFormat.markdown);
                                    return new Args_sendsmsbydata { Tid = smsData, DtoFilter = Util.Get<velleno.Dto.Filter>(arg, "filter"), PhoneField = phoneField, Content = smsDataContent };
                                }
                            }
                        }
                        break;
                    case Function.sendmail:
                        var toEmails = Util.Get<string>(arg, "toEmails");
                        if (toEmails != null && toEmails.Length > 4)
                        {
                            var mailSubject = Util.Get<string>(arg, "subject");
                            if (mailSubject != null)
                            {
                                var mailContent = Util.Get<string>(arg, "content");
                                if (mailContent != null && !string.IsNullOrWhiteSpace(mailContent))
                                {
                                    detail = "<b>发给：</b>" + toEmails.Replace(",", "，") + "<br/><b>内容：</b>" + Ais.RenderReply(mailContent, ReplyFormat.markdown);
                                    return new Args_sendmail { ToEmails = toEmails, Subject = mailSubject, Content = mailContent };
                                }
                            }
                        }
                        break;
                    case Function.sendmailbydata:
                        var mailData = Util.Get<int>(arg, "tid");
                        if (mailData > 0)
                        {
                            var emailField = Util.Get<string>(arg, "emailfield");
                            if (emailField != null)
                            {
                                var mailSubject = Util.Get<string>(arg, "subject");
                                if (mailSubject != null)
                                {
                                    var mailContent = Util.Get<string>(arg, "content");
                                    if (mailContent != null && !string.IsNullOrWhiteSpace(mailContent))
                                    {
                                        detail = "<b>邮件内容：</b><br />" + Ais.RenderReply(mailContent, ReplyFormat.markdown);
                                        return new Args_sendmailbydata { Tid = mailData, DtoFilter = Util.Get<velleno.Dto.Filter>(arg, "filter"), EmailField = emailField, Subject = mailSubject, Content = mailContent };
                                    }
                                }
                            }
                        }
                        break;
                }
            }
            return null;
        }

        /// <summary>
        /// After rendering, replaces placeholders of the form {{ref:rid.file}} or {{src:rid.file}},
        /// with optional spaces. For example, "{{ ref : 12 . 2 }}" gives kind ref, record 12 and
        /// file index 2, while "{{src:7.report.pdf}}" gives record 7 and file name report.pdf. A
        /// numeric file part is looked up by index and any other by name. A record id that does not
        /// fit an int leaves the placeholder as it was.
        /// </summary>
        static string RenderKbReply(string reply, ReplyFormat format, string service)
        {
            var html = Ais.RenderReply(reply, format);
            if (string.IsNullOrEmpty(html)) return html;
            return Regex.Replace(html, @"\{\{\s*(ref|src)\s*:\s*(\d+)\s*\.\s*([^{}]+?)\s*\}\}", m =>
            {
                var kind = m.Groups[1].Value;
                int rid;
                if (!int.TryParse(m.Groups[2].Value, out rid)) return m.Value;
                var file = m.Groups[3].Value.Trim();
                int index;
                if (int.TryParse(file, out index)) return RenderKbReference(service, kind, rid, index);
                return RenderKbReference(service, kind, rid, file);
            }, RegexOptions.IgnoreCase);
        }

        /// <summary>
        /// A file that cannot be resolved renders as nothing, so the placeholder simply disappears
        /// from the reply.
        /// </summary>
        static string RenderKbReference(string service, string kind, int rid, int index)
        {
            FileItem item = default(FileItem);
            if (!KbKnowledge.TryGetKnowledgeFile(service, kind, rid, index, out item)) return "";
            return RenderKbReferenceItem(rid, item);
        }

        static string RenderKbReference(string service, string kind, int rid, string fileName)
        {
            FileItem item = default(FileItem);
            if (!KbKnowledge.TryGetKnowledgeFile(service, kind, rid, fileName, out item)) return "";
            return RenderKbReferenceItem(rid, item);
        }

        /// <summary>
        /// Only the file name part of the stored path is used, and it is looked up under
        /// UploadFiles/&lt;database type&gt; in the application folder; a missing file renders as
        /// nothing. Images become anchors grouped per record through the rel value. Other files
        /// become a file block with an extension icon, an unknown-icon fallback, and a filebox call
        /// with JavaScript-encoded arguments and signed preview and download tokens.
        /// </summary>
        static string RenderKbReferenceItem(int rid, FileItem item)
        {
            var dbType = Sys.DatabaseType.ToString();
            var fileName = Path.GetFileName(item.File);
            var name = string.IsNullOrWhiteSpace(item.Name) ? fileName : item.Name;
            var file = new FileInfo(Path.Combine(Sys.AppPath, "UploadFiles", dbType, fileName));
            if (!file.Exists) return "";
            var templet = KbKnowledge.GetTemplet();
            var tid = templet == null ? 0 : templet.ID;
            if (IsKbReferenceImage(fileName))
            {
                var src = HttpUtility.HtmlAttributeEncode("UploadFiles/" + dbType + "/" + HttpUtility.UrlPathEncode(fileName));
                var title = HttpUtility.HtmlAttributeEncode(name);
                var rel = "cb_kbref" + rid;
                return "<a href='" + src + "' title='" + title + "' rel='" + rel + "' class='kbRefPhoto'><img src='" + src + "' /></a>";
            }
            var ext = HttpUtility.HtmlAttributeEncode(Path.GetExtension(fileName).TrimStart('.'));
            var encodedName = HttpUtility.HtmlEncode(name);
            var jsFile = HttpUtility.JavaScriptStringEncode(fileName);
            var jsName = HttpUtility.JavaScriptStringEncode(name);
            var jsDbType = HttpUtility.JavaScriptStringEncode(dbType);
            var jsSize = HttpUtility.JavaScriptStringEncode(Util.FormatSize(file.Length));
            var jsRoot = HttpUtility.JavaScriptStringEncode(Sys.InternetUrl);
            var previewSign = ui.SignFile(file.FullName, FileAction.Preview, tid);
            // The download token is the literal null when download control is on and the user
            // cannot download from the knowledge-base template.
            var downloadSign = !Sys.DownloadCtrl || Power.Downloadable(tid) ? ui.SignFile(file.FullName, FileAction.Download, tid) : "null";
            return "<span class='fileBlock'><img src='images/fileico/" + ext + ".gif' onerror=\"this.src='images/fileico/unknown.gif'\" class='fileico' /><a href='#' onclick='return filebox(\"" + jsFile + "\",\"" + jsName + "\",null,\"" + jsDbType + "\",\"" + jsSize + "\",\"" + jsRoot + "\"," + tid + "," + previewSign + "," + downloadSign + ");'>" + encodedName + "</a></span>";
        }

        static bool IsKbReferenceImage(string fileName)
        {
            // Image detection is by extension only, case-insensitive.
            return Regex.IsMatch(Path.GetExtension(fileName) ?? "", "^\\.(jpg|jpeg|png|gif|bmp|webp)$", RegexOptions.IgnoreCase);
        }

        /// <summary>
        /// Page method for loading knowledge-base history from script. A blank service returns an
        /// empty string, an unknown or disabled service throws, and an anonymous caller without a
        /// valid id throws.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string LoadKbHistory(string service, string anonId)
        {
            if (string.IsNullOrWhiteSpace(service)) return "";
            var ks = KbKnowledge.GetService(service) ?? throw new Exception("AI 客服链接无效。");
            if (!ks.Enabled) throw new Exception("该 AI 客服尚未启用。");
            return RenderKbHistoryMsgs(Ais.GetLastMsgs(GetKbHistoryUserName(anonId, true), 20, GetKbAppId(service)), service);
        }

        /// <summary>
        /// Unlike RenderMsgs, assistant records show only the reply text with file references and
        /// no action buttons. A record that cannot be parsed is shown HTML-encoded.
        /// </summary>
        static string RenderKbHistoryMsgs(List<AiMsgRecord> msgs, string service)
        {
            var sb = new StringBuilder();
            foreach (var msg in msgs)
            {
                if (msg.Role == "assistant")
                {
                    var res = Util.ParseJson<AiChatResponse>(msg.Content);
                    if (res != null) sb.AppendLine("<div class=\"ai_assistant\">" + RenderKbReply(res.reply, res.reply_format, service) + "</div>");
                    else sb.AppendLine("<div class=\"ai_assistant\">" + HttpUtility.HtmlEncode(msg.Content) + "</div>");
                }
                else
                {
                    sb.AppendLine("<div class=\"ai_" + msg.Role + "\">" + HttpUtility.HtmlEncode(msg.Content) + "</div>");
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Runs a function call by its saved message id. It tries the session cache first and falls
        /// back to re-parsing the stored response. Analysis and help calls get their app id from
        /// the stored message when missing. Arguments are dispatched by type; failures come back as
        /// an unsuccessful call response tagged with the function being run.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static AiCallRes FunctionCall(int msgid)
        {
            Function func = Function.none;
            var callDic = HttpContext.Current.Session["LastCallArgs"] as Dictionary<int, object>;
            // On the cache path func stays none until a type test below sets it; only the fallback
            // gets func from getCallArgs.
            if (callDic == null || !callDic.TryGetValue(msgid, out var argsObj)) argsObj = getCallArgs(Ais.GetAiResponse(msgid), out func, out _);
            if (argsObj == null) return ai.MakeCallResponse(false, "未找到对应的调用参数！", Function.none);
            if (argsObj is Args_analyzechart typedAnalyzeChart && string.IsNullOrEmpty(typedAnalyzeChart.AppID)) typedAnalyzeChart.AppID = Ais.GetAiAppId(msgid);
            if (argsObj is Args_analyzereport typedAnalyzeReport && string.IsNullOrEmpty(typedAnalyzeReport.AppID)) typedAnalyzeReport.AppID = Ais.GetAiAppId(msgid);
            if (argsObj is Args_searchhelp typedSearchHelp && string.IsNullOrEmpty(typedSearchHelp.AppID)) typedSearchHelp.AppID = Ais.GetAiAppId(msgid);
            try
            {
                if (argsObj is Args_getdata typedGetdata) { func = Function.getdata; return ai.GetData(typedGetdata); }
                if (argsObj is Args_getmetric typedGetMetric) { func = Function.getmetric; return ai.GetMetric(typedGetMetric); }
                if (argsObj is Args_addrecord typedAddRecord) { func = Function.addrecord; return ai.AddRecord(typedAddRecord); }
                if (argsObj is Args_batchupdate typedBatchUpdate) { func = Function.batchupdate; return ai.BatchUpdate(typedBatchUpdate); }
                if (argsObj is Args_sendsms typedSendSms) { func = Function.sendsms; return ai.SendSms(typedSendSms); }
                if (argsObj is Args_sendsmsbydata typedSendSmsByData) { func = Function.sendsmsbydata; return ai.SendSmsByData(typedSendSmsByData); }
                if (argsObj is Args_sendmail typedSendMail) { func = Function.sendmail; return ai.SendMail(typedSendMail); }
                if (argsObj is Args_sendmailbydata typedSendMailByData) { func = Function.sendmailbydata; return ai.SendMailByData(typedSendMailByData); }
                if (argsObj is Args_sendnotify typedSendNotify) { func = Function.sendnotify; return ai.SendNotify(typedSendNotify); }
                if (argsObj is Args_makechart typedMakeChart) { func = Function.makechart; return ai.MakeChart(typedMakeChart); }
                if (argsObj is Args_makereport typedMakeReport) { func = Function.makereport; return ai.MakeReport(typedMakeReport); }
                if (argsObj is Args_analyzechart typedAnalyzeChart2) { func = Function.analyzechart; return ai.AnalyzeChart(typedAnalyzeChart2, msgid); }
                if (argsObj is Args_analyzereport typedAnalyzeReport2) { func = Function.analyzereport; return ai.AnalyzeReport(typedAnalyzeReport2, msgid); }
                if (argsObj is Args_searchhelp typedSearchHelp2) { func = Function.searchhelp; return ai.SearchHelp(typedSearchHelp2, msgid); }
                return ai.MakeCallResponse(false, "未实现此功能！", Function.none);
            }
            catch (Exception ex)
            {
                return ai.MakeCallResponse(false, "错误：" + ex.Message, func);
            }
        }

        /// <summary>
        /// Knowledge-base mode clears only that service's history and requires an identifiable
        /// user; otherwise the user's general chat history is cleared.
        /// </summary>
        protected void aClear_Click(object sender, EventArgs e)
        {
            var service = GetKbServiceId();
            if (!string.IsNullOrEmpty(service)) Ais.ClearMessages(GetKbHistoryUserName(true), GetKbAppId(service));
            else Ais.ClearMessages(ui.My.UserInfo.UserName);
            RegScript("clearMessages();", "clearMsgs");
        }

        /// <summary>
        /// Returns true when the arguments name a field that does not exist on the target table,
        /// and reports that table through tid so AskAI can retry with its metadata. Function names
        /// are matched with LaxEquals. A non-positive tid on the generic path counts as nothing to
        /// check.
        /// </summary>
        bool ExistsIllegalField(AiChatResponse res, out int tid)
        {
            tid = 0;
            var args = res?.function_call?.arguments;
            if (args == null) return false;
            var funcName = res.function_call.name;
            if (Util.LaxEquals(funcName, "getmetric"))
            {
                var metricArgs = Util.Get<BoardMetric>(args, "metric") ?? args.ToObject<BoardMetric>();
                if (metricArgs == null) return false;
                tid = metricArgs.Tid;
                if (ExistsIllegalField(tid, metricArgs.Filter)) return true;
                // The metric's target field and its top-one sort field are checked only when
                // given.
                if (!string.IsNullOrEmpty(metricArgs.TargetField) && Fields.getField(tid, metricArgs.TargetField) == null) return true;
                var sortBy = metricArgs.Top1_By?.SortBy;
                if (!string.IsNullOrEmpty(sortBy) && Fields.getField(tid, sortBy) == null) return true;
                return false;
            }
            if (Util.LaxEquals(funcName, "makechart") || Util.LaxEquals(funcName, "analyzechart"))
            {
                var chartArgs = Util.Get<AiChart>(args, "chart") ?? args.ToObject<AiChart>();
                tid = chartArgs?.Tid ?? 0;
                return ExistsIllegalChartField(chartArgs);
            }
            if (Util.LaxEquals(funcName, "makereport") || Util.LaxEquals(funcName, "analyzereport"))
            {
                var reportArgs = Util.Get<AiReport>(args, "report") ?? args.ToObject<AiReport>();
                tid = reportArgs?.Tid ?? 0;
                return ExistsIllegalReportField(reportArgs);
            }
            tid = Util.Get<int>(res.function_call.arguments, "tid");
            if (tid <= 0)
            {
                return false;
            }
            var filter = Util.Get<velleno.Dto.Filter>(args, "filter"); // AI 尚会操作表格查询，先判断该条件是否合法
            if (ExistsIllegalField(tid, filter)) return true;
            // For add and batch update the values must be non-empty. Each key must be either a
            // numeric field id belonging to this table or a field name found on it; a blank key or
            // any other key is illegal.
            if (Util.LaxEquals(res.function_call.name, "addrecord") || Util.LaxEquals(res.function_call.name, "batchupdate"))
            {
                var values = GetAddRecordValues(args);
                if (values == null || values.Count == 0) return true;
                foreach (var key in values.Keys)
                {
                    if (string.IsNullOrWhiteSpace(key)) return true;
                    if (int.TryParse(key, out var fieldId))
                    {
                        var field = Fields.getFieldById(fieldId);
                        if (field != null && field.TempletId == tid) continue;
                    }
                    else if (Fields.getField(tid, key) != null) continue;
                    return true;
                }
            }
            // The email and phone field names used by the by-data senders are checked against the
            // same table.
            var field0 = Util.Get<string>(args, "emailfield");
            if (!string.IsNullOrEmpty(field0))
            {
                if (Fields.getField(tid, field0) == null) return true;
            }
            field0 = Util.Get<string>(args, "phonefield");
            if (!string.IsNullOrEmpty(field0))
            {
                if (Fields.getField(tid, field0) == null) return true;
            }
            return false;
        }

        /// <summary>
        /// The group field is required and must exist, each value field must exist, and the sort
        /// field may also be the pseudo-field Count. The filter fields are checked first.
        /// </summary>
        bool ExistsIllegalChartField(AiChart chart)
        {
            if (chart == null || chart.Tid <= 0) return false;
            var tid = chart.Tid;
            if (ExistsIllegalField(tid, chart.Filter)) return true;
            if (ExistsIllegalField(tid, chart.GroupField, false)) return true;
            if (Util.Have(chart.ValueFields))
            {
                foreach (var field in chart.ValueFields)
                    if (ExistsIllegalField(tid, field, false)) return true;
            }
            var sortBy = chart.Sort?.SortBy;
            return !string.IsNullOrWhiteSpace(sortBy) && ExistsIllegalField(tid, sortBy, true);
        }

        /// <summary>
        /// Each group needs an existing field, so a null group counts as illegal. Group sorts and
        /// the detail sort may use Count. The listed and excluded fields must all exist.
        /// </summary>
        bool ExistsIllegalReportField(AiReport report)
        {
            if (report == null || report.Tid <= 0) return false;
            var tid = report.Tid;
            if (ExistsIllegalField(tid, report.Filter)) return true;
            if (Util.Have(report.Groups))
            {
                foreach (var group in report.Groups)
                {
                    if (ExistsIllegalField(tid, group?.Field, false)) return true;
                    var sortBy = group?.Sort?.SortBy;
                    if (!string.IsNullOrWhiteSpace(sortBy) && ExistsIllegalField(tid, sortBy, true)) return true;
                }
            }
            if (Util.Have(report.Fields))
            {
                foreach (var field in report.Fields)
                    if (ExistsIllegalField(tid, field, false)) return true;
            }
            if (Util.Have(report.Except))
            {
                foreach (var field in report.Except)
                    if (ExistsIllegalField(tid, field, false)) return true;
            }
            var detailSort = report.DetailSort?.SortBy;
            return !string.IsNullOrWhiteSpace(detailSort) && ExistsIllegalField(tid, detailSort, true);
        }

        /// <summary>
        /// A blank name is always illegal. Count is accepted, case-insensitively, only when
        /// allowCount is true.
        /// </summary>
        bool ExistsIllegalField(int tid, string fieldName, bool allowCount = false)
        {
            if (allowCount && string.Equals(fieldName, "Count", StringComparison.OrdinalIgnoreCase)) return false;
            return string.IsNullOrWhiteSpace(fieldName) || Fields.getField(tid, fieldName) == null;
        }

        /// <summary>
        /// A filter with no conditions is legal; a condition with an empty or unknown field makes
        /// the whole filter illegal.
        /// </summary>
        bool ExistsIllegalField(int tid, velleno.Dto.Filter filter)
        {
            var list = filter?.Filters;
            if (!Util.Have(list)) return false;
            foreach (var item in list)
            {
                if (string.IsNullOrEmpty(item.Field)) return true;
                if (Fields.getField(tid, item.Field) == null) return true;
            }
            return false;
        }

        /// <summary>
        /// The values dictionary may appear under any of the keys values, fields or data, which are
        /// passed to Util.Get as alternatives.
        /// </summary>
        static Dictionary<string, object> GetAddRecordValues(JObject arg)
        {
            if (arg == null) return null;
            return Util.Get<Dictionary<string, object>>(arg, "values", "fields", "data");
        }

        /// <summary>
        /// A batch update is built only with a positive tid, at least one value and a filter with
        /// at least one condition, so this method returns no update that lacks conditions.
        /// </summary>
        static velleno.Model.Args_batchupdate BuildBatchUpdateArgs(JObject arg)
        {
            if (arg == null) return null;
            var tid = Util.Get<int>(arg, "tid");
            var values = GetAddRecordValues(arg);
            var filter = Util.Get<velleno.Dto.Filter>(arg, "filter");
            if (tid <= 0 || values == null || values.Count == 0 || filter == null || !Util.Have(filter.Filters)) return null;
            return new velleno.Model.Args_batchupdate { Tid = tid, Values = values, DtoFilter = filter };
        }

        /// <summary>
        /// Starts with the template name when found, then lists one "name：value" line per entry. A
        /// numeric key is shown by its field name only if that field belongs to tid; otherwise the
        /// raw key is shown. The trailing six-character "&lt;br /&gt;" is cut off, and empty values
        /// give "（空）".
        /// </summary>
        static string BuildAddRecordDetail(int tid, Dictionary<string, object> values)
        {
            var templet = Templets.getTempletById(tid);
            var sb = new StringBuilder();
            if (templet != null) sb.Append("<b>添加：</b>").Append(Util.ToHtml(templet.Name)).Append("<br />");
            if (values == null || values.Count == 0) return sb.Append("（空）").ToString();
            foreach (var item in values)
            {
                var key = item.Key ?? "";
                velleno.Model.Field field = null;
                if (int.TryParse(key, out var fieldId))
                {
                    field = Fields.getFieldById(fieldId);
                    if (field != null && field.TempletId != tid) field = null;
                }
                else field = Fields.getField(tid, key);
                var name = field == null ? key : field.Name;
                sb.Append(Util.ToHtml(name)).Append("：").Append(Util.ToHtml(Util.AsText(item.Value))).Append("<br />");
            }
            var detail = sb.ToString();
            return detail.EndsWith("<br />") ? detail.Substring(0, detail.Length - 6) : detail;
        }

        /// <summary>
        /// The title falls back to the template name, or to 未命名 when the template is not found; the
        /// data-table line is added only for a found template.
        /// </summary>
        static string BuildStatsDetail(int tid, string title, string typeName)
        {
            var templet = Templets.getTempletById(tid);
            var sb = new StringBuilder();
            sb.Append("<b>").Append(Util.ToHtml(typeName)).Append("：</b>");
            sb.Append(Util.ToHtml(Util.NoneAs(title, templet == null ? "未命名" : templet.Name)));
            if (templet != null) sb.Append("<br /><b>数据表：</b>").Append(Util.ToHtml(templet.Name));
            return sb.ToString();
        }
    }
}
