/*
 * Cache wrapper component for the TrainerSalarySlip report, implementing Crystal Reports'
 * ICachedReport. CreateReport builds a fresh TrainerSalarySlip sited like this component, and the
 * properties report fixed caching settings.
 */
namespace VELLENO.Reports.RptReports
{
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.ReportSource;
    using CrystalDecisions.Shared;
    using System;
    using System.ComponentModel;
    using System.Drawing;

    [ToolboxBitmap(typeof(ExportOptions), "report.bmp")]
    public class CachedTrainerSalarySlip : Component, ICachedReport
    {
        public CachedTrainerSalarySlip()
        {
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool IsCacheable
        {
            get
            {
                return true;
            }
            // This setter, like the other two here, is empty. Assigned values are discarded and
            // the getters keep returning their fixed values.
            set
            {
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShareDBLogonInfo
        {
            get
            {
                return false;
            }
            set
            {
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public virtual TimeSpan CacheTimeOut
        {
            get
            {
                // The timeout is the library's default constant, not a per-report value.
                return CachedReportConstants.DEFAULT_TIMEOUT;
            }
            set
            {
            }
        }

        /// <summary>
        /// Create a new report instance
        /// </summary>
        public virtual ReportDocument CreateReport()
        {
            TrainerSalarySlip report = new TrainerSalarySlip();
            // The new report takes this component's Site, so it is sited in the same container.
            report.Site = this.Site;
            return report;
        }

        public virtual string GetCustomizedCacheKey(RequestContext request)
        {
            // Returning null means no customized cache key is supplied for any request.
            string key = null;
            return key;
        }
    }
}
