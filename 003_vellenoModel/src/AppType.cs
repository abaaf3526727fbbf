/*
 * Selects between two messaging app kinds, stored as int 0 or 1.
 */
namespace velleno.Model
{
    public enum AppType : int
    {
        Weixin = 0,
        Feishu = 1,
    }
}
