/*
 * Serializable SMS platform configuration: an on switch, the chosen SmsPlatform, and the
 * enterprise code, user ID and password of that platform account.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 短信平台的设置
    /// </summary>
    [Serializable]
    public class SmsSetting
    {
        public bool Enabled { get; set; }
        public SmsPlatform SmsPlatform { get; set; }
        public string EnterpriseCode { get; set; }
        public string UserID { get; set; }
        public string Password { get; set; }
    }
}
