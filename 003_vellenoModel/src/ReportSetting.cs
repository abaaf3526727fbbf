/*
 * Holds a template's reports, default report name and rules, and looks a report up by name.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 模板的统计报表
    /// </summary>
    [Serializable]
    public class ReportSetting
    {
        public List<Report> Reports { get; set; }

        public List<DefaultLayoutRule> DefaultLayoutRules { get; set; }

        public string DefaultReport { get; set; }

        /// <summary>
        /// 用户可以切换报表
        /// </summary>
        public bool ReportChangable { get; set; }

        public Report FindReport(string name)
        {
            // Returns the first report whose name matches exactly, case-sensitively, or null when
            // none matches or Reports is null.
            return Reports == null ? null : Reports.Find(r => r.Name == name);
        }
    }
}
