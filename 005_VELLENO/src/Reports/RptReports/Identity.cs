/*
 * Wraps the embedded Crystal Reports file Identity.rpt in a typed ReportClass with fixed resource
 * names, five section accessors and two parameter accessors for course and batch. CachedIdentity
 * is a component that reports itself as cacheable and creates a new Identity for each CreateReport
 * call. Both classes read their layout from the compiled report definition, so they stay correct
 * only while the .rpt keeps that structure.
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
    /// Summary description for Identity.
    /// </summary>
    public class Identity : ReportClass
    {
		
        public Identity()
        {
        }
		
        /// <summary>
        /// Short file name of the embedded report; any assignment is discarded.
        /// </summary>
        public override string ResourceName
        {
            get
            {
                return "Identity.rpt";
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
        /// Full manifest name that loads Identity.rpt from the assembly, with the folder path
        /// written as namespace parts. Renaming or moving the .rpt requires changing this string.
        /// </summary>
        public override string FullResourceName
        {
            get
            {
                return "VELLENO.Reports.RptReports.Identity.rpt";
            }
            set
            {
                // do nothing
            }
        }
		
        /// <summary>
        /// Each SectionN returns the section at index N-1; for example, Section3 gives Sections[2].
        /// This relies on the report keeping at least five sections in this order.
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
        /// Parameter_course is parameter field 0 and Parameter_batch is field 1, matched by
        /// position rather than by name. Reordering the parameters in the .rpt swaps what these two
        /// properties return.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IParameterField Parameter_course
        {
            get
            {
                return DataDefinition.ParameterFields[0];
            }
        }
		
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IParameterField Parameter_batch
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
    /// Implements ICachedReport so the Identity report can be served through the Crystal Reports
    /// cache.
    /// </summary>
    [ToolboxBitmapAttribute(typeof(CrystalDecisions.Shared.ExportOptions),"report.bmp")]
    public class CachedIdentity : System.ComponentModel.Component, ICachedReport
    {
        public CachedIdentity()
        {
        }
        
        /// <summary>
        /// Fixed at true; the empty setter means cacheability cannot be switched off by assignment.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool IsCacheable
        {
            get
            {
                return true;
            }
            set
            {}
        }
        
        /// <summary>
        /// Always false, so this report keeps its own database logon details instead of sharing
        /// them.
        /// </summary>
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
        
        /// <summary>
        /// Uses the library's default cache lifetime; writes to this property are ignored.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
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
        /// Builds a new Identity on each call and copies this component's Site onto it, keeping the
        /// report in the same container.
        /// </summary>
        public virtual ReportDocument CreateReport()
        {
            Identity rpt = new Identity();
            rpt.Site = this.Site;
            return rpt;
        }

        /// <summary>
        /// Returns null for every request, so no custom key is added when this report is cached.
        /// </summary>
        public virtual string GetCustomizedCacheKey(RequestContext request)
        {
            string key = null;
            return key;
        }

    }
}
