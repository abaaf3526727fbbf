namespace velleno.Model
{
    /// <summary>
    /// 短信平台
    /// </summary>
    public enum SmsPlatform
    {
        /// <summary> 短信沟通 http://www.smsbao.com/ </summary>
        A,
        /// <summary> 不知 </summary>
        B,
        /// <summary> 不知 </summary>
        C,
        // 调用方使用的其他名称，与上面的成员同值
        蜘蛛 = B,
    }
}
