namespace velleno.Model
{
    /// <summary>
    /// Values are fixed so stored positions keep their meaning.
    /// </summary>
    public enum ItemLocation : int
    {
        First = 0,
        Betwixt = 1,
        Last = 2,
        // 调用方使用的其他名称，与上面的成员同值
        Start = First,
        Middle = Betwixt,
        End = Last, eEnd = Last, EndIncluded = Last,
    }
}
