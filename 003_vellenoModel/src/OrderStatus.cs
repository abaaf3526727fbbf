/*
 * Byte-backed order states with Chinese identifiers, values 0 to 4.
 */
namespace velleno.Model
{
    public enum OrderStatus : byte
    {
        待审核 = 0,
        待付款 = 1,
        待发货 = 2,
        已完成 = 3,
        已取消 = 4,
    }
}
