using CrystalDecisions.CrystalReports.Engine;
using System;
using System.ComponentModel;
using System.Drawing;

namespace VELLENO.Reports.RptReports {
    /// <summary>
    /// Typed handle on the embedded AttendanceSheet28Days.rpt layout. The members below reach
    /// sections and parameters by their position in that layout, not by name.
    /// </summary>
    public class AttendanceSheet28Days : ReportClass {
        public AttendanceSheet28Days() {
        }
        
        /// <summary>
        /// The short resource name is fixed, and assignments are ignored, so this class always
        /// loads the same layout.
        /// </summary>
        public override string ResourceName {
            get {
                return "AttendanceSheet28Days.rpt";
            }
            set {
                // do nothing
            }
        }

        public override bool NewGenerator {
            get {
                return true;
            }
            set {
                // do nothing
            }
        }
        
        /// <summary>
        /// This is the manifest resource name the layout is loaded from. It has to change if the
        /// .rpt file or its namespace is renamed.
        /// </summary>
        public override string FullResourceName {
            get {
                return "VELLENO.Reports.RptReports.AttendanceSheet28Days.rpt";
            }
            set {
                // do nothing
            }
        }
        
        /// <summary>
        /// Gets the Section1 section.
        /// </summary>
        /// <value>The Section1 section.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section1 {
            // Index 0 is the first section of the layout. All five section getters assume the
            // layout keeps exactly this order, and an index past the last section throws.
            get {
                return ReportDefinition.Sections[0];
            }
        }
        
        /// <summary>
        /// Gets the Section2 section.
        /// </summary>
        /// <value>The Section2 section.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section2 {
            get {
                return ReportDefinition.Sections[1];
            }
        }
        
        /// <summary>
        /// Gets the Section3 section.
        /// </summary>
        /// <value>The Section3 section.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section3 {
            get {
                return ReportDefinition.Sections[2];
            }
        }
        
        /// <summary>
        /// Gets the Section4 section.
        /// </summary>
        /// <value>The Section4 section.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section4 {
            get {
                return ReportDefinition.Sections[3];
            }
        }
        
        /// <summary>
        /// Gets the Section5 section.
        /// </summary>
        /// <value>The Section5 section.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section5 {
            get {
                return ReportDefinition.Sections[4];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_month parameter field.
        /// </summary>
        /// <value>The Parameter_month parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_month {
            // Month is parameter field 0 and year is field 1. A value set here goes to whatever
            // field sits at that position, so reordering the parameters in the .rpt swaps month
            // and year.
            get {
                return DataDefinition.ParameterFields[0];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_year parameter field.
        /// </summary>
        /// <value>The Parameter_year parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_year {
            // Position 1; see Parameter_month.
            get {
                return DataDefinition.ParameterFields[1];
            }
        }
    }
    
    /// <summary>
    /// Summary description for CachedAttendanceSheet28Days.
    /// </summary>
    [ToolboxBitmap(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    
    public class CachedAttendanceSheet28Days : global::System.ComponentModel.Component, CrystalDecisions.ReportSource.ICachedReport {
        
        public CachedAttendanceSheet28Days() {
        }
        
        /// <summary>
        /// Indicates if the report should be cached
        /// </summary>
        /// <value></value>
        /// <returns>true if the report should be cached; false otherwise.</returns>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool IsCacheable {
            // Always true. The setter ignores assignments, so caching cannot be switched off
            // through this property.
            get {
                return true;
            }
            set {
            }
        }
        
        /// <summary>
        /// Indicates whether or not the caching system should share the ISCDReportClientDocument for 
        /// the cached report.
        /// </summary>
        /// <value></value>
        /// <returns>true if the the ISCDReportClientDocument is to be shared; otherwise false.</returns>
        /// <remarks>
        /// In some cases, for reports with parameter fields, data connetions, or preferences, it might
        /// be desirable for the each user to get their own copy of the
        /// ReportClientDocument instance as opposed to sharing the one client document among all
        /// users.  In those cases, ShareDBLogonInfo should be set to false.
        /// </remarks>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual bool ShareDBLogonInfo {
            // Always false, so each viewer gets its own client document rather than one shared
            // across different month and year values.
            get {
                return false;
            }
            set {
            }
        }
        
        /// <summary>
        /// Indicates how long the report should be cached.
        /// </summary>
        /// <value></value>
        /// <returns>Returns the amount of time the report should be cached.</returns>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual System.TimeSpan CacheTimeOut {
            // Uses the library default lifetime. Assignments are ignored.
            get {
                return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT;
            }
            set {
            }
        }
        
        /// <summary>
        /// Creates an instance of the ReportDocument object.
        /// </summary>
        /// <returns>An instance of the strong-typed ReportDocument object.</returns>
        /// <remarks>
        /// This method creates and returns an instance of AttendanceSheet28Days.  
        /// This strong-typed ReportDocumentobject can be used 
        /// just like a regular ReportDocument object.
        /// </remarks>
        public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport() {
            // Each call builds a new report object. Copying Site keeps it in the same container as
            // this component.
            AttendanceSheet28Days result = new AttendanceSheet28Days();
            result.Site = this.Site;
            return result;
        }
        
        /// <summary>
        /// Retrieves a customized cache key to be used for caching.
        /// </summary>
        /// <param name="request">The RequestContext to be used to generate the customized cache key.</param>
        /// <returns>Returns a unique string to use as a key for caching the report.</returns>
        /// <remarks>
        /// This method will allow developers to define the keys used for caching the report.  If 
        /// different pages pass in different parameter values or use different prompt values
        /// then it is important that the same report not be shared between those pages.  By default the 
        /// RequestContext returns null and uses DefaultCachedReportKeyGenerator to generate cache keys.
        /// If the GetCustomizedCacheKey returns a non-null string, then that string is used as the key.
        /// </remarks>
        public virtual string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request) {
            // Null hands key generation to the default generator, so the cache key is not derived
            // from month or year here.
            string key = null;
            return key;
        }
    }
}
