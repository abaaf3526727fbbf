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
    }
}
