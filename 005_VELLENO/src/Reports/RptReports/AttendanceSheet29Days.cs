/*
 * Typed wrapper over a Crystal Reports document whose layout is the embedded resource named in
 * ResourceName and FullResourceName. The Section properties expose the report's sections by
 * position. The two parameter properties expose its month and year parameter fields, so callers
 * can set them before the report is shown.
 */
namespace VELLENO.Reports.RptReports {
    public class AttendanceSheet29Days : global::CrystalDecisions.CrystalReports.Engine.ReportClass {
        
        public AttendanceSheet29Days() {
        }
        
        /// <summary>
        /// The setters of these three properties are empty, so assigning them has no effect and the
        /// resource stays fixed.
        /// </summary>
        public override string ResourceName {
            get {
                return "AttendanceSheet29Days.rpt";
            }
            set {
            }
        }

        public override bool NewGenerator {
            get {
                return true;
            }
            set {
            }
        }

        public override string FullResourceName {
            get {
                return "VELLENO.Reports.RptReports.AttendanceSheet29Days.rpt";
            }
            set {
            }
        }

        /// <summary>
        /// Section1 to Section5 read sections 0 to 4 of ReportDefinition on each access, so they
        /// follow the section order of the .rpt. The attributes hide them from the property grid
        /// and keep the designer from serializing them.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public global::CrystalDecisions.CrystalReports.Engine.Section Section1 {
            get {
                return base.ReportDefinition.Sections[0];
            }
        }

        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public global::CrystalDecisions.CrystalReports.Engine.Section Section2 {
            get {
                return base.ReportDefinition.Sections[1];
            }
        }

        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public global::CrystalDecisions.CrystalReports.Engine.Section Section3 {
            get {
                return base.ReportDefinition.Sections[2];
            }
        }

        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public global::CrystalDecisions.CrystalReports.Engine.Section Section4 {
            get {
                return base.ReportDefinition.Sections[3];
            }
        }

        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public global::CrystalDecisions.CrystalReports.Engine.Section Section5 {
            get {
                return base.ReportDefinition.Sections[4];
            }
        }

        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public global::CrystalDecisions.Shared.IParameterField Parameter_month {
            get {
                return base.DataDefinition.ParameterFields[0];
            }
        }

        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public global::CrystalDecisions.Shared.IParameterField Parameter_year {
            get {
                return base.DataDefinition.ParameterFields[1];
            }
        }
    }
}
