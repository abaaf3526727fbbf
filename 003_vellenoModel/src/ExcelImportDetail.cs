/*
 * Tracks the progress and outcome of one Excel import. It records who ran it and from which
 * address, the total and processed rows, the counts of imported, updated and ignored rows and
 * ignored cells, the report file and a status text.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// Excel 导入的进度和结果
    /// </summary>
    [Serializable]
    public class ExcelImportDetail
    {
        public string UserName { get; set; }

        public string ClientIP { get; set; }

        /// <summary>
        /// 网站根目录，文件和报告保存在它下面
        /// </summary>
        public string BasePath { get; set; }

        public int Total { get; set; }

        /// <summary>
        /// Progress can be read against Total; for example, 50 processed of 200 is 25 percent.
        /// </summary>
        public int Processed { get; set; }

        public int ImportCount { get; set; }

        public int UpdatedCount { get; set; }

        public int IgnoreCount { get; set; }

        public int IgnoreCells { get; set; }

        /// <summary>
        /// 错误报告的文件名（在 Temp 目录下）
        /// </summary>
        public string ReportUrl { get; set; }

        public string Status { get; set; }
    }
}
