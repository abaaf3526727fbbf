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
        Invisible = Disable, DisHandle = Disable, Cannot = Disable, No = Disable, None = Disable,
        禁止流程外访问数据 = Disable, OnlyWorkFlow = Disable, Disabled = Disable, Deny = Disable, FlowOnly = Disable,
        Read = Readonly, Fixed = Readonly, 只能通过提交流程来修改 = Readonly, FormViewOnly = Readonly, OperaInFlow = Readonly,
        Modifiable = Enable, ProcessOneDataAddOrUpdate = Enable, AddOnly = Enable, Allowed = Enable, 只新建 = Enable,
        Role = Enable, ReadWrite = Enable, OnlyCreate = Enable, FormFilling = Enable, Common = Enable, 允许操作 = Enable,
        AllowDirectly = Enable,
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
        ByTempletID = Templet, ByTemplet = Templet, Path = Templet, None = Templet, FromAll = Templet,
        所有可查看 = Templet, OnlyOneTemplet = Templet, CompleteTable = Templet, 按模板 = Templet, _全部 = Templet,
        ByTid = Templet, ByTempletId = Templet, SelectAll = Templet, All = Templet, 直接根据模板查找 = Templet, 排序 = Templet,
        查看 = Templet, Auto = Templet, Records = Templet,
        ObjItems = Directory, ByDir = Directory, Dir = Directory, FromDirInSide = Directory,
        ByFilter = Filter, 按指定条件取数据 = Filter, FromFilter = Filter, 条件筛选 = Filter, SetFilter = Filter,
        ByFilterWithOutPaging = Filter, UserDefine = Filter, 通过过滤器 = Filter, 筛选器 = Filter, easyFilter = Filter,
        _执行过滤器 = Filter, 用过滤器 = Filter, 使用过滤条件组合查找 = Filter, Filtering = Filter,
        ByLink = InnerLink, ByInnerLink = InnerLink,
        Advanced = Searching, BySearch = Searching, Search = Searching, SearchAmong = Searching,
        FindResult = Searching,
        ObjIndexes = Indexes, SelectedData = Indexes, ByIndexes = Indexes, IndexCache = Indexes, ByKeys = Indexes,
        ByRecordID = Indexes, PK = Indexes, _指定对象 = Indexes, Favorites = Indexes, PartialOfRecords = Indexes,
        ByTempletFilter = FilterReference, ByFilterName = FilterReference, ApplyToTemplet = FilterReference,
        ByNamedFilter = FilterReference, ByNamedBloc = FilterReference, 通过过滤器名称 = FilterReference,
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
        Previous = MinAffect, Before = MinAffect, MinimalAffected = MinAffect, BackToNode = MinAffect,
        Top = TimeBack, 全部重置 = TimeBack,
    }
}
