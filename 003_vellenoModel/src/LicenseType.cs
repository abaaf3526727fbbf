/*
 * Values are explicit, from 0 to 8, so each name keeps its number even if members are reordered.
 */
namespace velleno.Model
{
    /// <summary>
    /// 注册码表示的授权类型
    /// </summary>
    public enum LicenseType
    {
        未注册 = 0,
        试用版 = 1,
        免费 = 2,
        永久个人注册 = 3,
        标准版注册 = 4,
        企业版注册 = 5,
        永久注册 = 6,
        违规使用 = 7,
        非LED = 8,
    }
}
