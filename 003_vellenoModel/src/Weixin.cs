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
        /// 默认应用；没有指定时取第一个
        /// </summary>
        public QyApp getDefaultQyApp()
        {
            if (QyApps == null || QyApps.Count == 0) return null;
            QyApp app;
            if (DefaultApp != null && QyApps.TryGetValue(DefaultApp, out app)) return app;
            foreach (QyApp a in QyApps.Values) return a;
            return null;
        }
    }
}
