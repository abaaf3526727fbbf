/*
 * Lets the user pick a batch and a date range, reads the payments made by that batch's students
 * within the range, and opens them in a report viewer. Load sets the date pickers' display format
 * and fills the batch list. View checks the inputs and builds one DataSet from the Configuration
 * row and the payment rows. It binds that DataSet to a Payment_Received_Report and hands the
 * report, with both dates as parameters, to a new frmStdRecipt window.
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
    /// The payments received from the students of a batch between two dates, printed through
    /// Payment_Received_Report.
    /// </summary>
    public partial class BatchWisePayment : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        public BatchWisePayment()
        {
            InitializeComponent();
        }

        private void BatchWisePayment_Load(object sender, EventArgs e)
        {
            dtFrom.Format = DateTimePickerFormat.Custom;
            dtTo.Format = DateTimePickerFormat.Custom;
            dtFrom.CustomFormat = getSettings.s_sDateFormat;
            dtTo.CustomFormat = getSettings.s_sDateFormat;
            // The list shows BatchName and yields nBatchID as SelectedValue, which View passes as
            // the batch parameter of its query.
            GetData.Fillcombo(cmbBatch, "Batch", "BatchName", "nBatchID", true, "BatchName");
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            // Both dates lose their time of day before comparing, so equal From and To dates are
            // allowed and select a single day.
            if (dtFrom.Value.Date > dtTo.Value.Date)
            {
                getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                return;
            }
            // Index 0 is treated as no batch chosen, the same as -1 for an empty list.
            if (cmbBatch.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select batch.");
                cmbBatch.Focus();
                return;
            }

            DataSet repds = new DataSet();
            // Copy detaches the table from the DataSet that getInfo returned, because a DataTable
            // can belong to only one DataSet at a time.
            repds.Tables.Add(GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration").Tables[0].Copy());
            // The ? placeholders take the batch ID, From date and To date in that order. Payments
            // reach the batch through the student's StudentBatch rows, so every payment of a
            // student enrolled in the chosen batch is listed. The LEFT JOIN keeps a batch without
            // a SubjectCourse row, leaving CourseName empty.
            DataTable dt = GetData.getInfo("SELECT id.PayDate, (sr.FName & ' ' & sr.LName) AS StudentName, sr.RegistrationNumber AS EnrollmentNo, sc.Name AS CourseName, b.BatchName, id.StudPay AS PaidAmount, id.ReceiptNo " +
                "FROM (((InstallmentDetails id INNER JOIN StudentReg sr ON sr.StudID=id.StudID) INNER JOIN StudentBatch sb ON sb.nStudentID=id.StudID) INNER JOIN Batch b ON b.nBatchID=sb.nBatchID) LEFT JOIN SubjectCourse sc ON sc.CourseID=b.nCourseID " +
                "WHERE id.StudPay>0 AND b.nBatchID=? AND id.PayDate BETWEEN ? AND ? ORDER BY id.PayDate", "tblDateWisePayment", Convert.ToInt32(cmbBatch.SelectedValue), dtFrom.Value.Date, dtTo.Value.Date).Tables[0].Copy();
            if (dt.Rows.Count == 0)
            {
                getSettings.Message_Warning("No payments found for the selected batch within the selected dates.");
                return;
            }
            repds.Tables.Add(dt);
            Payment_Received_Report rpt = new Payment_Received_Report();
            // The report's Images table is fed from GetLogo on its own; its other tables come from
            // repds.
            rpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            rpt.SetDataSource(repds);
            // Each click opens a new viewer as a child of this form's MDI parent, and
            // obj.studReceipt holds only the latest one.
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            // Names and values pair by position: FromDate gets the From date and ToDate gets the
            // To date.
            obj.studReceipt.paramNames = new object[] { "FromDate", "ToDate" };
            obj.studReceipt.paramValues = new object[] { dtFrom.Value.Date, dtTo.Value.Date };
            obj.studReceipt.crystalReport = rpt;
            obj.studReceipt.Show();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void BatchWisePayment_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbReport;
        private Label lblFrom;
        private DateTimePicker dtFrom;
        private Label lblTo;
        private DateTimePicker dtTo;
        private Label lblBatch;
        private ClsComboBox cmbBatch;
        private ComButton btnView;
        private ComButton btnClose;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// The components container is disposed only on an explicit dispose; Form then releases its
        /// child controls.
        /// </summary>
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
            this.lblFrom = new System.Windows.Forms.Label();
            this.lblFrom.Name = "lblFrom";
            this.lblFrom.Location = new System.Drawing.Point(15, 28);
            this.lblFrom.Size = new System.Drawing.Size(70, 13);
            this.lblFrom.Text = "From Date :";
            this.dtFrom = new System.Windows.Forms.DateTimePicker();
            this.dtFrom.Name = "dtFrom";
            this.dtFrom.Location = new System.Drawing.Point(90, 25);
            this.dtFrom.Size = new System.Drawing.Size(110, 21);
            this.lblTo = new System.Windows.Forms.Label();
            this.lblTo.Name = "lblTo";
            this.lblTo.Location = new System.Drawing.Point(215, 28);
            this.lblTo.Size = new System.Drawing.Size(60, 13);
            this.lblTo.Text = "To Date :";
            this.dtTo = new System.Windows.Forms.DateTimePicker();
            this.dtTo.Name = "dtTo";
            this.dtTo.Location = new System.Drawing.Point(280, 25);
            this.dtTo.Size = new System.Drawing.Size(110, 21);
            this.lblBatch = new System.Windows.Forms.Label();
            this.lblBatch.Name = "lblBatch";
            this.lblBatch.Location = new System.Drawing.Point(15, 58);
            this.lblBatch.Size = new System.Drawing.Size(70, 13);
            this.lblBatch.Text = "Batch :";
            this.cmbBatch = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmbBatch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbBatch.Name = "cmbBatch";
            this.cmbBatch.Location = new System.Drawing.Point(90, 55);
            this.cmbBatch.Size = new System.Drawing.Size(200, 21);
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
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblFrom, this.dtFrom, this.lblTo, this.dtTo, this.lblBatch, this.cmbBatch, this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 165);
            this.gbReport.Text = "Batch Wise Payment Report";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 195);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "BatchWisePayment";
            this.Text = "Batch Wise Payment Report";
            this.Load += new System.EventHandler(this.BatchWisePayment_Load);
            this.Resize += new System.EventHandler(this.BatchWisePayment_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
