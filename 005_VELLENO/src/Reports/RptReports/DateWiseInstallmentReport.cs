/*
 * Binds the embedded Crystal Reports file DateWiseInstallmentReport.rpt to a typed ReportClass
 * with fixed resource names. The class exposes positional accessors for five sections and for two
 * parameters that carry a from and to date. A companion component implements ICachedReport and
 * builds a new instance of that report on each CreateReport call, with fixed cache settings.
 */
namespace VELLENO.Reports.RptReports
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using CrystalDecisions.Shared;
    using CrystalDecisions.ReportSource;
    using CrystalDecisions.CrystalReports.Engine;
    using System.Runtime.Serialization;
    using System.Runtime.Serialization.Formatters;
    using FieldHeadingObject = CrystalDecisions.CrystalReports.Engine.FieldHeadingObject;
    using ReportObject = CrystalDecisions.CrystalReports.Engine.ReportObject;
    
    
    /// <summary>
    /// Summary description for DateWiseInstallmentReport.
    /// </summary>
    public class DateWiseInstallmentReport : ReportClass
    {
		
        public DateWiseInstallmentReport()
        {
        }
		
        /// <summary>
        /// Plain file name of the embedded report; the setter discards writes, so the name cannot
        /// be changed at run time.
        /// </summary>
        public override string ResourceName
        {
            get
            {
                return "DateWiseInstallmentReport.rpt";
            }
            set
            {
                // do nothing
            }
        }
        
        public override bool NewGenerator
        {
            get
            {
                return true;
            }
            set
            {
                // do nothing
            }
        }
        
        /// <summary>
        /// Namespace-qualified manifest name used to locate the embedded .rpt in the assembly. It
        /// follows the project namespace plus the folder path and file name, so moving or renaming
        /// the .rpt means changing this string.
        /// </summary>
        public override string FullResourceName
        {
            get
            {
                return "VELLENO.Reports.RptReports.DateWiseInstallmentReport.rpt";
            }
            set
            {
                // do nothing
            }
        }
		
        /// <summary>
        /// These accessors reach sections by position, so Section1 is Sections[0] and Section5 is
        /// Sections[4]. Browsable(false) and Hidden keep them out of the property grid and out of
        /// designer-generated code.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section1
        {
            get
            {
                return this.ReportDefinition.Sections[0];
            }
        }
		
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section2
        {
            get
            {
                return this.ReportDefinition.Sections[1];
            }
        }
		
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section3
        {
            get
            {
                return this.ReportDefinition.Sections[2];
            }
        }
		
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section4
        {
            get
            {
                return this.ReportDefinition.Sections[3];
            }
        }
		
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section5
        {
            get
            {
                return this.ReportDefinition.Sections[4];
            }
        }

        /// <summary>
        /// Parameters are also read by index, not by name: fromDate must stay the first parameter
        /// field and toDate the second. If the two were swapped in the report definition, each
        /// accessor would return the other's field.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IParameterField Parameter_fromDate
        {
            get
            {
                return DataDefinition.ParameterFields[0];
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IParameterField Parameter_toDate
        {
            get
            {
                return DataDefinition.ParameterFields[1];
            }
        }
    }
}


namespace VELLENO.Reports.RptReports
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using CrystalDecisions.Shared;
    using CrystalDecisions.ReportSource;
    using CrystalDecisions.CrystalReports.Engine;
    using System.Runtime.Serialization;
    using System.Runtime.Serialization.Formatters;
    
    /// <summary>
    /// Component form of the report for the designer toolbox and the report cache; the toolbox icon
    /// is the resource named report.bmp taken from the assembly of ExportOptions.
    /// </summary>
    [ToolboxBitmapAttribute(typeof(CrystalDecisions.Shared.ExportOptions),"report.bmp")]
    public class CachedDateWiseInstallmentReport : System.ComponentModel.Component, ICachedReport
    {
        public CachedDateWiseInstallmentReport()
        {
        }
        
        /// <summary>
        /// The setters of this and the next two properties ignore input, so the policy is fixed.
        /// The report is always cacheable, never shares database logon details, and uses the
        /// library's default timeout.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual bool IsCacheable
        {
            get
            {
                return true;
            }
            set
            {}
        }
        
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShareDBLogonInfo
        {
            get
            {
                return false;
            }
            set
            {}
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual TimeSpan CacheTimeOut
        {
            get
            {
                return CachedReportConstants.DEFAULT_TIMEOUT;
            }
            set
            {}
        }
        /// <summary>
        /// Returns a new report on every call and passes on this component's Site, so the report
        /// belongs to the same container as the component.
        /// </summary>
        public virtual ReportDocument CreateReport()
        {
            DateWiseInstallmentReport rpt = new DateWiseInstallmentReport();
            rpt.Site = this.Site;
            return rpt;
        }

        /// <summary>
        /// Returns null for every request, so no custom cache key is supplied.
        /// </summary>
        public virtual string GetCustomizedCacheKey(RequestContext request)
        {
            string key = null;
            return key;
        }
    }
}
