namespace velleno.Model
{
    /// <summary>
    /// 数值的特殊显示格式
    /// </summary>
    public enum NumSpecialFormat
    {
        None = 0,
        /// <summary> 千分位分隔 </summary>
        Thousands = 1,
        /// <summary> 百分比 </summary>
        Percent = 2,
        /// <summary> 千分比 </summary>
        Permillage = 3,
        /// <summary> 以万为单位 </summary>
        TenThousand = 4,
        /// <summary> 进度条 </summary>
        Progress = 5,
        /// <summary> 科学计数法 </summary>
        Scientific = 6,
        /// <summary> 自定义格式 </summary>
        Custom = 7,
        /// <summary> 比率（百分比，但不放大） </summary>
        Ratio = 8,
        /// <summary> 费率 </summary>
        Rate = 9,
        // 调用方使用的其他名称，与上面的成员同值
        Hundredth = Percent, Quotiety = Percent,
        Thousandth = Permillage,
    }
}
