/*
 * Makes an embedded Crystal Reports layout available as a class. Overridden names point the base
 * ReportClass at the .rpt resource, and five read-only properties hand back its sections by
 * position from ReportDefinition. No state is held; getters return constants or read the base
 * definition.
 */
namespace VELLENO.Reports.RptReports {
    // A typed report over its layout StudentTestGraph.rpt, as the report classes beside it; its data comes from SetDataSource.
    public class StudentTestGraph : global::CrystalDecisions.CrystalReports.Engine.ReportClass {
        
        /// <summary>
        /// Does nothing itself; the layout and data reach the report through the base class and
        /// later calls.
        /// </summary>
        public StudentTestGraph() {
        }
        
        /// <summary>
        /// Layout file name; the setter discards assignments, so this value holds.
        /// </summary>
        public override string ResourceName {
            get {
                return "StudentTestGraph.rpt";
            }
            set {
            }
        }
        
        /// <summary>
        /// Returns true regardless; the setter is empty.
        /// </summary>
        public override bool NewGenerator {
            get {
                return true;
            }
            set {
            }
        }
        
        /// <summary>
        /// Embedded-resource name of the layout, namespace first. It must match the resource name
        /// in the assembly, so a rename or move of the .rpt or namespace requires updating it.
        /// </summary>
        public override string FullResourceName {
            get {
                return "VELLENO.Reports.RptReports.StudentTestGraph.rpt";
            }
            set {
            }
        }

        /// <summary>
        /// Not shown in the property grid or written by the designer; Section1 is index 0.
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

        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public global::CrystalDecisions.CrystalReports.Engine.Section Section4 {
            get {
                return base.ReportDefinition.Sections[3];
            }
        }

        /// <summary>
        /// Index 4 is the fifth section; a layout with fewer than five sections leaves nothing
        /// there to return.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public global::CrystalDecisions.CrystalReports.Engine.Section Section5 {
            get {
                return base.ReportDefinition.Sections[4];
            }
        }
    }
}
