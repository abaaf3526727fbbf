/*
 * Builds the outstanding-payments report when View is clicked. It loads the Configuration table
 * and one summary row per student with Reg=1, and feeds both to rptOutstandingSummary along with
 * the logo image table. The report opens in a new frmStdRecipt that shares this form's MDI parent.
 * Each click replaces obj.studReceipt, and resizing hands layout to Validation.SetFrmSize.
 */
using System;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Reports.ReportsForm;
using VELLENO.Reports.RptReports;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// For every registered student: the fees, tax, discount, amount paid, refunds and what is
    /// outstanding, printed through rptOutstandingSummary.
    /// </summary>
    public partial class frmrptPaymentSummary : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        public frmrptPaymentSummary()
        {
            InitializeComponent();
        }

        private void frmrptPaymentSummary_Load(object sender, EventArgs e)
        {
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            DataSet repds = new DataSet();
            // Copy() detaches the table from the DataSet that getInfo returned, because a
            // DataTable can belong to only one DataSet and Tables.Add would otherwise throw.
            repds.Tables.Add(GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration").Tables[0].Copy());
            // Each column is a separate correlated subquery, so sums from different tables do not
            // multiply. For example, with 2 PaymentDetails rows and 3 InstallmentDetails rows, a
            // join would give 6 rows and count each fee 3 times. A student with no rows in a table
            // gets NULL rather than 0 for that column.
            DataTable dt = GetData.getInfo("SELECT sr.StudID AS StudId, (sr.FName & ' ' & sr.LName) AS Name, sr.RegistrationNumber AS RegNo, " +
                "(SELECT SUM(pd.Fees) FROM PaymentDetails pd WHERE pd.StudID=sr.StudID) AS Fees, " +
                "(SELECT SUM(i.taxAmount) FROM InstallmentDetails i WHERE i.StudID=sr.StudID) AS Tax, " +
                "(SELECT SUM(i.Discount) FROM InstallmentDetails i WHERE i.StudID=sr.StudID) AS Discount, " +
                "(SELECT SUM(i.StudPay) FROM InstallmentDetails i WHERE i.StudID=sr.StudID) AS PayAmount, " +
                "(SELECT SUM(r.RefundAmount) FROM Refund r WHERE r.StudID=sr.StudID) AS Refund, " +
                "(SELECT SUM(pd.RemainingAmount) FROM PaymentDetails pd WHERE pd.StudID=sr.StudID) AS Outstanding " +
                "FROM StudentReg sr WHERE sr.Reg=1 ORDER BY sr.FName", "OutstandingSummary").Tables[0].Copy();
            // With no matching rows the method returns before any report or viewer is created.
            if (dt.Rows.Count == 0)
            {
                getSettings.Message_Warning("No payments found.");
                return;
            }
            repds.Tables.Add(dt);
            rptOutstandingSummary rpt = new rptOutstandingSummary();
            // The logo reaches the report through its own Images table, not through repds.
            rpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            rpt.SetDataSource(repds);
            // A new viewer is made on every click, and its MdiParent makes it open inside the same
            // main window.
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            obj.studReceipt.crystalReport = rpt;
            obj.studReceipt.Show();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void frmrptPaymentSummary_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbReport;

        private ComButton btnView;
        private ComButton btnClose;
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gbReport = new System.Windows.Forms.GroupBox();

            this.btnView = new VELLENO.UserComponents.ComButton(this.components);
            this.btnView.Location = new System.Drawing.Point(15, 125);
            this.btnView.Size = new System.Drawing.Size(75, 23);
            this.btnView.Text = "View";
            this.btnView.Click += new System.EventHandler(this.btnView_Click);
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClose.Location = new System.Drawing.Point(177, 125);
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.gbReport.SuspendLayout();
            this.SuspendLayout();
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 165);
            this.gbReport.Text = "Payment Summary";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 195);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmrptPaymentSummary";
            this.Text = "Payment Summary";
            this.Load += new System.EventHandler(this.frmrptPaymentSummary_Load);
            this.Resize += new System.EventHandler(this.frmrptPaymentSummary_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
