/*
 * Wraps the Crystal Reports layout rptIdentityCard.rpt, embedded in the assembly, as a typed
 * ReportClass. ResourceName and FullResourceName point the base class at the layout resource. The
 * seven Section properties index base.ReportDefinition.Sections directly, so they rely on the
 * layout keeping seven sections in this order, with two detail sections between Section3 and
 * Section4.
 */
namespace VELLENO.Reports.RptReports {
    // A typed report over its layout rptIdentityCard.rpt, as the report classes beside it; its data comes from SetDataSource.
    public class rptIdentityCard : global::CrystalDecisions.CrystalReports.Engine.ReportClass {
        
        public rptIdentityCard() {
        }
        
        public override string ResourceName {
            get {
                return "rptIdentityCard.rpt";
            }
            // Nothing is stored: an assigned value is dropped and the getter keeps returning the
            // literal.
            set {
            }
        }
        
        public override bool NewGenerator {
            get {
                return true;
            }
            // Assignments are ignored; the value stays true.
            set {
            }
        }
        
        public override string FullResourceName {
            get {
                // This literal is the resource's manifest name, built from the default namespace,
                // the folder path and the file name. Renaming or moving rptIdentityCard.rpt needs
                // the same change here.
                return "VELLENO.Reports.RptReports.rptIdentityCard.rpt";
            }
            set {
            }
        }

        /// <summary>
        /// Design-time attributes hide the property from the property grid and from designer
        /// serialization; it returns the first section, index 0.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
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

        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public global::CrystalDecisions.CrystalReports.Engine.Section Section3 {
            get {
                return base.ReportDefinition.Sections[2];
            }
        }

        /// <summary>
        /// Index 3, the first of the two detail sections.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public global::CrystalDecisions.CrystalReports.Engine.Section DetailSection3 {
            get {
                return base.ReportDefinition.Sections[3];
            }
        }

        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public global::CrystalDecisions.CrystalReports.Engine.Section DetailSection4 {
            get {
                return base.ReportDefinition.Sections[4];
            }
        }

        /// <summary>
        /// Section4 maps to index 5 because the two detail sections take 3 and 4. An index the
        /// layout does not have makes the getter fail, and reordering sections changes what each
        /// getter returns.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public global::CrystalDecisions.CrystalReports.Engine.Section Section4 {
            get {
                return base.ReportDefinition.Sections[5];
            }
        }

        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public global::CrystalDecisions.CrystalReports.Engine.Section Section5 {
            get {
                return base.ReportDefinition.Sections[6];
            }
        }
    }
}
