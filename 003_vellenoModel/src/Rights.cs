/*
 * Three enums: access levels for data, ways of getting data, and back modes; only BackMode is
 * marked Serializable.
 */
using System;

namespace velleno.Model
{
    public enum DataOpera : int
    {
        Disable = 0,
        Readonly = 1,
        Enable = 2,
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
        FindResult = 7,
        // 调用方使用的其他名称，与上面的成员同值
        ByTid = Templet,
        ByFilter = Filter,
    }

    [Serializable]
    public enum BackMode : int
    {
        MinAffect = 0,
        TimeBack = 1,
        Withdraw = 2,
    }
}
