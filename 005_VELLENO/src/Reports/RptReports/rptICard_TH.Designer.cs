using System.ComponentModel;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;
namespace VELLENO.Reports.RptReports {
	public class rptICard_TH : ReportClass {

		public rptICard_TH() {
		}

        [Browsable(false), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
		public Section Section1
		{
			get
			{
				return ReportDefinition.Sections[0];
			}
		}
		
		[Browsable(false), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
		public Section Section2
		{
			get
			{
				return ReportDefinition.Sections[1];
			}
		}
		
		[Browsable(false), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
		public Section Section3
		{
			get
			{
				return ReportDefinition.Sections[2];
			}
		}
		
		[Browsable(false), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
		public Section Section4
		{
			get
			{
				return ReportDefinition.Sections[3];
			}
		}
		
		[Browsable(false), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
		public Section Section5
		{
			get
			{
				return ReportDefinition.Sections[4];
			}
		}
		
		
		public override string ResourceName {
			get {
				return "rptICard_TH.rpt";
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
		
		public override string FullResourceName {
			get {
				return "VELLENO.Reports.RptReports.rptICard_TH.rpt";
			}
			set {
				// do nothing
			}
		}

        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public IParameterField Parameter_validupto
        {
            get
            {
                return (IParameterField)this.DataDefinition.ParameterFields[0];
            }
        }
	}
}
