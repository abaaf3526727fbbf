/*
 * Bundles a list-statistics result: report items, a list of decimal totals and a DataTable of
 * detail rows, all set together by the constructor.
 */
using System;
using System.Collections.Generic;
using System.Data;

namespace velleno.Model
{
    /// <summary>单据列表统计</summary>
    [Serializable]
    public struct ReportData
    {
        public List<ReportItem> ReportItems;
        public List<decimal> TotalValues;
        public DataTable DetailTable;

        public ReportData(List<ReportItem> items, List<decimal> totalValues, DataTable details)
        {
            this.ReportItems = items;
            this.TotalValues = totalValues;
            this.DetailTable = details;
        }
    }
}
