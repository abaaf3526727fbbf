/*
 * Borderless form that shows a Crystal report, supplied by the caller, in a report viewer, with a
 * Back button that closes the form. Before the form loads, the caller sets crystalReport and, if
 * needed, the parallel paramNames and paramValues arrays. Load turns each name/value pair into a
 * discrete parameter value, then gives the viewer both the parameters and the report.
 */
using System;
using System.Windows.Forms;
using VELLENO.UserComponents;
using VELLENO.Class;
using CrystalDecisions.Shared;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Windows.Forms;






namespace VELLENO.Reports.ReportsForm
{
    public partial class frmStdRecipt : Form
    {
        #region member fields and Properties

        string _ReportName = "CrystalReport1.rpt";
        DataSync dbsync = new DataSync();
        clsID maxID = new clsID();
        clsGetData GetData = new clsGetData();
        public object[] paramNames = new object[] { };
        public object[] paramValues = new object[] { };
        private ParameterField paramField;
        Validation val = new Validation();
        ReportDocument rpt = new ReportDocument();

        ParameterFields paramFields = new ParameterFields();
        private ParameterField paramField1;
        private ParameterDiscreteValue dc, dc1;
        public string ReportName
        {
            set
            {
                _ReportName = value;
            }
        }

        #endregion

        public object crystalReport;
        public frmStdRecipt()
        {
            InitializeComponent();
        }

        private void frmStdRecipt_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        /// <summary>
        /// Nothing is shown when crystalReport is null. paramValues needs at least as many entries
        /// as paramNames, since entry i of each forms one parameter, and any extra values are
        /// ignored.
        /// </summary>
        private void frmStdRecipt_Load(object sender, EventArgs e)
        {
            if (crystalReport != null)
            {
                for (int i = 0; i < paramNames.Length; i++)
                {
                    paramField = new ParameterField();
                    dc = new ParameterDiscreteValue();
                    paramField.Name = paramNames[i].ToString();
                    dc.Value = paramValues[i];
                    paramField.CurrentValues.Add(dc);
                    paramFields.Add(paramField);                   
                }                   
                crystalReportViewer1.ParameterFieldInfo = paramFields;
                crystalReportViewer1.ReportSource = crystalReport;
            }
        }

        private void btnBack_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
