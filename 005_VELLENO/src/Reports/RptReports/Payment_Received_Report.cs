using CrystalDecisions.CrystalReports.Engine;
using System;
using System.ComponentModel;
using System.Drawing;

namespace VELLENO.Reports.RptReports {
    /// <summary>
    /// Typed handle on the embedded Payment_Received_Report.rpt layout. Sections and parameters are
    /// reached by their position in that layout, not by name.
    /// </summary>
    public class Payment_Received_Report : ReportClass {
        public Payment_Received_Report() {
        }
        
        /// <summary>
        /// The short resource name is fixed, and assignments are ignored, so this class always
        /// loads the same layout.
        /// </summary>
        public override string ResourceName {
            get {
                return "Payment_Received_Report.rpt";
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
        /// This is the manifest resource name the layout is loaded from. It must follow any rename
        /// of the .rpt file or its namespace.
        /// </summary>
        public override string FullResourceName {
            get {
                return "VELLENO.Reports.RptReports.Payment_Received_Report.rpt";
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
            // Index 0 is the first section. The five getters assume the layout keeps exactly five
            // sections in this order, and a missing index throws.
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
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section5 {
            get {
                return ReportDefinition.Sections[4];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_FromDate parameter field.
        /// </summary>
        /// <value>The Parameter_FromDate parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_FromDate {
            // The start of the date range is parameter field 0 and the end is field 1. Swapping
            // the parameter order in the .rpt would swap the two dates without any error.
            get {
                return DataDefinition.ParameterFields[0];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_todate parameter field.
        /// </summary>
        /// <value>The Parameter_todate parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_todate {
            // Position 1; see Parameter_FromDate.
            get {
                return DataDefinition.ParameterFields[1];
            }
        }
    }
    
    /// <summary>
    /// Summary description for CachedPayment_Received_Report.
    /// </summary>
    [ToolboxBitmap(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    
    public class CachedPayment_Received_Report : global::System.ComponentModel.Component, CrystalDecisions.ReportSource.ICachedReport {
        
        public CachedPayment_Received_Report() {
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
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual bool ShareDBLogonInfo {
            // Always false, so each viewer gets its own client document rather than one shared
            // between different date ranges.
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
        /// This method creates and returns an instance of Payment_Received_Report.  
        /// This strong-typed ReportDocumentobject can be used 
        /// just like a regular ReportDocument object.
        /// </remarks>
        public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport() {
            // Each call builds a new report object. Copying Site keeps it in the same container as
            // this component.
            Payment_Received_Report result = new Payment_Received_Report();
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
            // Null hands key generation to the default generator, so the chosen dates play no part
            // in the key here.
            string key = null;
            return key;
        }
    }
}
