namespace velleno.Model
{
    /// <summary>
    /// Values are fixed so stored settings keep their meaning.
    /// </summary>
    public enum LoginMode : int
    {
        SelectName = 0,
        InputName = 1,
        // 调用方使用的其他名称，与上面的成员同值
        UserName = InputName,
        SelectUser = SelectName,
    }
}
