/*
 * Strongly typed Crystal Reports class for the TwoPagePaymentReceiptWithoutCheque.rpt layout. It
 * points the engine at the embedded report resource and exposes the layout's first five sections
 * by position. The overridden properties return fixed values and their setters discard anything
 * assigned.
 */
using CrystalDecisions.Shared;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.ReportSource;
using System.ComponentModel;

namespace VELLENO.Reports.RptReports
{
    public class  TwoPagePaymentReceiptWithoutCheque : ReportClass
    { 
        public TwoPagePaymentReceiptWithoutCheque ()
        {
        }
        public override string ResourceName
        {
            get
            {
                // This is the plain file name of the layout; the setter below does not change it.
                return "TwoPagePaymentReceiptWithoutCheque.rpt";
            }
            set
            {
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
            }
        }
        public override string FullResourceName
        {
            get
            {
                // This must match the embedded resource's full manifest name, namespace included,
                // or the report cannot be loaded; renaming the namespace or moving the .rpt file
                // breaks it.
                return "VELLENO.Reports.RptReports.TwoPagePaymentReceiptWithoutCheque.rpt";
            }
            set
            {
            }
        }
        
    
        [Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section1
        {
             get
             {
                // Sections are read by index, so Section1 to Section5 map to indexes 0 to 4 and
                // depend on the layout keeping that order; a layout with fewer sections makes the
                // higher getters throw.
                return this.ReportDefinition.Sections[0];
             }
        }
        
    
        [Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section2
        {
            get
            {
                return this.ReportDefinition.Sections[1];
            }
        }
        [Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section3
        {
            get
            {
                return this.ReportDefinition.Sections[2];
            }
        }
        
    
        [Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section4
        {
            get
            {
                return this.ReportDefinition.Sections[3];
            }
        }
        
    
        [Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section5
        {
            get
            {
                return this.ReportDefinition.Sections[4];
            }
        }
    }
}
