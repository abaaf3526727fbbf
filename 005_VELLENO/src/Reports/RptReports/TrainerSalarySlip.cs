/*
 * Strongly typed Crystal Reports class for the TrainerSalarySlip.rpt layout embedded in the
 * assembly. It names the resource the ReportClass base loads and exposes the layout's first five
 * sections as properties.
 */
namespace VELLENO.Reports.RptReports
{
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.ReportSource;
    using CrystalDecisions.Shared;
    using System.ComponentModel;


    public class TrainerSalarySlip : ReportClass
    {
        public TrainerSalarySlip()
        {
        }

        /// <summary>
        /// ResourceName, NewGenerator and FullResourceName all ignore assignment. Their getters fix
        /// which embedded .rpt is loaded and how.
        /// </summary>
        public override string ResourceName
        {
            get
            {
                return "TrainerSalarySlip.rpt";
            }
            set
            {
                // Do nothing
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
                // Do nothing
            }
        }
        public override string FullResourceName
        {
            get
            {
                // This must match the manifest name under which the .rpt is embedded, including
                // namespace and folder, or the layout cannot be found.
                return "VELLENO.Reports.RptReports.TrainerSalarySlip.rpt";
            }
            set
            {
                // Do nothing
            }
        }

        /// <summary>
        /// Section1 to Section5 index ReportDefinition.Sections by position 0 to 4. They depend on
        /// the .rpt keeping its sections in that order, and reading a position past the section
        /// count throws.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section1
        {
            get
            {
                return ReportDefinition.Sections[0];
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section2
        {
            get
            {
                return ReportDefinition.Sections[1];
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section3
        {
            get
            {
                return ReportDefinition.Sections[2];
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section4
        {
            get
            {
                return ReportDefinition.Sections[3];
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section5
        {
            get
            {
                return ReportDefinition.Sections[4];
            }
        }
    }
}
