namespace velleno.Model
{
    /// <summary>
    /// The underlying type is byte and the values run 0 to 9 in order. Append new members at the
    /// end so stored numbers keep their meaning.
    /// </summary>
    public enum Variable:byte
    { 
        /// <summary> 人员账号 </summary>
        UserName,
        /// <summary> 人员姓名 </summary>
        UserRealName,
        /// <summary> 人员所在单位名称 </summary>
        UserUnit,
        /// <summary> 最近一次登录的IP地址 </summary>
        UserIP,
        /// <summary> 当前时间 </summary>
        Now,
        /// <summary> 人员联系电话 </summary>
        UserPhone,
        /// <summary> 人员电子邮箱 </summary>
        UserMail,
        /// <summary> 人员扩展属性1 </summary>
        UserAttr1,
        /// <summary> 人员扩展属性2 </summary>
        UserAttr2,
        /// <summary> 人员扩展属性3 </summary>
        UserAttr3,
        /// <summary> 自增数字 </summary>
        自增数字,
    }
}
