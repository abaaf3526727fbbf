/*
 * Shows, for one batch and one calendar month, how many days attendance was taken and how many of
 * those days each student of the batch was present. Only students whose StudentBatch status is 0
 * are listed, in a printable grid. Load fills the month and year lists with a leading "Select"
 * entry, defaults both to the current month and year, then fills the batches. View builds the
 * month's first and last day and runs two queries over that period: a count of attendance days for
 * the group box heading, and a per-student count for the grid.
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
    /// For a batch and a month: the days attendance was taken and, for each student, the days present.
    /// </summary>
    public partial class MonthlyAttendaceReport : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        public MonthlyAttendaceReport()
        {
            InitializeComponent();
        }

        private void MonthlyAttendaceReport_Load(object sender, EventArgs e)
        {
            cmbMonth.Items.AddRange(new object[] { "Select", "January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December" });
            // "Select" sits at index 0, so each month's index equals its number and the current
            // month can be selected by it directly.
            cmbMonth.SelectedIndex = DateTime.Now.Month;
            cmbYear.Items.Add("Select");
            // Years run from ten before the current one to one after it.
            for (int y = DateTime.Now.Year - 10; y <= DateTime.Now.Year + 1; y++)
                cmbYear.Items.Add(y.ToString());
            cmbYear.Text = DateTime.Now.Year.ToString();
            GetData.Fillcombo(cmbBatch, "Batch", "BatchName", "nBatchID", true, "BatchName");
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            if (cmbBatch.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select batch.");
                cmbBatch.Focus();
                return;
            }
            if (cmbMonth.SelectedIndex <= 0 || cmbYear.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select month and year.");
                return;
            }
            // For month 2 of a leap year, from is the 1st and to, one month on minus a day, is the
            // 29th; both fall at midnight.
            DateTime from = new DateTime(Convert.ToInt32(cmbYear.Text), cmbMonth.SelectedIndex, 1);
            DateTime to = from.AddMonths(1).AddDays(-1);
            // Shared by both queries, so the heading count and the per-student counts cover the
            // same days.
            string period = " AND am.AttendanceDate BETWEEN ? AND ?";
            int batch = Convert.ToInt32(cmbBatch.SelectedValue);
            string taken = GetData.getInfo("SELECT COUNT(*) FROM AttendanceMaster am WHERE am.BatchID=?" + period, new object[] { batch, from, to });
            // Values follow the ? order across the whole statement: batch and period for the inner
            // count, then batch again for the outer StudentBatch filter.
            DataSet ds = GetData.getInfo("SELECT (sr.FName & ' ' & sr.LName) AS [Student Name], sr.RegistrationNumber AS [Reg. No.], " +
                "(SELECT COUNT(*) FROM AttendanceTransaction tr INNER JOIN AttendanceMaster am ON am.AttendanceID=tr.AttendanceID WHERE tr.StudentID=sr.StudID AND am.BatchID=?" + period + ") AS [Days Present] " +
                "FROM StudentReg sr INNER JOIN StudentBatch sb ON sb.nStudentID=sr.StudID WHERE sb.nStatus=0 AND sb.nBatchID=? ORDER BY sr.FName", "Attendance", batch, from, to, batch);
            grdReport.DataSource = ds.Tables[0];
            gbReport.Text = "Monthly Attendance Report (attendance taken on " + taken + " day(s))";
            if (ds.Tables[0].Rows.Count == 0)
                getSettings.Message_Warning("No students found in the selected batch.");
        }

        private void btnPrint_Click(object sender, EventArgs e)
        {
            // Printing needs rows already in the grid, so View must run first.
            if (grdReport.Rows.Count == 0)
            {
                getSettings.Message_Warning("Please view the report first.");
                return;
            }
            new cPrintGrid().Print_Click(sender, e, "MonthlyAttendaceReport", grdReport, "Monthly Attendance Report");
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void MonthlyAttendaceReport_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbReport;
        private Label lblMonth;
        private ClsComboBox cmbMonth;
        private Label lblYear;
        private ClsComboBox cmbYear;
        private Label lblBatch;
        private ClsComboBox cmbBatch;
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
            this.lblMonth = new System.Windows.Forms.Label();
            this.lblMonth.Name = "lblMonth";
            this.lblMonth.Location = new System.Drawing.Point(15, 28);
            this.lblMonth.Size = new System.Drawing.Size(70, 13);
            this.lblMonth.Text = "Month :";
            this.cmbMonth = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmbMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMonth.Name = "cmbMonth";
            this.cmbMonth.Location = new System.Drawing.Point(90, 25);
            this.cmbMonth.Size = new System.Drawing.Size(110, 21);
            this.lblYear = new System.Windows.Forms.Label();
            this.lblYear.Name = "lblYear";
            this.lblYear.Location = new System.Drawing.Point(215, 28);
            this.lblYear.Size = new System.Drawing.Size(60, 13);
            this.lblYear.Text = "Year :";
            this.cmbYear = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmbYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbYear.Name = "cmbYear";
            this.cmbYear.Location = new System.Drawing.Point(280, 25);
            this.cmbYear.Size = new System.Drawing.Size(80, 21);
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
            this.gbReport.SuspendLayout();
            this.SuspendLayout();
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblMonth, this.cmbMonth, this.lblYear, this.cmbYear, this.lblBatch, this.cmbBatch, this.grdReport, this.btnPrint, this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 470);
            this.gbReport.Text = "Monthly Attendance Report";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 500);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "MonthlyAttendaceReport";
            this.Text = "Monthly Attendance Report";
            this.Load += new System.EventHandler(this.MonthlyAttendaceReport_Load);
            this.Resize += new System.EventHandler(this.MonthlyAttendaceReport_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
