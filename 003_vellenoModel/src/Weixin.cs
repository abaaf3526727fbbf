/*
 * Serializable WeChat and WeCom settings: switches, automatic reply rules, a file directory, and
 * QyApps keyed by app ID regardless of case, with one default. AddQyApp and DelQyApp keep
 * DefaultApp in step with the map, and the get methods find an app by ID, by corp ID with agent
 * ID, by account, or as the default.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 微信和企业微信的设置。QyApps 以应用ID为键。
    /// </summary>
    [Serializable]
    public class Weixin
    {
        public Weixin()
        {
            // OrdinalIgnoreCase makes IDs that differ only in case one key; StrictReplies and
            // FuzzyReplies are not created here and stay null.
            QyApps = new Dictionary<string, QyApp>(StringComparer.OrdinalIgnoreCase);
        }

        public bool Enabled { get; set; }

        /// <summary>
        /// 用户可以用微信登录和绑定
        /// </summary>
        public bool Use { get; set; }

        public Dictionary<string, QyApp> QyApps { get; set; }

        /// <summary>
        /// 默认应用的ID
        /// </summary>
        public string DefaultApp { get; set; }

        /// <summary>
        /// Alias of DefaultApp with no storage of its own.
        /// </summary>
        public string DefaultQyApp
        {
            get { return DefaultApp; }
            set { DefaultApp = value; }
        }

        /// <summary>
        /// 可以把多个微信号绑定到同一用户
        /// </summary>
        public bool MultiBindable { get; set; }

        /// <summary>
        /// 接收用户发来的文件
        /// </summary>
        public bool AcceptFiles { get; set; }

        /// <summary>
        /// 接收的文件保存到的目录
        /// </summary>
        public int FileDirID { get; set; }

        /// <summary>
        /// 关注时的回复
        /// </summary>
        public string SubscribeReply { get; set; }

        /// <summary>
        /// 完全匹配的自动回复：关键字和回复
        /// </summary>
        public Dictionary<string, string> StrictReplies { get; set; }

        /// <summary>
        /// 包含关键字即匹配的自动回复
        /// </summary>
        public Dictionary<string, string> FuzzyReplies { get; set; }

        public void AddQyApp(int agentId, string account, string name, string corpId, string secret, string token, string aesKey, WeixinAppType type)
        {
            var app = new QyApp(type, agentId, account, name, corpId, secret, token, aesKey);
            // The key comes from the new app's ID, so adding an app with an existing ID replaces
            // the old one.
            QyApps[app.ID] = app;
            // The first app added while no default is set becomes the default.
            if (string.IsNullOrEmpty(DefaultApp)) DefaultApp = app.ID;
        }

        public void DelQyApp(string id)
        {
            // id must not be null; an absent id is ignored, and removing the default app clears
            // DefaultApp so getDefaultQyApp falls back to the first app.
            QyApps.Remove(id);
            if (DefaultApp == id) DefaultApp = null;
        }

        public QyApp getQyApp(string id)
        {
            QyApp app;
            // A null id or a null map returns null instead of throwing.
            return id != null && QyApps != null && QyApps.TryGetValue(id, out app) ? app : null;
        }

        /// <summary>
        /// 按企业ID和应用ID找企业微信应用
        /// </summary>
        public QyApp getQyApp(string corpId, int agentId)
        {
            if (QyApps == null) return null;
            // Linear scan: the corp ID is compared ignoring case, the agent ID must be equal, and
            // the first match wins.
            foreach (QyApp a in QyApps.Values)
                if (string.Equals(a.CorpID, corpId, StringComparison.OrdinalIgnoreCase) && a.AgentID == agentId) return a;
            return null;
        }

        /// <summary>
        /// 按账号（公众号的原始ID）找应用
        /// </summary>
        public QyApp getAppByAccount(string account)
        {
            if (QyApps == null) return null;
            // Compared ignoring case; string.Equals treats two nulls as equal, so a null account
            // matches an app whose Account is null.
            foreach (QyApp a in QyApps.Values)
                if (string.Equals(a.Account, account, StringComparison.OrdinalIgnoreCase)) return a;
            return null;
        }

        /// <summary>
        /// 默认应用；没有指定时取第一个
        /// </summary>
        public QyApp getDefaultQyApp()
        {
            if (QyApps == null || QyApps.Count == 0) return null;
            QyApp app;
            // Example: when DefaultApp names a key that was removed, TryGetValue fails and the
            // fallback below is used.
            if (DefaultApp != null && QyApps.TryGetValue(DefaultApp, out app)) return app;
            // Returns the first value the dictionary enumerates; Dictionary does not specify that
            // order, so it is not tied to insertion order.
            foreach (QyApp a in QyApps.Values) return a;
            return null;
        }
    }
}
