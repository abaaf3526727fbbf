/*
 * Enumerates what a sort can be based on; values are set explicitly from 0 to 14 so stored numbers
 * keep their meaning, and an unassigned value holds None (0).
 */
namespace velleno.Model
{
    /// <summary>
    /// 排序依据
    /// </summary>
    public enum SortAccording
    {
        None = 0,
        ID = 1,
        Name = 2,
        Code = 3,
        LastModified = 4,
        CreationTime = 5,
        Creator = 6,
        LastMender = 7,
        /// <summary> 按指定的字段 </summary>
        Field = 8,
        FirstIdenField = 9,
        SortNumber = 10,
        DirName = 11,
        DefaultPosition = 12,
        DelFlag = 13,
        ClientInput = 14,
    }
}
