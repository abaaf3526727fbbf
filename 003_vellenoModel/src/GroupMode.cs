namespace velleno.Model
{
    /// <summary>
    /// Values are fixed so stored settings keep their meaning.
    /// </summary>
    public enum GroupMode : int
    {
        /// <summary>
        /// 调阅该表单所有记录
        /// </summary>
        All = 0,
        /// <summary>
        /// 调阅该表单除内部表以外的所有记录
        /// </summary>
        Auto = 1,
        /// <summary>
        /// 调阅该表单，并按查询指定的分组调阅
        /// </summary>
        Specified = 2,
        // 调用方使用的其他名称，与上面的成员同值
        OnlyCorpse = Specified, 手动 = Specified, 按照数值 = Specified,
        OriginalValue = All, 默认 = All,
        自动 = Auto,
    }
}
