using CrystalDecisions.CrystalReports.Engine;
using System;
using System.ComponentModel;
using System.Drawing;

namespace VELLENO.Reports.RptReports {
    /// <summary>
    /// Typed handle on the embedded studentDetails.rpt layout. This layout has nine sections and
    /// nine parameters, all reached by position rather than by name.
    /// </summary>
    public class studentDetails : ReportClass {
        public studentDetails() {
        }
        
        /// <summary>
        /// The short resource name is fixed, and assignments are ignored, so this class always
        /// loads the same layout.
        /// </summary>
        public override string ResourceName {
            get {
                return "studentDetails.rpt";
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
        /// This is the manifest resource name the layout is loaded from. Renaming the .rpt file or
        /// its namespace means changing this string too.
        /// </summary>
        public override string FullResourceName {
            get {
                return "VELLENO.Reports.RptReports.studentDetails.rpt";
            }
            set {
                // do nothing
            }
        }
        
        /// <summary>
        /// Gets the Section1 section.
        /// </summary>
        /// <value>The Section1 section.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section1 {
            get {
                // Index 0. Unlike the other reports here, the sections are not numbered by
                // position: Section1 and Section2 are 0 and 1, the page headers fill 2 to 5, and
                // Section3 to Section5 are 6 to 8.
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
        /// Gets the PageHeaderSection1 section.
        /// </summary>
        /// <value>The PageHeaderSection1 section.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section PageHeaderSection1 {
            get {
                // The four page header sections take positions 2 to 5, between Section2 and
                // Section3.
                return ReportDefinition.Sections[2];
            }
        }
        
        /// <summary>
        /// Gets the PageHeaderSection2 section.
        /// </summary>
        /// <value>The PageHeaderSection2 section.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section PageHeaderSection2 {
            get {
                return ReportDefinition.Sections[3];
            }
        }
        
        /// <summary>
        /// Gets the PageHeaderSection3 section.
        /// </summary>
        /// <value>The PageHeaderSection3 section.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section PageHeaderSection3 {
            get {
                return ReportDefinition.Sections[4];
            }
        }
        
        /// <summary>
        /// Gets the PageHeaderSection4 section.
        /// </summary>
        /// <value>The PageHeaderSection4 section.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section PageHeaderSection4 {
            get {
                return ReportDefinition.Sections[5];
            }
        }
        
        /// <summary>
        /// Gets the Section3 section.
        /// </summary>
        /// <value>The Section3 section.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section3 {
            get {
                // Position 6, not 2, because the four page headers come before it.
                return ReportDefinition.Sections[6];
            }
        }
        
        /// <summary>
        /// Gets the Section4 section.
        /// </summary>
        /// <value>The Section4 section.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section4 {
            get {
                // Position 7.
                return ReportDefinition.Sections[7];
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
                // Position 8, the last section. Removing any section from the layout makes this
                // index throw.
                return ReportDefinition.Sections[8];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_totalpay parameter field.
        /// </summary>
        /// <value>The Parameter_totalpay parameter field.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.Shared.IParameterField Parameter_totalpay {
            get {
                // The nine fee parameters are taken by position 0 to 8, in this order: totalpay,
                // paid, remaining, other, courses, subjects, refund, discount, tax. A value set
                // here goes to whatever field sits at that position in the .rpt.
                return DataDefinition.ParameterFields[0];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_paid parameter field.
        /// </summary>
        /// <value>The Parameter_paid parameter field.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.Shared.IParameterField Parameter_paid {
            get {
                // Position 1, right after totalpay.
                return DataDefinition.ParameterFields[1];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_remaining parameter field.
        /// </summary>
        /// <value>The Parameter_remaining parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_remaining {
            get {
                // Position 2. Nothing in this class links remaining to totalpay or paid; the
                // caller supplies each value.
                return DataDefinition.ParameterFields[2];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_other parameter field.
        /// </summary>
        /// <value>The Parameter_other parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_other {
            get {
                // Position 3.
                return DataDefinition.ParameterFields[3];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_courses parameter field.
        /// </summary>
        /// <value>The Parameter_courses parameter field.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.Shared.IParameterField Parameter_courses {
            get {
                // Position 4. Courses and subjects are adjacent, so swapping them in the .rpt
                // would not raise an error.
                return DataDefinition.ParameterFields[4];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_subjects parameter field.
        /// </summary>
        /// <value>The Parameter_subjects parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_subjects {
            get {
                // Position 5.
                return DataDefinition.ParameterFields[5];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_refund parameter field.
        /// </summary>
        /// <value>The Parameter_refund parameter field.</value>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.Shared.IParameterField Parameter_refund {
            get {
                // Position 6.
                return DataDefinition.ParameterFields[6];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_discount parameter field.
        /// </summary>
        /// <value>The Parameter_discount parameter field.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.Shared.IParameterField Parameter_discount {
            get {
                // Position 7.
                return DataDefinition.ParameterFields[7];
            }
        }
        
        /// <summary>
        /// Gets the Parameter_tax parameter field.
        /// </summary>
        /// <value>The Parameter_tax parameter field.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.Shared.IParameterField Parameter_tax {
            get {
                // Position 8, the last parameter. Removing a parameter from the layout makes this
                // index throw.
                return DataDefinition.ParameterFields[8];
            }
        }
    }
    
    /// <summary>
    /// Summary description for CachedstudentDetails.
    /// </summary>
    [ToolboxBitmap(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    
    public class CachedstudentDetails : global::System.ComponentModel.Component, CrystalDecisions.ReportSource.ICachedReport {
        
        public CachedstudentDetails() {
        }
        
        /// <summary>
        /// Indicates if the report should be cached
        /// </summary>
        /// <value></value>
        /// <returns>true if the report should be cached; false otherwise.</returns>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool IsCacheable {
            get {
                // Always true. The setter ignores assignments, so caching cannot be switched off
                // here.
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
            get {
                // Always false, so each viewer gets its own client document rather than one shared
                // between different students' fee values.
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
            get {
                // Uses the library default lifetime. Assignments are ignored.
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
        /// This method creates and returns an instance of studentDetails.  
        /// This strong-typed ReportDocumentobject can be used 
        /// just like a regular ReportDocument object.
        /// </remarks>
        public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport() {
            studentDetails result = new studentDetails();
            // Each call builds a new report object. Copying Site keeps it in the same container as
            // this component.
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
            // Null hands key generation to the default generator, so none of the nine fee values
            // play a part in the key here.
            string key = null;
            return key;
        }
    }
}
