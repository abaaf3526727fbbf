/*
 * Lets the user pick a batch and then one of that batch's tests, and shows the marks of that test
 * in the rptTestResults report. Choosing a batch fills the test list. View checks that both lists
 * have a real choice, then builds a DataSet from the Configuration row and the test results joined
 * with their test and student. It hands the report to a new frmStdRecipt viewer opened under the
 * same MDI parent.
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
    /// The marks of the students of a batch in one test, printed through rptTestResults.
    /// </summary>
    public partial class BatchTestResult : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        private void cmbBatch_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 counts as no choice, as in btnView_Click; picking it leaves the tests of the
            // previous batch in the list.
            if (cmbBatch.SelectedIndex > 0)
                GetData.Fillcombo_Distinct(cmbTest, "SELECT TestName, TestID FROM Tests WHERE BatchID=? ORDER BY TestName", "TestName", "TestID", true, Convert.ToInt32(cmbBatch.SelectedValue));
        }

        public BatchTestResult()
        {
            InitializeComponent();
        }

        private void BatchTestResult_Load(object sender, EventArgs e)
        {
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
            if (cmbTest.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select test.");
                cmbTest.Focus();
                return;
            }

            DataSet repds = new DataSet();
            // Copy detaches the table from the DataSet getInfo returned, because a DataTable
            // cannot be added to a second DataSet while it belongs to another.
            repds.Tables.Add(GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration").Tables[0].Copy());
            // Absent students show the text Absent in place of their marks, and the rows are
            // sorted by first name.
            DataTable dt = GetData.getInfo("SELECT tr.TestID, tr.BatchID, tr.TestDate, tr.StudID, (sr.FName & ' ' & sr.LName) AS StudentName, sr.RegistrationNumber, IIF(tr.StudAbsent=True, 'Absent', tr.MarksObtained) AS MarksObtained, t.TestName, t.MaximumMarks " +
                "FROM (TestResults tr INNER JOIN Tests t ON t.TestID=tr.TestID) INNER JOIN StudentReg sr ON sr.StudID=tr.StudID WHERE tr.TestID=? ORDER BY sr.FName", "TestResults", Convert.ToInt32(cmbTest.SelectedValue)).Tables[0].Copy();
            // An empty report is not opened; the user is warned instead.
            if (dt.Rows.Count == 0)
            {
                getSettings.Message_Warning("No results found for the selected test.");
                return;
            }
            repds.Tables.Add(dt);
            rptTestResults rpt = new rptTestResults();
            // The report's Images table takes its data separately from GetLogo.ImageTable, before
            // SetDataSource fills the other tables from repds.
            rpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            rpt.SetDataSource(repds);
            // A new viewer is created on each View, so several results can be open side by side as
            // MDI children.
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            obj.studReceipt.crystalReport = rpt;
            obj.studReceipt.Show();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void BatchTestResult_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbReport;
        private Label lblBatch;
        private ClsComboBox cmbBatch;
        private Label lblTest;
        private ClsComboBox cmbTest;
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
            this.lblTest = new System.Windows.Forms.Label();
            this.lblTest.Name = "lblTest";
            this.lblTest.Location = new System.Drawing.Point(15, 88);
            this.lblTest.Size = new System.Drawing.Size(70, 13);
            this.lblTest.Text = "Test :";
            this.cmbTest = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmbTest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTest.Name = "cmbTest";
            this.cmbTest.Location = new System.Drawing.Point(90, 85);
            this.cmbTest.Size = new System.Drawing.Size(200, 21);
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
            this.cmbBatch.SelectedIndexChanged += new System.EventHandler(this.cmbBatch_SelectedIndexChanged);
            this.gbReport.SuspendLayout();
            this.SuspendLayout();
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblBatch, this.cmbBatch, this.lblTest, this.cmbTest, this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 165);
            this.gbReport.Text = "Test Result Batch Wise";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 195);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "BatchTestResult";
            this.Text = "Test Result Batch Wise";
            this.Load += new System.EventHandler(this.BatchTestResult_Load);
            this.Resize += new System.EventHandler(this.BatchTestResult_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
