/*
 * Query condition operators stored as int 0 to 16; the members are Chinese identifiers and must be
 * written exactly when referenced.
 */
namespace velleno.Model
{
    public enum CondOperator : int
    {
        等于 = 0,
        不等于 = 1,
        包含 = 2,
        不包含 = 3,
        介于 = 4,
        大于 = 5,
        小于 = 6,
        大于等于 = 7,
        小于等于 = 8,
        始于 = 9,
        止于 = 10,
        包含全部 = 11,
        包含于 = 12,
        不包含于 = 13,
        最大的 = 14,
        最小的 = 15,
        属于 = 16,
    }
}
