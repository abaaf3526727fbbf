/*
 * Builds a blank attendance sheet for one batch and month. Load fills the month, year and batch
 * combos. btnView checks them, then reads the batch's students, the batch row and its instructor
 * into one DataSet. It picks a report layout by the number of days in the chosen month and opens
 * it in a new frmStdRecipt under this form's MDI parent, with the month and year as parameters.
 * btnView treats index 0 of each combo as nothing chosen.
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
    /// A blank attendance sheet of a batch for a month, the active students in the order of their
    /// names, printed through AttendanceSheet, AttendanceSheet29Days or AttendanceSheet28Days by the
    /// length of the month.
    /// </summary>
    public partial class MonthlyAttendanceSheet : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        public MonthlyAttendanceSheet()
        {
            InitializeComponent();
        }

        private void MonthlyAttendanceSheet_Load(object sender, EventArgs e)
        {
            // The month names follow "Select", so each month's index equals its number. That is
            // why DateTime.Now.Month selects the current month and why btnView can pass
            // SelectedIndex straight to DaysInMonth.
            cmbMonth.Items.AddRange(new object[] { "Select", "January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December" });
            cmbMonth.SelectedIndex = DateTime.Now.Month;
            cmbYear.Items.Add("Select");
            // Offers the ten years before the current one through the next year, twelve in all,
            // after "Select". Setting Text then selects the matching item, so the current year
            // lands on index 11.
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
            int batch = Convert.ToInt32(cmbBatch.SelectedValue);
            DataSet repds = new DataSet();
            // Lists only students whose StudentBatch link has nStatus 0 or null and whose
            // StudStatus is 1, sorted by first name and then last name. When none match, the
            // warning below shows and no report opens.
            DataSet ds = GetData.getInfo("SELECT sr.StudID, sr.FName, sr.LName, sr.Contact, sr.RegistrationNumber FROM StudentReg sr INNER JOIN StudentBatch sb ON sb.nStudentID=sr.StudID " +
                "WHERE sb.nBatchID=? AND (sb.nStatus=0 OR sb.nStatus IS NULL) AND sr.StudStatus=1 ORDER BY sr.FName, sr.LName", "StudentReg", batch);
            if (ds.Tables[0].Rows.Count == 0)
            {
                getSettings.Message_Warning("No student in selected batch.");
                return;
            }
            // Each table is copied because a DataTable can belong to only one DataSet. The report
            // receives the tables in the order StudentReg, Batch, TrainerDetails.
            repds.Tables.Add(ds.Tables[0].Copy());
            ds = GetData.getInfo("SELECT nBatchID, nInstructorID, BatchName FROM Batch WHERE nBatchID=?", "Batch", batch);
            repds.Tables.Add(ds.Tables[0].Copy());
            // With no batch row the trainer ID is "0". A null nInstructorID gives an empty string,
            // which the next line turns into 0, so a TrainerDetails table is still added, though
            // it only has rows if a trainer has ID 0.
            string trainer = ds.Tables[0].Rows.Count > 0 ? ds.Tables[0].Rows[0]["nInstructorID"].ToString() : "0";
            repds.Tables.Add(GetData.getInfo("SELECT TrainerID, F_Name, L_Name FROM TrainerDetails WHERE TrainerID=?", "TrainerDetails", trainer == "" ? 0 : Convert.ToInt32(trainer)).Tables[0].Copy());
            CrystalDecisions.CrystalReports.Engine.ReportClass report;
            // Worked case: February of a leap year gives 29 and AttendanceSheet29Days, and any
            // other February gives 28 and AttendanceSheet28Days. Every 30- or 31-day month shares
            // AttendanceSheet.
            int days = DateTime.DaysInMonth(Convert.ToInt32(cmbYear.Text), cmbMonth.SelectedIndex);
            if (days == 28)
                report = new AttendanceSheet28Days();
            else if (days == 29)
                report = new AttendanceSheet29Days();
            else
                report = new AttendanceSheet();
            report.SetDataSource(repds);
            // A new viewer is created and shown modelessly on each click, so every click opens
            // another viewer window.
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            obj.studReceipt.paramNames = new object[] { "month", "year" };
            // The month goes to the report as its name, such as "March", not as its number.
            obj.studReceipt.paramValues = new object[] { cmbMonth.Text, cmbYear.Text };
            obj.studReceipt.crystalReport = report;
            obj.studReceipt.Show();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void MonthlyAttendanceSheet_Resize(object sender, EventArgs e)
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

        /// <summary>
        /// Places every control inside gbReport, which is the only control added to the borderless
        /// form, and wires the button, Load and Resize handlers.
        /// </summary>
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
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblMonth, this.cmbMonth, this.lblYear, this.cmbYear, this.lblBatch, this.cmbBatch, this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 165);
            this.gbReport.Text = "Blank Monthly Attendance Sheet (Name Wise)";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 195);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "MonthlyAttendanceSheet";
            this.Text = "Blank Monthly Attendance Sheet (Name Wise)";
            this.Load += new System.EventHandler(this.MonthlyAttendanceSheet_Load);
            this.Resize += new System.EventHandler(this.MonthlyAttendanceSheet_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
