namespace velleno
{
    /// <summary>The texts that detail layouts show in place of a related query's view that cannot be drawn.</summary>
    public static class glb
    {
        public const string NameDotViewRn = "请在视图后指定方案名称，如 $D1.Report.方案名";
        public const string ReportSolutionNotFound = "找不到报表方案“{0}”";
        public const string ChartSolutionNotFound = "找不到图表方案“{0}”";
        /// <summary>The role name of a layout rule that applies to the record's creator.</summary>
        public const string OwnerRole = "创建者";
    }
}
