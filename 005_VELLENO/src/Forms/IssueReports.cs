/*
 * Menu form that opens one of three item-issue report forms chosen by radio button, each as an MDI
 * child of this form's own MDI parent.
 */
using System;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Forms;
using VELLENO.Reports;
using VELLENO.Reports.RptReports;
using VELLENO.Reports.ReportsForm;
namespace VELLENO.Forms
{
    public partial class IssueReports : Form
    {
        Validation val = new Validation();
        public IssueReports()
        {
            InitializeComponent();
        }

        private void IssueReports_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void btnShow_Click(object sender, EventArgs e)
        {
            // Only the first checked option is opened; with no option checked the click does
            // nothing.
            if (rdbDateWiseItemIssuedReport.Checked)
            {
                DateWiseItemsIssued dwis = new DateWiseItemsIssued();
                dwis.MdiParent = this.MdiParent;
                dwis.Show();
            }
            else if (rdItemWiseIssuedReport.Checked)
            {
                ItemWiseIssuesReport iwir = new ItemWiseIssuesReport();
                iwir.MdiParent = this.MdiParent;
                iwir.Show();
            }
            else if (rdbStudentWiseItemsIssuedReport.Checked)
            {
                StudentWiseItemsIssuedReport swir = new StudentWiseItemsIssuedReport();
                swir.MdiParent = this.MdiParent;
                swir.Show();
            }
        }

        private void IssueReports_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Closes only this menu; report forms already opened stay open under the MDI parent.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
