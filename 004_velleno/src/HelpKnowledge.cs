/*
 * Answers a help question by ranking chunks of a JSON-lines help index and returning the best as
 * snippets, together with a fixed platform description, navigation entries filtered by the current
 * user's permissions, and a fixed list of task paths. Search drives the flow: LoadIndex supplies
 * chunks from a static cache keyed on the index file's write time, ExtractTerms turns the question
 * and the active page into terms, Score rates each chunk, near-duplicates are collapsed, and
 * MakeSnippet trims each winner around its first matching term. The other classes are the shapes
 * of an index line and of the returned result.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Web;
using velleno.Model;
using Newtonsoft.Json;

namespace velleno
{
    /// <summary>
    /// All members are static. The index cache is shared by every caller across requests.
    /// </summary>
    public static class HelpKnowledge
    {
        /// <summary>
        /// Used when the caller passes zero or a negative count.
        /// </summary>
        private const int DefaultTopN = 6;
        /// <summary>
        /// Content longer than this is cut to a window of this many characters, with ellipses added
        /// outside it.
        /// </summary>
        private const int MaxSnippetChars = 1100;
        /// <summary>
        /// Guards Cache and CacheTime together, so the list and its file time always change as a
        /// pair.
        /// </summary>
        private static readonly object SyncRoot = new object();
        private static List<HelpChunk> Cache;
        /// <summary>
        /// The index file's last UTC write time when Cache was filled. A different time on disk
        /// triggers a reload.
        /// </summary>
        private static DateTime CacheTime;

        /// <summary>
        /// Matched case-insensitively as substrings of the text in ExtractTerms. Overlapping
        /// entries can all match the same text.
        /// </summary>
        private static readonly string[] KnownTerms = new[]
        {
            "蓝点", "通用管理系统", "模板", "字段", "字段类型", "目录", "记录", "视图", "表格视图", "缩略视图",
            "图表视图", "报表视图", "详情视图", "版式", "流程", "流程审批", "审批", "权限", "角色", "用户", "机构",
            "数据中心", "设计中心", "事务中心", "信息中心", "首页", "看板", "导入", "导出", "打印", "查询", "查询字段", "公式", "自动编号", "自动填充",
            "输入提示", "默认值", "筛选", "排序", "分组", "统计", "报表", "图表", "提醒", "自动提醒", "自动任务", "添加", "创建", "修改", "删除", "设置", "步骤",
            "操作路径", "设计", "备份", "API", "AI", "智能体", "短信", "邮件", "微信", "飞书", "登录", "注册", "授权", "注册码", "加密狗", "服务器", "Access", "SQL Server",
            "MsSql", "安装", "升级", "更新", "价格", "版本", "移动端", "手机", "附件", "图片", "评论"
        };

        /// <summary>
        /// The empty-query and empty-index cases are reported through error with no snippets. topN
        /// caps the snippet count. activeUrl and activeContent describe the page the user is on and
        /// only nudge the ranking of chunks the query already matched.
        /// </summary>
        public static HelpSearchResult Search(string query, string activeUrl = null, string activeContent = null, int topN = DefaultTopN)
        {
            // Null becomes empty, so the checks and ExtractTerms below always see a string.
            query = (query ?? "").Trim();
            // A zero or negative count falls back to the default of 6 instead of returning
            // nothing.
            if (topN <= 0) topN = DefaultTopN;

            // The overview, navigation and operation paths are filled before the query is checked,
            // so even an error result carries them. Building navigation reads the current HTTP
            // request and user.
            var result = new HelpSearchResult
            {
                kind = "help",
                query = query,
                system_overview = BuildSystemOverview(),
                navigation = BuildNavigationExamples(),
                operation_paths = BuildOperationPaths(),
                snippets = new List<HelpSearchHit>()
            };

            if (string.IsNullOrWhiteSpace(query))
            {
                result.error = "缺少帮助检索问题。";
                return result;
            }

            // A missing index file and a file with no usable lines both arrive here as an empty
            // list.
            var chunks = LoadIndex();
            if (chunks.Count == 0)
            {
                result.error = "帮助知识库索引为空或尚未生成。";
                return result;
            }

            // Query terms drive the scoring. Page terms come from the URL plus only the first 800
            // characters of page content. A null URL or null content adds nothing to the joined
            // text.
            var terms = ExtractTerms(query);
            var activeTerms = ExtractTerms(activeUrl + " " + Limit(activeContent, 800));
            // The whole query, lower-cased and stripped of all whitespace, is scored as a phrase
            // only when it is at least 4 characters long.
            var phrase = Normalize(query);

            // Chunks scoring zero are dropped. Chunks whose normalized content shares the same
            // first 180 characters count as duplicates, and only the highest-scoring one survives;
            // content shorter than 180 characters must match in full. The survivors are sorted by
            // score again and cut to topN.
            var scored = chunks
                .Select(c => new { chunk = c, score = Score(c, terms, activeTerms, phrase) })
                .Where(x => x.score > 0)
                .OrderByDescending(x => x.score)
                .GroupBy(x => Normalize(x.chunk.content).Length > 180 ? Normalize(x.chunk.content).Substring(0, 180) : Normalize(x.chunk.content))
                .Select(g => g.OrderByDescending(x => x.score).First())
                .OrderByDescending(x => x.score)
                .Take(topN)
                .ToList();

            // Each hit keeps the chunk's id, title and section, its score rounded to three
            // decimals, and a snippet cut around the first occurrence of a raw query term.
            foreach (var item in scored)
            {
                var c = item.chunk;
                result.snippets.Add(new HelpSearchHit
                {
                    id = c.id,
                    title = c.title,
                    section = c.section,
                    score = Math.Round(item.score, 3),
                    content = MakeSnippet(c.content, terms)
                });
            }

            // hit_count equals the number of snippets. When nothing matched it is zero and error
            // stays null.
            result.hit_count = result.snippets.Count;
            return result;
        }

        /// <summary>
        /// Reads App_Data/AI/help_index.jsonl under the application path, one HelpChunk JSON object
        /// per line. The returned list is the shared cached instance, so callers must only read it.
        /// </summary>
        private static List<HelpChunk> LoadIndex()
        {
            var path = Path.Combine(Sys.AppPath, "App_Data", "AI", "help_index.jsonl");
            if (!File.Exists(path)) return new List<HelpChunk>();

            // The write time is read before taking the lock. A change made after this read is
            // picked up on a later call, when its newer time no longer equals CacheTime.
            DateTime modified = File.GetLastWriteTimeUtc(path);
            lock (SyncRoot)
            {
                // Any change in write time, forward or backward, forces a full reload. An
                // unchanged time reuses the list without touching the file.
                if (Cache != null && CacheTime == modified) return Cache;

                var list = new List<HelpChunk>();
                // Blank lines and lines that fail to deserialize are skipped silently, so one bad
                // line does not empty the index.
                foreach (var line in File.ReadLines(path))
                {
                    if (string.IsNullOrWhiteSpace(line)) continue;
                    try
                    {
                        var c = JsonConvert.DeserializeObject<HelpChunk>(line);
                        // Chunks whose content is null or blank are never indexed.
                        if (c != null && !string.IsNullOrWhiteSpace(c.content)) list.Add(c);
                    }
                    catch { }
                }
                Cache = list;
                CacheTime = modified;
                return Cache;
            }
        }

        /// <summary>
        /// Adds fixed weights for where the phrase and each term appear, all compared after
        /// Normalize, so case and spacing are ignored. Example: a term found in the title (16) and
        /// 10 times in the content (min(10, 8) × 2.2 = 17.6) scores 33.6. A phrase also found in
        /// the content adds 35 more.
        /// </summary>
        private static double Score(HelpChunk c, List<string> terms, List<string> activeTerms, string phrase)
        {
            string title = Normalize(c.title);
            string section = Normalize(c.section);
            string content = Normalize(c.content);
            // Null keywords count as none. Keywords are joined and then stripped of spaces, so a
            // term can match across the boundary between two keywords.
            string keywords = Normalize(string.Join(" ", c.keywords ?? new string[0]));
            double score = 0;

            // A normalized query under 4 characters earns no phrase bonus. Its terms are still
            // scored below.
            if (phrase.Length >= 4)
            {
                if (content.Contains(phrase)) score += 35;
                if (section.Contains(phrase)) score += 28;
                if (title.Contains(phrase)) score += 18;
            }

            foreach (string raw in terms)
            {
                // The length is checked on the raw term, before whitespace is removed.
                if (raw.Length < 2) continue;
                string term = Normalize(raw);
                if (title.Contains(term)) score += 16;
                if (section.Contains(term)) score += 12;
                if (keywords.Contains(term)) score += 10;
                // Content hits are capped at 8 per term, so one term's content weight tops out at
                // 17.6.
                int count = Count(content, term);
                score += Math.Min(count, 8) * 2.2;
            }

            // Page terms apply only after the query has already matched. The active page can
            // reorder results but never brings in a chunk on its own.
            if (score <= 0) return score;

            // Only the first 8 page terms count, each adding 1.5 when found in the title or
            // section.
            foreach (string raw in activeTerms.Take(8))
            {
                string term = Normalize(raw);
                if (term.Length < 2) continue;
                if (title.Contains(term) || section.Contains(term)) score += 1.5;
            }

            return score;
        }

        /// <summary>
        /// Collects terms in three passes over the same text, with AddTerm dropping
        /// case-insensitive duplicates and anything under 2 characters. Example: 如何设置流程审批 yields
        /// the known terms 流程, 流程审批, 审批 and 设置, then the run cleaned to 设置流程审批.
        /// </summary>
        private static List<string> ExtractTerms(string text)
        {
            var result = new List<string>();
            if (string.IsNullOrWhiteSpace(text)) return result;

            string lower = text.ToLowerInvariant();
            foreach (string known in KnownTerms)
                if (lower.Contains(known.ToLowerInvariant())) AddTerm(result, known);

            // Latin tokens need a letter followed by at least one more letter, digit, underscore,
            // dot, hash or hyphen; bare numbers need two digits. A known term such as SQL Server
            // is also split into its separate words here.
            foreach (Match m in Regex.Matches(text, @"[A-Za-z][A-Za-z0-9_.#-]{1,}|[0-9]{2,}"))
                AddTerm(result, m.Value);

            // Runs of CJK ideographs are taken 2 to 16 at a time, so a longer run becomes
            // consecutive pieces of up to 16. Question words are stripped before each piece is
            // added.
            foreach (Match m in Regex.Matches(text, @"[\u4e00-\u9fff]{2,16}"))
                AddTerm(result, CleanChineseTerm(m.Value));

            return result;
        }

        private static void AddTerm(List<string> result, string term)
        {
            term = (term ?? "").Trim();
            if (term.Length < 2) return;
            // The duplicate check ignores case, so the first spelling met is kept.
            if (result.Any(x => string.Equals(x, term, StringComparison.OrdinalIgnoreCase))) return;
            result.Add(term);
        }

        private static string CleanChineseTerm(string term)
        {
            term = (term ?? "").Trim();
            string[] stop = { "请问", "请", "帮我", "一下", "怎么", "怎样", "如何", "什么", "哪些", "是否", "能不能", "可以", "应该" };
            // Each stop word is removed wherever it occurs, even mid-run. What remains may fall
            // under 2 characters and then be rejected by AddTerm.
            foreach (string s in stop) term = term.Replace(s, "");
            return term.Trim();
        }

        /// <summary>
        /// Lower-cases and removes every whitespace character, so comparisons ignore case and
        /// spacing. Null and empty input both give an empty string.
        /// </summary>
        private static string Normalize(string text)
        {
            if (string.IsNullOrEmpty(text)) return string.Empty;
            text = Regex.Replace(text.ToLowerInvariant(), @"\s+", "");
            return text;
        }

        /// <summary>
        /// Counts non-overlapping occurrences with an ordinal comparison. For example, the term aa
        /// in aaaa counts 2. Score passes text and term that are already normalized.
        /// </summary>
        private static int Count(string text, string term)
        {
            if (string.IsNullOrEmpty(text) || string.IsNullOrEmpty(term)) return 0;
            int count = 0, index = 0;
            while ((index = text.IndexOf(term, index, StringComparison.Ordinal)) >= 0)
            {
                count++;
                index += term.Length;
            }
            return count;
        }

        /// <summary>
        /// Short content is returned whole. Longer content becomes a window of MaxSnippetChars
        /// characters that starts up to 160 before the earliest term hit. Example: with 3000
        /// characters and the first hit at 2500, start is 2340, then pulled back to 1900 so the
        /// window reaches the end; the result is ... plus the last 1100 characters, with no
        /// trailing ellipsis.
        /// </summary>
        private static string MakeSnippet(string content, List<string> terms)
        {
            content = (content ?? "").Trim();
            if (content.Length <= MaxSnippetChars) return content;

            int best = -1;
            foreach (string term in terms)
            {
                // Terms are searched in the original trimmed content, ignoring case but not
                // spacing. A term that matched in Score only after whitespace removal may not be
                // found here.
                int i = content.IndexOf(term, StringComparison.OrdinalIgnoreCase);
                if (i >= 0 && (best < 0 || i < best)) best = i;
            }
            // With no hit the window starts at the beginning of the content.
            if (best < 0) best = 0;

            int start = Math.Max(0, best - 160);
            if (start + MaxSnippetChars > content.Length) start = Math.Max(0, content.Length - MaxSnippetChars);
            string result = content.Substring(start, Math.Min(MaxSnippetChars, content.Length - start));
            if (start > 0) result = "..." + result;
            if (start + MaxSnippetChars < content.Length) result += "...";
            return result;
        }

        /// <summary>
        /// Returns null and strings within max unchanged. Longer strings are cut to max characters.
        /// </summary>
        private static string Limit(string text, int max)
        {
            if (string.IsNullOrEmpty(text) || text.Length <= max) return text;
            return text.Substring(0, max);
        }

        /// <summary>
        /// Fixed description of the platform, returned with every search.
        /// </summary>
        private static string BuildSystemOverview()
        {
            return "本系统是无代码管理软件平台，管理员通过设计模板（即表结构）、字段、版式、流程、权限等，搭建数据管理、流程审批、信息发布、消息通知、统计分析、导入导出和自动化功能等。"
                 + "同一批数据可用表格、详情、缩略、概要、图表、报表六个视图呈现。"
                 + "表格/详情视图，及编辑页面都有各自独立的版式设计和管理。";
        }

        /// <summary>
        /// Lists top bar and left sidebar entries as area, label, target and note. Each conditional
        /// entry is added only when the current user's permissions and the system settings allow
        /// it. Reads HttpContext.Current and ui.My, so it needs a live request.
        /// </summary>
        private static List<HelpNavLink> BuildNavigationExamples()
        {
            var items = new List<HelpNavLink>();
            items.Add(new HelpNavLink("顶栏", "首页", "home.aspx", "系统首页"));
            HttpContext context = HttpContext.Current;
            bool logged = context.Request.IsAuthenticated;
            UserContext uc = ui.My;
            RolePower power = uc.RolePower;
            // The information center link needs system admin rights or read or publish rights on
            // information.
            if (power.SysAdmin || power.InfoPower.AllowRead || power.InfoPower.AllowPublish)
                items.Add(new HelpNavLink("顶栏", Sys.InfoCenterText, "infoList.aspx", "信息中心、通知、文档、新闻等"));
            // Signed-in users always get the data center and search links. Otherwise
            // template-creation rights, or any template access for the user's name and roles,
            // decide.
            if (logged || power.EnCreatTemplet || Power.HasAnyTemplet(uc.UserInfo.UserName, uc.Roles))
            {
                items.Add(new HelpNavLink("顶栏", Sys.DataCenterText, "templets.aspx?mode=data", "按模板进入数据添加、浏览和搜索"));
                items.Add(new HelpNavLink("顶栏", "搜索", "dataHome.aspx", "数据搜索、收藏和捷径。可跨模板搜索或选定模板搜索"));
            }
            // The workflow link requires workflow to be enabled and the user to be signed in or
            // able to start a flow.
            if (Sys.WorkFlow.Enabled && (logged || uc.FlowStartable)) items.Add(new HelpNavLink("顶栏", Sys.TransCenterText, "trans.aspx", "流程、待办事项和事务处理"));
            if (Sys.EnableMessage && logged) items.Add(new HelpNavLink("顶栏", "消息", "msgs.aspx", "站内消息管理"));
            if (power.SysAdmin) items.Add(new HelpNavLink("顶栏", "系统管理", "adminHome.aspx", "系统设置入口，仅管理员可见"));
            // System admins already get the system management entry, so this link appears only for
            // user admins who are not system admins.
            if (!power.SysAdmin && power.UserAdmin) items.Add(new HelpNavLink("顶栏", "用户管理", "users.aspx", "用户和组织管理，仅管理员或用户管理权限可见"));

            //左侧栏
            if (ui.My.DataAdmin) items.Add(new HelpNavLink("左侧栏", "添加", "select.aspx", "选择模板后添加数据"));
            // Browse, search, the view entries and live help are added for every user.
            items.Add(new HelpNavLink("左侧栏", "浏览", "select.aspx?action=View", "选择模板后浏览数据"));
            items.Add(new HelpNavLink("左侧栏", "搜索", "select.aspx?action=Search", "选择模板后搜索数据"));
            if (ui.My.TempletAdmin) items.Add(new HelpNavLink("左侧栏", "设计中心", "templets.aspx", "点击模板进入设计页面，添加和管理字段；模板右键 -> 设置，可设置默认排序/组合唯一字段(即联合主键)/数据有效性验证等，以及流程/关系/数据保护/提醒/生成/自定义操作等标签页下的设置"));
            if (Sys.EnableMessage && power.MsgPower.AllowSend) items.Add(new HelpNavLink("左侧栏", "发送消息", "msg.aspx", "发送站内消息"));
            if (power.MailPower.AllowSend) items.Add(new HelpNavLink("左侧栏", "发送邮件", "mail.aspx", "发送邮件"));
            // The SMS link also needs both an SMS user id and password to be configured.
            if (Sys.SmsSetting.Enabled && power.SmsPower.AllowSend && !string.IsNullOrEmpty(Sys.SmsSetting.UserID) && !string.IsNullOrEmpty(Sys.SmsSetting.Password)) items.Add(new HelpNavLink("左侧栏", "发送短信", "sms.aspx", "发送短信"));
            // View entries point to page names. The help entry's target is a script call, not a
            // page.
            items.AddRange(new List<HelpNavLink> {
                new HelpNavLink("左侧栏", "表格视图", "table.aspx", "以表格方式查看当前数据"),
                new HelpNavLink("左侧栏", "图表视图", "chart.aspx", "以图表方式统计当前数据"),
                new HelpNavLink("左侧栏", "报表视图", "report.aspx", "以分组报表方式统计当前数据"),
                new HelpNavLink("左侧栏", "详情视图", "detail.aspx", "查看记录详情"),
                new HelpNavLink("左侧栏", "缩略视图", "thumb.aspx", "以缩略图方式查看当前数据"),
                new HelpNavLink("左侧栏", "概要视图", "summary.aspx", "以概要视图查看当前数据"),
                new HelpNavLink("左侧栏", "实时帮助", "showHelp()", "查看当前页面或操作相关帮助")
            });

            return items;
        }

        /// <summary>
        /// Fixed guide from task to menu path. Only the center names inserted from Sys settings
        /// vary.
        /// </summary>
        private static List<HelpOperationPath> BuildOperationPaths()
        {
            return new List<HelpOperationPath>
            {
                new HelpOperationPath("设计中心", "左侧栏：设计中心；或顶栏数据中心图标上点右键进入", "设计中心是管理模板的地方。空白处右键菜单，可添加/导入/导出/查找模板等；模板上右键菜单，有设计/导出/复制/删除/重命名/权限/设置等项"),
                new HelpOperationPath("数据中心", "左侧栏：数据中心；或点顶栏数据中心图标", "数据中心是管理数据的地方。空白处右键菜单，可备份选中或所有模板的数据，或从备份中恢复；模板上右键菜单，有添加/搜索/过滤器/数据管理等项"),
                new HelpOperationPath("添加数据", "左侧栏：添加 -> 选择模板 -> 填写表单 -> 保存", "也可在数据中心的模板图标上右键执行添加"),
                new HelpOperationPath("浏览数据", "左侧栏：浏览 -> 选择模板；或顶栏/左侧栏进入数据中心后点击打开", "打开后可在不同视图间切换"),
                new HelpOperationPath("搜索数据", "左侧栏：搜索 -> 选择模板；或使用顶栏搜索框/左侧栏快搜", "高级搜索也可从顶栏右侧搜索区选择模板后点向下箭头展开"),
                new HelpOperationPath("切换视图", "左侧栏：切换视图 -> 表格/图表/报表/详情/缩略/概要", "视图通常基于当前已打开或筛选出的数据"),
                new HelpOperationPath("设置报表", "打开数据 -> 切换到报表视图 -> 点击“报表设置”", "用于设置分组字段、显示字段、统计方法、明细和脚注"),
                new HelpOperationPath("设置图表", "打开数据 -> 切换到图表视图 -> 图表设置区设置 -> 点生成图表，或：图表操作 -> 保存", "用于设置图表类型、分组字段、统计字段、统计方法和排序等"),
                new HelpOperationPath("添加模板", "设计中心 -> 空白处右键 -> 添加模板 -> 输入模板名 -> 回车后进入模板设计页面，可开始添加字段", "模板相当于表结构，字段相当于列"),
                new HelpOperationPath("添加/编辑/删除字段", "设计中心 -> 点击打开模板（或模板上右键 -> 设计），可编辑/删除现有字段。下方有“添加字段”按钮", "模板设计页面，用于管理字段"),
                new HelpOperationPath("设置流程", "设计中心 -> 模板上右键 -> 设置 -> 流程 -> 创建流程或修改流程", "流程依附于模板；开始步骤的处理者才能发起流程；流程修改不影响已发起的流程"),
                new HelpOperationPath("发起流程", "左侧栏：事务 -> 发起流程；或点击顶栏" + Sys.TransCenterText + "图标后，点发起流程按钮", "具体入口受模板流程设置和用户权限影响"),
                new HelpOperationPath("设置生成", "设计中心 -> 模板上右键 -> 设置 -> 生成 -> 添加生成来源", "生成，即利用现有数据来产生新的数据"),
                new HelpOperationPath("设置结转", "设计中心 -> 模板上右键 -> 设置 -> 生成 -> 添加结转目标", "结转，就是将日常流水式的数据定期转移到另外的表，以便核算、封存数据，并减少当前表的数据量"),
                new HelpOperationPath("处理待办", "顶栏或左侧栏：事务中心 -> 待办事项", "用于处理分配给当前用户的流程任务"),
                new HelpOperationPath("发送消息/邮件/短信", "左侧栏：发送讯息 -> 消息/邮件/短信", "可见渠道受系统设置和用户发送权限影响"),
                new HelpOperationPath("修改个人资料", "顶栏右上方，点击当前用户名", "实际显示文字为当前用户名称"),
                new HelpOperationPath("系统管理", "顶栏：系统管理 ","系统设置/系统维护/用户管理/角色管理等，仅系统管理员可见"),
                new HelpOperationPath("用户管理", "顶栏：用户管理，或：系统管理 -> 用户管理", "仅管理员或具备用户管理权限者可见"),
                new HelpOperationPath("角色管理", "顶栏：系统管理 -> 角色管理", "空白处右键可添加角色；角色图标上右键，有：权限/重命名/克隆/删除/列出用户；权限对话框可勾选：系统权限（系统管理、用户管理、创建模板）、沟通权限（" + Sys.InfoCenterText + "发布/浏览/管理、消息/邮件/短信/微信等发送和群发权限）、AI权限（设计模板、版式、写作助手、对话栏等）；角色的模板权限在设计中心模板上设置"),
                new HelpOperationPath("设置权限", "系统管理 -> 角色管理 -> 选择角色 -> 权限设置", "权限设置分为信息权限、数据权限、流程权限、消息权限、邮件权限和短信权限等"),
                new HelpOperationPath("管理左侧栏版块", "鼠标移入左侧栏 -> 右上角齿轮图标，打开自定义左侧栏页面", "可添加以下类型版块：自定义版块（在编辑器中输入，或插入导航元素）、树形版块（添加树形结构菜单）、搜索版块（选择某个模板的搜索版式）、数据日历（在日历上显示指定表的统计数据）、数据导航（按某个报表的分组产生数据导航菜单）"),
                new HelpOperationPath("管理首页版块", "首页 -> 右上角齿轮图标；现有版块可从悬浮菜单隐藏", "可添加以下类型版块：图表/报表（指定数据表及其图表/报表设置）、数据日历、幻灯版块（图片来自" + Sys.TransCenterText + "或数据表）、看板版块（显示关注的统计指标）、网页版块（嵌入内部页面或外部链接）、RSS版块（显示预设RSS源）、自定义版块（在编辑器中输入，或插入导航元素）"),
                new HelpOperationPath("登录/退出", "主界面右上角", "此处有当前用户名、登录/退出/帮助链接"),
                new HelpOperationPath("操作中心菜单", "主窗口右下角的菜单图标", "可快速访问常见功能，如：切换视图、浏览/添加/搜索、设计中心/数据中心/系统管理、目录、事务、沟通 - 发送消息/邮件等、我的（个人资料、收藏、扫码传送等）")
            };
        }
    }

    /// <summary>
    /// Shape of one index line. Search reads only id, title, section, content and keywords, and
    /// keywords may be absent.
    /// </summary>
    public class HelpChunk
    {
        public string id { get; set; }
        public string title { get; set; }
        public string section { get; set; }
        public string source { get; set; }
        public string source_pdf { get; set; }
        public string content { get; set; }
        public string[] keywords { get; set; }
        public string updated { get; set; }
    }

    /// <summary>
    /// Returned by Search. error is set only for an empty query or an empty index.
    /// </summary>
    public class HelpSearchResult
    {
        public string kind { get; set; }
        public string query { get; set; }
        public string system_overview { get; set; }
        public List<HelpNavLink> navigation { get; set; }
        public List<HelpOperationPath> operation_paths { get; set; }
        public int hit_count { get; set; }
        public string error { get; set; }
        public List<HelpSearchHit> snippets { get; set; }
    }

    /// <summary>
    /// One ranked snippet, with its score rounded to three decimals.
    /// </summary>
    public class HelpSearchHit
    {
        public string id { get; set; }
        public string title { get; set; }
        public string section { get; set; }
        public double score { get; set; }
        public string content { get; set; }
    }

    /// <summary>
    /// area holds the top bar or left sidebar label that places the entry.
    /// </summary>
    public class HelpNavLink
    {
        public string area { get; set; }
        public string text { get; set; }
        public string url { get; set; }
        public string note { get; set; }

        public HelpNavLink(string area, string text, string url, string note)
        {
            this.area = area;
            this.text = text;
            this.url = url;
            this.note = note;
        }
    }

    public class HelpOperationPath
    {
        public string task { get; set; }
        public string path { get; set; }
        public string note { get; set; }

        public HelpOperationPath(string task, string path, string note)
        {
            this.task = task;
            this.path = path;
            this.note = note;
        }
    }
}
