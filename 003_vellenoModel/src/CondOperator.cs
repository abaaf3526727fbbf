namespace velleno.Model
{
    /// <summary>
    /// The numeric values, not the names, are what get stored; renumbering breaks saved conditions.
    /// </summary>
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
        // 调用方使用的其他名称，与上面的成员同值
        Equal = 等于, EqualsTo = 等于, Eq = 等于, None = 等于, Empty = 等于, IsNull = 等于, 为空 = 等于,
        IsNotNull = 不等于, NotEqual = 不等于, NotEquals = 不等于, NotEmpty = 不等于, NotNull = 不等于, 不为空 = 不等于,
        Contains = 包含, Include = 包含, Contain = 包含, Like = 包含, ContainKeyword = 包含, KeyOr = 包含, 任意拥有 = 包含,
        SoundsLike = 包含, Various = 包含,
        NotContains = 不包含, NotInclude = 不包含, NotContain = 不包含, NotLike = 不包含, 全部不拥有 = 不包含,
        Between = 介于, Section = 介于, 在之间 = 介于, Intervals = 介于, Bet = 介于, 介于二者之间 = 介于, BetweenOrEqual = 介于,
        不为空或介于之间 = 介于,
        Greater = 大于, GreaterThan = 大于, MoreThan = 大于, More = 大于, NumMore = 大于, Later = 大于, CountMoreThan = 大于,
        Less = 小于, LessThan = 小于, CountLessThan = 小于, NumLess = 小于,
        GreaterEqual = 大于等于, GreaterOrEqual = 大于等于, GreaterThanOrEqual = 大于等于, 大于或等于 = 大于等于, 不小于 = 大于等于,
        NotLessThan = 大于等于,
        LessEqual = 小于等于, LessOrEqual = 小于等于, LessThanOrEqual = 小于等于, 小于或等于 = 小于等于, 不大于 = 小于等于, NotMoreThan = 小于等于,
        BeginWith = 始于, HeadInclude = 始于, NoLess = 始于, Startswith = 始于, 以开始 = 始于, 左包含 = 始于, StartWith = 始于,
        Begin = 始于, BeginStr = 始于,
        EndWith = 止于, Endswith = 止于, TailInclude = 止于, 以结束 = 止于, 右包含 = 止于, End = 止于, EndStr = 止于,
        ContainsForce = 包含全部, 不属于 = 包含全部, ContainKeysWords = 包含全部, KeyAnd = 包含全部, 全部拥有 = 包含全部,
        ContainHere = 包含于, ContainSubstr = 包含于, In = 包含于,
        NotContainSubstr = 不包含于, NotContainsHere = 不包含于, NotIn = 不包含于,
        Maximum = 最大的, SortDescending = 最大的, 前 = 最大的, MaximumSest = 最大的, MaxRecords = 最大的, OnlyMax = 最大的, Top = 最大的,
        LastDate1 = 最大的,
        Minimum = 最小的, SortDescendingStr = 最小的, 后 = 最小的, MinimumSest = 最小的, MinRecords = 最小的, OnlyMin = 最小的,
        Tail = 最小的,
        包含分组资源 = 属于, 包含分组角色 = 属于,
    }
}
