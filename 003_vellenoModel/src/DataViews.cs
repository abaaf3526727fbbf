/*
 * Byte-backed view modes 0 to 6; List is an alias equal to Table (1), not an eighth value.
 */
namespace velleno.Model
{
    public enum DataViews : byte
    {
        Thumbnail = 0,
        Table = 1,
        Overview = 2,
        Detail = 3,
        Chart = 4,
        Report = 5,
        /// <summary> 全部隐藏 </summary>
        HideAll = 6,
        // 调用方使用的其他名称，与上面的成员同值
        List = Table,
    }
}
