using System;
using System.Text.RegularExpressions;

namespace velleno.Utility
{
    /// <summary>
    /// Helpers for calling HTTP services.
    /// </summary>
    public static class HttpHelper
    {
        /// <summary>
        /// 从“键=值”列表（以 ; 、| 或换行分隔）中取 key 的值；text 不是这种列表时就是它本身。
        /// 如 KVal("chat=https://a/v1/chat;files=https://a/v1/files", "chat") 为 https://a/v1/chat。
        /// </summary>
        public static string KVal(string text, string key)
        {
            if (string.IsNullOrEmpty(text)) return text;
            Match m = Regex.Match(text, @"(?:^|[;|\r\n])\s*" + Regex.Escape(key) + @"\s*=\s*(?<v>[^;|\r\n]*)", RegexOptions.IgnoreCase);
            if (m.Success) return m.Groups["v"].Value.Trim();
            return Regex.IsMatch(text, @"^\s*\w+\s*=", RegexOptions.None) ? null : text.Trim();
        }
    }
}
