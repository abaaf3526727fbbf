/*
 * Reports the instalments that fell due between two dates and are still unpaid, and opens them in
 * a report viewer. Load only formats the date pickers. View checks the range and puts the
 * Configuration row and the outstanding rows into one DataSet. It binds that DataSet to a
 * DateWiseInstallmentReport and shows the report in a new frmStdRecipt window with both dates as
 * report parameters.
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
    /// The unpaid instalments that fell due between two dates, printed through
    /// DateWiseInstallmentReport.
    /// </summary>
    public partial class DateWiseOutstandings : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        public DateWiseOutstandings()
        {
            InitializeComponent();
        }

        private void DateWiseOutstandings_Load(object sender, EventArgs e)
        {
            dtFrom.Format = DateTimePickerFormat.Custom;
            dtTo.Format = DateTimePickerFormat.Custom;
            dtFrom.CustomFormat = getSettings.s_sDateFormat;
            dtTo.CustomFormat = getSettings.s_sDateFormat;
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            // Compared by day only, so equal dates select one day.
            if (dtFrom.Value.Date > dtTo.Value.Date)
            {
                getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                return;
            }

            DataSet repds = new DataSet();
            // Copy detaches the table from getInfo's DataSet so that it can be added to repds.
            repds.Tables.Add(GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration").Tables[0].Copy());
            // An instalment counts as outstanding when StudPay is 0 and InstallmentAmount is above
            // 0, so zero-amount rows are left out. PaymentDetails, SubjectCourse and Course are
            // all LEFT JOINed, so an instalment without a PayID match still appears with empty
            // subject and course names. The two ? take From, then To.
            DataTable dt = GetData.getInfo("SELECT (sr.FName & ' ' & sr.LName) AS StudentName, sr.RegistrationNumber AS EnrollmentNo, c.Name AS CourseName, sc.Name AS subjectname, id.InstallmentDate, sr.Contact AS Phone, id.InstallmentAmount " +
                "FROM (((InstallmentDetails id INNER JOIN StudentReg sr ON sr.StudID=id.StudID) LEFT JOIN PaymentDetails pd ON pd.PayID=id.PayID) LEFT JOIN SubjectCourse sc ON sc.CourseID=pd.CourseID) LEFT JOIN Course c ON c.CourseID=sc.Course " +
                "WHERE id.StudPay=0 AND id.InstallmentAmount>0 AND id.InstallmentDate BETWEEN ? AND ? ORDER BY id.InstallmentDate", "tblDateWiseOutstanding", dtFrom.Value.Date, dtTo.Value.Date).Tables[0].Copy();
            // When nothing is due, no report window opens and the Configuration table is discarded
            // with repds.
            if (dt.Rows.Count == 0)
            {
                getSettings.Message_Warning("No outstanding instalments found within the selected dates.");
                return;
            }
            repds.Tables.Add(dt);
            DateWiseInstallmentReport rpt = new DateWiseInstallmentReport();
            // The report's Images table is fed from GetLogo on its own; its other tables come from
            // repds.
            rpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            rpt.SetDataSource(repds);
            // Each click opens a new viewer under this form's MDI parent, with FromDate and ToDate
            // paired by position to the two dates.
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            obj.studReceipt.paramNames = new object[] { "FromDate", "ToDate" };
            obj.studReceipt.paramValues = new object[] { dtFrom.Value.Date, dtTo.Value.Date };
            obj.studReceipt.crystalReport = rpt;
            obj.studReceipt.Show();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void DateWiseOutstandings_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbReport;
        private Label lblFrom;
        private DateTimePicker dtFrom;
        private Label lblTo;
        private DateTimePicker dtTo;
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
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblFrom, this.dtFrom, this.lblTo, this.dtTo, this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 165);
            this.gbReport.Text = "Date Wise Outstanding Report";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 195);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "DateWiseOutstandings";
            this.Text = "Date Wise Outstanding Report";
            this.Load += new System.EventHandler(this.DateWiseOutstandings_Load);
            this.Resize += new System.EventHandler(this.DateWiseOutstandings_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
