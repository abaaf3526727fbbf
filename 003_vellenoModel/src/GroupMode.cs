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
    }
}
