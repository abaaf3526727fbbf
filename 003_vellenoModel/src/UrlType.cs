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
    }
}
