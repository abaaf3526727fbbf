namespace velleno
{
    public partial class ui
    {
        /// <summary>
        /// The pages (file names without extension) that a visitor opens without signing in when the system denies
        /// anonymous access (MyPage, MobilePage): signing in and registering, the captcha, the prompts, the first
        /// setup, and the WeChat entries that sign a user in or bind an account.
        /// </summary>
        public static readonly string[] noAuthPages = { "login", "m_login", "vcode", "prompt", "m_prompt", "reg", "setup", "weixin", "userbind" };
    }
}
