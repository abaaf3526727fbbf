namespace velleno.Model
{
    /// <summary>
    /// 特殊文本
    /// </summary>
    public enum SpecialText : byte
    {
        /// <summary> 邮箱地址 </summary>
        EMail,
        /// <summary> 手机号码 </summary>
        MobilePhone,
        /// <summary> QQ号码 </summary>
        QQ,
        /// <summary> MSN地址 </summary>
        MSN,
        /// <summary> 用户名 </summary>
        UserName,
        /// <summary> 单位名 </summary>
        UnitName,
        /// <summary> 阿里旺旺 </summary>
        Ali,
        /// <summary> Skype </summary>
        Skype,
        /// <summary> 阿里中国站 </summary>
        AliChina,
        /// <summary> 整数 </summary>
        整数,
        /// <summary> 日期 </summary>
        日期,
        /// <summary> 网址 </summary>
        Url,
        /// <summary> 身份证号 </summary>
        IDCard,
        /// <summary> 固定电话 </summary>
        Telephone,
    }
}
