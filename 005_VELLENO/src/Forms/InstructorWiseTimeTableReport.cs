/*
 * Builds an instructor's weekly timetable from the batches that instructor takes and shows it in a
 * grid that can be printed. View reads the instructor's BatchDays rows joined to their batch and
 * subject, and sorts them by day and start time. It copies each row into a new five-column table,
 * turning the day number into a name and the two times into one range. Print hands that grid to
 * the shared grid printer.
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
    /// The week of an instructor: the days, times, batches, subjects and rooms of the batches the
    /// instructor takes (Batch, BatchDays).
    /// </summary>
    public partial class InstructorWiseTimeTableReport : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        public InstructorWiseTimeTableReport()
        {
            InitializeComponent();
        }

        private void InstructorWiseTimeTableReport_Load(object sender, EventArgs e)
        {
            GetData.Fillcombo_Distinct(cmbInstructor, "SELECT (F_Name & ' ' & L_Name) AS TrainerName, TrainerID FROM TrainerDetails ORDER BY F_Name", "TrainerName", "TrainerID", true);
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            // Index 0 is not a real instructor here, so nothing past it means no instructor is
            // chosen.
            if (cmbInstructor.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select instructor.");
                cmbInstructor.Focus();
                return;
            }
            // Day numbers run from 1 for Monday to 7 for Sunday; the blank at index 0 lets the
            // number index the array directly.
            string[] days = { "", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday", "Sunday" };
            // The LEFT JOIN keeps a batch even when its course has no SubjectCourse row, leaving
            // Subject empty.
            DataSet ds = GetData.getInfo("SELECT bd.*, b.BatchName, b.RoomNo, sc.Name AS Subject FROM (BatchDays bd INNER JOIN Batch b ON b.nBatchID=bd.dBatchID) LEFT JOIN SubjectCourse sc ON sc.CourseID=b.nCourseID " +
                "WHERE b.nInstructorID=?", "BatchDays", Convert.ToInt32(cmbInstructor.SelectedValue));
            DataTable dt = new DataTable("TimeTable");
            dt.Columns.Add("Day");
            dt.Columns.Add("Time");
            dt.Columns.Add("Batch");
            dt.Columns.Add("Subject");
            dt.Columns.Add("Room No.");
            DataView dv = ds.Tables[0].DefaultView;
            // Columns are taken by position from bd.*: the second holds the day number and the
            // third the start time. A week therefore sorts Monday first, and by time within each
            // day.
            dv.Sort = ds.Tables[0].Columns[1].ColumnName + ", " + ds.Tables[0].Columns[2].ColumnName;
            foreach (DataRowView r in dv)
            {
                int day = Convert.ToInt32(r[1]);
                // A day outside 1 to 7 prints blank rather than failing. Times show on a 12-hour
                // clock, so 14:30 to 16:00 becomes "02:30 PM - 04:00 PM".
                dt.Rows.Add(day >= 1 && day <= 7 ? days[day] : "", Convert.ToDateTime(r[2]).ToString("hh:mm tt") + " - " + Convert.ToDateTime(r[3]).ToString("hh:mm tt"), r["BatchName"], r["Subject"], r["RoomNo"]);
            }
            grdReport.DataSource = dt;
            if (dt.Rows.Count == 0)
                getSettings.Message_Warning("The selected instructor takes no batch.");
        }

        private void btnPrint_Click(object sender, EventArgs e)
        {
            // Printing needs rows already in the grid, so View must run first.
            if (grdReport.Rows.Count == 0)
            {
                getSettings.Message_Warning("Please view the report first.");
                return;
            }
            new cPrintGrid().Print_Click(sender, e, "InstructorWiseTimeTableReport", grdReport, "Instructor Wise Time Table");
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void InstructorWiseTimeTableReport_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbReport;
        private Label lblInstructor;
        private ClsComboBox cmbInstructor;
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
            this.lblInstructor = new System.Windows.Forms.Label();
            this.lblInstructor.Name = "lblInstructor";
            this.lblInstructor.Location = new System.Drawing.Point(15, 58);
            this.lblInstructor.Size = new System.Drawing.Size(70, 13);
            this.lblInstructor.Text = "Instructor :";
            this.cmbInstructor = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmbInstructor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbInstructor.Name = "cmbInstructor";
            this.cmbInstructor.Location = new System.Drawing.Point(90, 55);
            this.cmbInstructor.Size = new System.Drawing.Size(200, 21);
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
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblInstructor, this.cmbInstructor, this.grdReport, this.btnPrint, this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 470);
            this.gbReport.Text = "Instructor Wise Time Table";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 500);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "InstructorWiseTimeTableReport";
            this.Text = "Instructor Wise Time Table";
            this.Load += new System.EventHandler(this.InstructorWiseTimeTableReport_Load);
            this.Resize += new System.EventHandler(this.InstructorWiseTimeTableReport_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
