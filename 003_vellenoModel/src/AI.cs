/*
 * Holds the AI settings: an on/off flag, the license, trial count, apps keyed by ID with a default
 * app ID, tasks, knowledge services and options. The constructor fills every collection and the
 * options, and getApp picks an app by ID or falls back to the default.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// AI 功能的设置，以二进制保存在表 Vars 的 Ai 项中。Apps 以应用ID为键。
    /// </summary>
    [Serializable]
    public class AI
    {
        public AI()
        {
            Apps = new Dictionary<string, AiApp>();
            Tasks = new List<AiTask>();
            KnowledgeServices = new List<AiKnowledgeService>();
            Options = new AiOptions();
        }

        public bool Enabled { get; set; }

        public AiLicenseType License { get; set; }

        /// <summary>
        /// 试用的剩余次数
        /// </summary>
        public int TryTimes { get; set; }

        public Dictionary<string, AiApp> Apps { get; set; }

        public string DefaultApp { get; set; }

        public List<AiTask> Tasks { get; set; }

        public List<AiKnowledgeService> KnowledgeServices { get; set; }

        public AiOptions Options { get; set; }

        /// <summary>
        /// 指定ID的应用；ID 为空时取默认应用
        /// </summary>
        public AiApp getApp(string id)
        {
            // Apps has a public setter, so it can be null here.
            if (Apps == null) return null;
            AiApp app;
            // A null or empty id uses DefaultApp, and a null DefaultApp is replaced so TryGetValue
            // never gets a null key, which would throw.
            if (Apps.TryGetValue(string.IsNullOrEmpty(id) ? DefaultApp ?? "" : id, out app)) return app;
            return null;
        }
    }
}
