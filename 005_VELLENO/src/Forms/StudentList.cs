/*
 * Prints the student list of one batch. Load fills cmbBatch. Once a batch is chosen, btnView puts
 * the configuration row and the batch's students into one DataSet. It feeds the logo table
 * separately to the report's Images table and opens studentDetails in a new frmStdRecipt under
 * this form's MDI parent.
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
    /// The students of a batch with their contact details, printed through studentDetails.
    /// </summary>
    public partial class StudentList : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        public StudentList()
        {
            InitializeComponent();
        }

        private void StudentList_Load(object sender, EventArgs e)
        {
            GetData.Fillcombo(cmbBatch, "Batch", "BatchName", "nBatchID", true, "BatchName");
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            // Index 0 of the batch combo is treated as no batch chosen.
            if (cmbBatch.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select batch.");
                cmbBatch.Focus();
                return;
            }

            DataSet repds = new DataSet();
            // Configuration goes into the DataSet first and the student table second, under the
            // name StudentSearch.
            repds.Tables.Add(GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration").Tables[0].Copy());
            // Only StudentBatch rows with nStatus exactly 0 count, so a null nStatus leaves the
            // student out. Subject is an empty column, and the table is copied so it can be added
            // to repds.
            DataTable dt = GetData.getInfo("SELECT sr.StudID AS StudId, (sr.FName & ' ' & sr.LName) AS Name, sr.RegistrationNumber AS RegNo, sr.JoinDate AS [Date], sr.Contact, sr.Address, sr.Reg, '' AS Subject, sr.City, sr.Pincode, sr.State " +
                "FROM StudentReg sr INNER JOIN StudentBatch sb ON sb.nStudentID=sr.StudID WHERE sb.nStatus=0 AND sb.nBatchID=? ORDER BY sr.FName", "StudentSearch", Convert.ToInt32(cmbBatch.SelectedValue)).Tables[0].Copy();
            // When no student matches, the warning shows and no report is built; the Configuration
            // table already added is dropped along with repds.
            if (dt.Rows.Count == 0)
            {
                getSettings.Message_Warning("No students found in the selected batch.");
                return;
            }
            repds.Tables.Add(dt);
            studentDetails rpt = new studentDetails();
            rpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            rpt.SetDataSource(repds);
            // A new viewer is created on each click, so each click opens another window.
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            obj.studReceipt.crystalReport = rpt;
            obj.studReceipt.Show();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void StudentList_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbReport;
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gbReport = new System.Windows.Forms.GroupBox();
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
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblBatch, this.cmbBatch, this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 165);
            this.gbReport.Text = "Student List";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 195);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "StudentList";
            this.Text = "Student List";
            this.Load += new System.EventHandler(this.StudentList_Load);
            this.Resize += new System.EventHandler(this.StudentList_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
