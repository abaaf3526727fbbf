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
        /// <summary> 人民币金额 </summary>
        RMB = 10,
        /// <summary> 中文大写金额 </summary>
        CnUpperMoney = 11,
        /// <summary> 以千为单位并带单位 </summary>
        KiloWithUnit = 12,
        /// <summary> 等级 </summary>
        Grade = 13,
        /// <summary> 分数 </summary>
        Score = 14,
        /// <summary> 年龄 </summary>
        Age = 15,
        /// <summary> 时长 </summary>
        Duration = 16,
        /// <summary> 数值表示的日期，转换为日期文本 </summary>
        日期转换文本 = 17,
        /// <summary> 数值表示的日期时间，转换为日期时间文本 </summary>
        日期时间转换文本 = 18,
    }
}
