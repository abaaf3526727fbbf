using System;

namespace velleno.Model
{
    /// <summary>
    /// Values are fixed so stored rights keep their meaning.
    /// </summary>
    public enum DataOpera : int
    {
        Disable = 0,
        Readonly = 1,
        Enable = 2,
        // 调用方使用的其他名称，与上面的成员同值
        Invisible = Disable, DisHandle = Disable, Cannot = Disable, No = Disable,
        Read = Readonly, Fixed = Readonly,
        Modifiable = Enable, ProcessOneDataAddOrUpdate = Enable, AddOnly = Enable,
    }

    public enum GettingDataWay : int
    {
        Templet = 0,
        Directory = 1,
        Filter = 2,
        InnerLink = 3,
        Searching = 4,
        Indexes = 5,
        FilterReference = 6,
        // 调用方使用的其他名称，与上面的成员同值
        ByTempletID = Templet, ByTemplet = Templet, Path = Templet, None = Templet,
        ObjItems = Directory, ByDir = Directory,
        ByFilter = Filter, 按指定条件取数据 = Filter, FromFilter = Filter, 条件筛选 = Filter, SetFilter = Filter,
        ByFilterWithOutPaging = Filter,
        ByLink = InnerLink, ByInnerLink = InnerLink,
        Advanced = Searching, BySearch = Searching,
        ObjIndexes = Indexes, SelectedData = Indexes, ByIndexes = Indexes, IndexCache = Indexes,
        ByTempletFilter = FilterReference, ByFilterName = FilterReference,
    }

    /// <summary>
    /// Serializable, so renumbering would change the meaning of stored values.
    /// </summary>
    [Serializable]
    public enum BackMode : int
    {
        MinAffect = 0,
        TimeBack = 1,
        Withdraw = 2,
        // 调用方使用的其他名称，与上面的成员同值
        Previous = MinAffect, Before = MinAffect,
        Top = TimeBack,
    }
}
