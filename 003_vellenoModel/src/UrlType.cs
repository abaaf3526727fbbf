namespace velleno.Model
{
    /// <summary>
    /// 链接类型
    /// </summary>
    public enum UrlType
    {
        /// <summary> 本站（流量） </summary>
        Local,
        /// <summary> 内部地址 </summary>
        Inner,
        /// <summary> 公共地址 </summary>
        Public,
        // 调用方使用的其他名称，与上面的成员同值
        Mobile = Inner,
        Web = Public, GlobalDomain = Public, Weixin = Public, Internet = Public,
        Ip = Local,
    }
}
