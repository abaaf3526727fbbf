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
        // 调用方使用的其他名称，与上面的成员同值
        操作者用户名 = UserName, 当前用户 = UserName, SID = UserName, ID = UserName,
        操作者真实姓名 = UserRealName, 当前用户姓名 = UserRealName, RealName = UserRealName, 当前用户实名 = UserRealName,
        Unit = UserUnit, 操作者所属机构 = UserUnit, 当前机构 = UserUnit,
        操作者IP地址 = UserIP, IP = UserIP, HOST = UserIP, IPAddress = UserIP, 当前IP = UserIP,
        Time = Now, NowTime = Now, DateTime = Now, 操作时间 = Now, 当前时间 = Now, 当前日期时间 = Now, LastModifiedTime = Now,
        当前日期 = Now,
        UserEmail = UserMail,
        用户属性1 = UserAttr1, attr1 = UserAttr1,
        用户属性2 = UserAttr2, attr2 = UserAttr2,
        用户属性3 = UserAttr3, attr3 = UserAttr3,
    }
}
