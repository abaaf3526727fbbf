/*
 * Typed wrapper around the embedded report resource DateWiseStaffAttendanceRpt.rpt, plus a cache
 * component that builds it. The report class names the resource and exposes its five sections and
 * two parameters by position. The cached class reports itself cacheable with the default timeout,
 * does not share logon info, and creates a fresh report on each CreateReport call.
 */
namespace VELLENO.Reports.RptReports
{
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.ReportSource;
    using CrystalDecisions.Shared;
    using System;
    using System.ComponentModel;
    using System.Drawing;

    public class DateWiseStaffAttendanceRpt : ReportClass
    {
        public DateWiseStaffAttendanceRpt()
        {
        }

        /// <summary>
        /// The setters here are empty, so assigned values are ignored and the getters keep
        /// returning the fixed resource names.
        /// </summary>
        public override string ResourceName
        {
            get { return "DateWiseStaffAttendanceRpt.rpt";}
            set { }
        }

        public override bool NewGenerator
        {
            get { return true; }
            set { }
        }

        /// <summary>
        /// The full name includes the namespace path, which must match where the .rpt is embedded
        /// in the assembly.
        /// </summary>
        public override string FullResourceName
        {
            get { return "VELLENO.Reports.RptReports.DateWiseStaffAttendanceRpt.rpt";}
            set { }
        }

        /// <summary>
        /// Section1 through Section5 map to ReportDefinition.Sections indexes 0 to 4, so they
        /// depend on the .rpt keeping its sections in that order.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section1
        {
            get
            {
                return this.ReportDefinition.Sections[0];
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section2
        {
            get
            {
                return this.ReportDefinition.Sections[1];
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section3
        {
            get
            {
                return this.ReportDefinition.Sections[2];
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public Section Section4
        {
            get
            {
                return this.ReportDefinition.Sections[3];
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public Section Section5
        {
            get
            {
                return this.ReportDefinition.Sections[4];
            }
        }

        /// <summary>
        /// Parameters are fetched by position, FromDate at index 0 and ToDate at index 1, so
        /// reordering the report's parameter fields would swap them.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IParameterField Parameter_FromDate
        {
            get
            {
                return this.DataDefinition.ParameterFields[0];
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public IParameterField Parameter_ToDate
        {
            get
            {
                return this.DataDefinition.ParameterFields[1];
            }
        }
    }

    [ToolboxBitmap(typeof(ExportOptions), "report.bmp")]
    public class CachedDateWiseStaffAttendanceRpt : Component, ICachedReport
    {
        public CachedDateWiseStaffAttendanceRpt()
        {
        }

        /// <summary>
        /// Like the other members below, its setter discards values, so the getter's fixed answer
        /// always holds.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public virtual bool IsCacheable
        {
            get
            {
                return true;
            }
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
                return CachedReportConstants.DEFAULT_TIMEOUT;
            }
            set
            {
            }
        }

        /// <summary>
        /// Each call returns a new report that shares this component's Site.
        /// </summary>
        public virtual ReportDocument CreateReport()
        {
            DateWiseStaffAttendanceRpt rpt = new DateWiseStaffAttendanceRpt();
            rpt.Site = this.Site;
            return rpt;
        }

        /// <summary>
        /// Always returns null, so no custom cache key is provided.
        /// </summary>
        public virtual string GetCustomizedCacheKey(RequestContext request)
        {
            string key = null;
            return key;
        }
    }
}
