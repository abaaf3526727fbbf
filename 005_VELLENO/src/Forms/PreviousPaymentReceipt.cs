/*
 * Reprints past payment receipts for one student. Load fills cmbStudent, and btnView lists that
 * student's payments in grdReport with each payment's InstID in a hidden first column.
 * Double-clicking a row reads that InstID and builds the receipt from the configuration row, the
 * payment and the student, shown in a new frmStdRecipt. btnPrint prints the grid itself rather
 * than a receipt.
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
    /// Lists the payments a student made, and prints the receipt of the chosen one again through
    /// TwoPagePaymentReceiptWithoutCheque.
    /// </summary>
    public partial class PreviousPaymentReceipt : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        /// <summary>Double-clicking a payment prints its receipt again.</summary>
        private void grdReport_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // A row index below 0 is the header row, which holds no payment.
            if (e.RowIndex < 0)
                return;
            // Column 0 is the InstID column that btnView hides; the cell still holds its value
            // while hidden.
            int instId = Convert.ToInt32(grdReport.Rows[e.RowIndex].Cells[0].Value);
            DataSet repds = new DataSet();
            // The tables go in as Configuration, InstallmentDetails, StudentReg, each copied so it
            // can join this DataSet. The student row is taken from cmbStudent's current value, not
            // from the payment row.
            repds.Tables.Add(GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration").Tables[0].Copy());
            repds.Tables.Add(GetData.getInfo("SELECT * FROM InstallmentDetails WHERE InstID=?", "InstallmentDetails", instId).Tables[0].Copy());
            repds.Tables.Add(GetData.getInfo("SELECT * FROM StudentReg WHERE StudID=?", "StudentReg", Convert.ToInt32(cmbStudent.SelectedValue)).Tables[0].Copy());
            TwoPagePaymentReceiptWithoutCheque rpt = new TwoPagePaymentReceiptWithoutCheque();
            // The logo image table is fed to the report's Images table directly, apart from the
            // DataSet.
            rpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            rpt.SetDataSource(repds);
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            obj.studReceipt.crystalReport = rpt;
            obj.studReceipt.Show();
        }

        public PreviousPaymentReceipt()
        {
            InitializeComponent();
        }

        private void PreviousPaymentReceipt_Load(object sender, EventArgs e)
        {
            // Offers only students whose Reg is 1, each shown as first and last name joined by a
            // space.
            GetData.Fillcombo_Distinct(cmbStudent, "SELECT (FName & ' ' & LName) AS Name, StudID FROM StudentReg WHERE Reg=1 ORDER BY FName", "Name", "StudID", true);
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            if (cmbStudent.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select student.");
                cmbStudent.Focus();
                return;
            }
            // Leaves out payments of zero or less and sorts by pay date. The receipt number falls
            // back to ProvReceipt where ReceiptNo is null, and the bracketed aliases become the
            // grid's column headers.
            DataSet ds = GetData.getInfo("SELECT InstID, PayDate AS [Pay Date], StudPay AS [Paid Amount], IIF(ReceiptNo IS NULL, ProvReceipt, ReceiptNo) AS [Receipt No.] FROM InstallmentDetails WHERE StudPay>0 AND StudID=? ORDER BY PayDate", "InstallmentDetails", Convert.ToInt32(cmbStudent.SelectedValue));
            grdReport.DataSource = ds.Tables[0];
            // Hiding must come after the DataSource assignment, which creates the columns. An
            // empty result still creates its columns, so Columns[0] exists even when no payment is
            // found.
            grdReport.Columns[0].Visible = false;
            if (ds.Tables[0].Rows.Count == 0)
                getSettings.Message_Warning("No payments found for the selected student.");
        }

        private void btnPrint_Click(object sender, EventArgs e)
        {
            if (grdReport.Rows.Count == 0)
            {
                getSettings.Message_Warning("Please view the report first.");
                return;
            }
            // Prints the grid as it stands through cPrintGrid, under the title given.
            new cPrintGrid().Print_Click(sender, e, "PreviousPaymentReceipt", grdReport, "Previous Payment Receipt");
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void PreviousPaymentReceipt_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbReport;
        private Label lblStudent;
        private ClsComboBox cmbStudent;
        private ClsGridControl grdReport;
        private ComButton btnPrint;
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
            this.lblStudent = new System.Windows.Forms.Label();
            this.lblStudent.Name = "lblStudent";
            this.lblStudent.Location = new System.Drawing.Point(15, 58);
            this.lblStudent.Size = new System.Drawing.Size(70, 13);
            this.lblStudent.Text = "Student :";
            this.cmbStudent = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmbStudent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbStudent.Name = "cmbStudent";
            this.cmbStudent.Location = new System.Drawing.Point(90, 55);
            this.cmbStudent.Size = new System.Drawing.Size(200, 21);
            this.grdReport = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.grdReport.Name = "grdReport";
            this.grdReport.Location = new System.Drawing.Point(15, 160);
            this.grdReport.ReadOnly = true;
            this.grdReport.Size = new System.Drawing.Size(600, 300);
            this.btnPrint = new VELLENO.UserComponents.ComButton(this.components);
            this.btnPrint.Location = new System.Drawing.Point(96, 125);
            this.btnPrint.Size = new System.Drawing.Size(75, 23);
            this.btnPrint.Text = "Print";
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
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
            this.grdReport.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdReport_CellDoubleClick);
            this.gbReport.SuspendLayout();
            this.SuspendLayout();
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblStudent, this.cmbStudent, this.grdReport, this.btnPrint, this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 470);
            this.gbReport.Text = "Previous Payment Receipt";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 500);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "PreviousPaymentReceipt";
            this.Text = "Previous Payment Receipt";
            this.Load += new System.EventHandler(this.PreviousPaymentReceipt_Load);
            this.Resize += new System.EventHandler(this.PreviousPaymentReceipt_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
