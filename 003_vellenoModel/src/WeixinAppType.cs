namespace velleno.Model
{
    /// <summary>
    /// 微信通知应用类型。
    /// <para>企业微信：应用类型为 0。</para>服务类型应用1；订阅号2；企业微信0。
    /// </summary>
    public enum WeixinAppType
    {
        /// <summary> 企业微信通知应用。 </summary>
        Work,
        /// <summary> 微信服务通知应用。 </summary>
        Service,
        /// <summary> 微信订阅号。 </summary>
        Subscribe,
    }
}
