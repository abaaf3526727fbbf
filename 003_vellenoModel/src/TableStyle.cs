namespace velleno.Model
{
    /// <summary>
    /// BothGrid is value 0 and so the default for an unassigned field.
    /// </summary>
    public enum TableStyle
    {
        BothGrid,
        HorizontalGrid,
        // 调用方使用的其他名称，与上面的成员同值
        OneLine = BothGrid,
        Half = HorizontalGrid,
    }
}
