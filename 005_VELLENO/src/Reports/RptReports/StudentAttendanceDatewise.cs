using CrystalDecisions.CrystalReports.Engine;
using System;
using System.ComponentModel;
using System.Drawing;

namespace VELLENO.Reports.RptReports {
    /// <summary>
    /// Typed handle on the embedded studentAttendanceDatewise.rpt layout. The class name starts
    /// lower case and must stay matched to the resource names below.
    /// </summary>
    public class studentAttendanceDatewise : ReportClass {
        public studentAttendanceDatewise() {
        }
        
        /// <summary>
        /// The short resource name is fixed, and assignments are ignored, so this class always
        /// loads the same layout.
        /// </summary>
        public override string ResourceName {
            get {
                return "studentAttendanceDatewise.rpt";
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
        /// This is the manifest resource name the layout is loaded from, including its lower-case
        /// start. Renaming the .rpt or its namespace means changing this string too.
        /// </summary>
        public override string FullResourceName {
            get {
                return "VELLENO.Reports.RptReports.studentAttendanceDatewise.rpt";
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
            // Index 0 is the first section. The five getters rely on the layout keeping exactly
            // this order, and an index past the last section throws.
            get {
                return ReportDefinition.Sections[0];
            }
        }
        
        /// <summary>
        /// Gets the Section2 section.
        /// </summary>
        /// <value>The Section2 section.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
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
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section5 {
            get {
                return ReportDefinition.Sections[4];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_sname parameter field.
        /// </summary>
        /// <value>The Parameter_sname parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_sname {
            // Parameters are taken by position: student name is 0, batch 1, from date 2 and to
            // date 3. Adding or reordering a parameter in the .rpt shifts every value that
            // follows.
            get {
                return DataDefinition.ParameterFields[0];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_batch parameter field.
        /// </summary>
        /// <value>The Parameter_batch parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_batch {
            // Position 1, between the student name and the date range.
            get {
                return DataDefinition.ParameterFields[1];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_fromdate parameter field.
        /// </summary>
        /// <value>The Parameter_fromdate parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_fromdate {
            // Position 2; the range start.
            get {
                return DataDefinition.ParameterFields[2];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_todate parameter field.
        /// </summary>
        /// <value>The Parameter_todate parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_todate {
            // Position 3; the range end. This is not the same field as Payment_Received_Report's
            // todate, which sits at position 1.
            get {
                return DataDefinition.ParameterFields[3];
            }
        }
    }
    
    /// <summary>
    /// Summary description for CachedstudentAttendanceDatewise.
    /// </summary>
    [ToolboxBitmap(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    
    public class CachedstudentAttendanceDatewise : global::System.ComponentModel.Component, CrystalDecisions.ReportSource.ICachedReport {
        
        public CachedstudentAttendanceDatewise() {
        }
        
        /// <summary>
        /// Indicates if the report should be cached
        /// </summary>
        /// <value></value>
        /// <returns>true if the report should be cached; false otherwise.</returns>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool IsCacheable {
            // Always true. The setter ignores assignments, so caching cannot be switched off here.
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
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShareDBLogonInfo {
            // Always false, so each viewer gets its own client document rather than one shared
            // between different students and date ranges.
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
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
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
        /// This method creates and returns an instance of studentAttendanceDatewise.  
        /// This strong-typed ReportDocumentobject can be used 
        /// just like a regular ReportDocument object.
        /// </remarks>
        public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport() {
            // Each call builds a new report object. Copying Site keeps it in the same container as
            // this component.
            studentAttendanceDatewise result = new studentAttendanceDatewise();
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
            // Null hands key generation to the default generator, so the name, batch and dates
            // play no part in the key here.
            string key = null;
            return key;
        }
    }
}
