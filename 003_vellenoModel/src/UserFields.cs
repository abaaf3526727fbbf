/*
 * Enumerates user profile fields with fixed values 0 to 13; aliases such as Pwd reuse a value, so
 * a switch can't list both names and ToString may return either.
 */
namespace velleno.Model
{
    /// <summary>
    /// 用户资料中的字段
    /// </summary>
    public enum UserFields
    {
        UserName = 0,
        Password = 1,
        RealName = 2,
        Sex = 3,
        Email = 4,
        Phone = 5,
        Address = 6,
        Zip = 7,
        PasswordQuestion = 8,
        PasswordAnswer = 9,
        WxAccount = 10,
        UnitId = 11,
        UserGroup = 12,
        Enable = 13,
        // 调用方使用的其他名称，与上面的成员同值
        Pwd = Password,
        ZIP = Zip,
        Question = PasswordQuestion,
        Answer = PasswordAnswer,
    }
}
