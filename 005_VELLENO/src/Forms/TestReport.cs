/*
 * Shows a borderless menu form holding four radio buttons, each naming a test report. Go opens a
 * new instance of the matching report form under this form's MDI parent, and Close shuts this
 * form. Each time the form's size changes, its layout is handed to Validation.SetFrmSize.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data.OleDb;
using VELLENO.Class;

namespace VELLENO.Forms
{
    public class TestReport : System.Windows.Forms.Form
    {
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.RadioButton rdBatchTestRecord;
        private System.Windows.Forms.RadioButton rdBatchWiseTest;
        private System.Windows.Forms.RadioButton rdBatchTestResults;
        private VELLENO.UserComponents.ComButton btnGo;
        private VELLENO.UserComponents.ComButton comButton3;
        private System.Windows.Forms.RadioButton rdbTestTopRank;

        /// <summary>
        /// The designer container is released only on an explicit dispose; when disposing is false,
        /// or the container was never built, only the base form cleanup runs.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.rdbTestTopRank = new System.Windows.Forms.RadioButton();
            this.comButton3 = new VELLENO.UserComponents.ComButton(this.components);
            this.btnGo = new VELLENO.UserComponents.ComButton(this.components);
            this.rdBatchTestRecord = new System.Windows.Forms.RadioButton();
            this.rdBatchWiseTest = new System.Windows.Forms.RadioButton();
            this.rdBatchTestResults = new System.Windows.Forms.RadioButton();
            this.groupBox4.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.rdbTestTopRank);
            this.groupBox4.Controls.Add(this.comButton3);
            this.groupBox4.Controls.Add(this.btnGo);
            this.groupBox4.Controls.Add(this.rdBatchTestRecord);
            this.groupBox4.Controls.Add(this.rdBatchWiseTest);
            this.groupBox4.Controls.Add(this.rdBatchTestResults);
            this.groupBox4.Location = new System.Drawing.Point(45, 30);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(308, 210);
            this.groupBox4.TabIndex = 17;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "Test Reports";
            // 
            // rdbTestTopRank
            // 
            this.rdbTestTopRank.AutoSize = true;
            this.rdbTestTopRank.Location = new System.Drawing.Point(75, 126);
            this.rdbTestTopRank.Name = "rdbTestTopRank";
            this.rdbTestTopRank.Size = new System.Drawing.Size(133, 17);
            this.rdbTestTopRank.TabIndex = 5;
            this.rdbTestTopRank.TabStop = true;
            this.rdbTestTopRank.Text = "Batch wise top rankers";
            this.rdbTestTopRank.UseVisualStyleBackColor = true;
            // 
            // comButton3
            // 
            this.comButton3.BackColor = System.Drawing.Color.Transparent;
            this.comButton3.Location = new System.Drawing.Point(154, 161);
            this.comButton3.Name = "comButton3";
            this.comButton3.Size = new System.Drawing.Size(58, 23);
            this.comButton3.TabIndex = 4;
            this.comButton3.Text = "Close";
            this.comButton3.UseVisualStyleBackColor = false;
            this.comButton3.Click += new System.EventHandler(this.comButton3_Click);
            // 
            // btnGo
            // 
            this.btnGo.BackColor = System.Drawing.Color.Transparent;
            
            this.btnGo.Location = new System.Drawing.Point(75, 160);
            this.btnGo.Name = "btnGo";
            this.btnGo.Size = new System.Drawing.Size(53, 24);
            this.btnGo.TabIndex = 3;
            this.btnGo.Text = "Go";
            this.btnGo.UseVisualStyleBackColor = false;
            this.btnGo.Click += new System.EventHandler(this.btnGo_Click);
            // 
            // rdBatchTestRecord
            // 
            this.rdBatchTestRecord.AutoSize = true;
            this.rdBatchTestRecord.Location = new System.Drawing.Point(75, 94);
            this.rdBatchTestRecord.Name = "rdBatchTestRecord";
            this.rdBatchTestRecord.Size = new System.Drawing.Size(148, 17);
            this.rdBatchTestRecord.TabIndex = 2;
            this.rdBatchTestRecord.TabStop = true;
            this.rdBatchTestRecord.Text = "Batch wise all tests record";
            this.rdBatchTestRecord.UseVisualStyleBackColor = true;
            // 
            // rdBatchWiseTest
            // 
            this.rdBatchWiseTest.AutoSize = true;
            this.rdBatchWiseTest.Location = new System.Drawing.Point(75, 61);
            this.rdBatchWiseTest.Name = "rdBatchWiseTest";
            this.rdBatchWiseTest.Size = new System.Drawing.Size(115, 17);
            this.rdBatchWiseTest.TabIndex = 1;
            this.rdBatchWiseTest.TabStop = true;
            this.rdBatchWiseTest.Text = "Student test record";
            this.rdBatchWiseTest.UseVisualStyleBackColor = true;
            // 
            // rdBatchTestResults
            // 
            this.rdBatchTestResults.AutoSize = true;
            this.rdBatchTestResults.Location = new System.Drawing.Point(75, 29);
            this.rdBatchTestResults.Name = "rdBatchTestResults";
            this.rdBatchTestResults.Size = new System.Drawing.Size(128, 17);
            this.rdBatchTestResults.TabIndex = 0;
            this.rdBatchTestResults.TabStop = true;
            this.rdBatchTestResults.Text = "Test result batch wise";
            this.rdBatchTestResults.UseVisualStyleBackColor = true;
            // 
            // TestReport
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox4);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "TestReport";
            this.Text = "Test Report";
            this.Load += new System.EventHandler(this.TestReport_Load);
            this.Resize += new System.EventHandler(this.TestReport_Resize);
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.ResumeLayout(false);

        }

        #region Variable declaration

        private VELLENO.Class.clsGetData GetData = new clsGetData();
        private VELLENO.Class.Validation val = new Validation();
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Assigned in InitializeComponent before the two ComButtons are built, because both are
        /// constructed with this container.
        /// </summary>
        System.ComponentModel.IContainer components = null;
        #endregion

        public TestReport()
        {
            InitializeComponent();

        }

        #region Main form events
        private void TestReport_Load(object sender, System.EventArgs e)
        {

        }

        private void TestReport_Resize(object sender, System.EventArgs e)
        {
            val.SetFrmSize(this);
        }
        #endregion

        #region Go/Close buttons function
        

        /// <summary>
        /// All four radio buttons sit in groupBox4, so at most one is checked and at most one form
        /// opens per click. If none is checked, nothing happens. Every click builds a fresh form,
        /// so pressing Go twice with the same choice opens two copies.
        /// </summary>
        private void btnGo_Click(object sender, EventArgs e)
        {

            if (rdBatchTestRecord.Checked == true)
            {
                BatchTestRecord frmBTRecord = new BatchTestRecord();
                // Copying this form's MDI parent makes the report open inside the same main window
                // as this menu rather than as a separate top-level window.
                frmBTRecord.MdiParent = this.MdiParent;
                frmBTRecord.Show();
            }
            else if (rdBatchTestResults.Checked == true)
            {
                BatchTestResult frmBTR = new BatchTestResult();
                frmBTR.MdiParent = this.MdiParent;
                frmBTR.Show();

            }

            if (rdBatchWiseTest.Checked == true)
            {
                StudentTestRecord frmStRecord = new StudentTestRecord();
                frmStRecord.MdiParent = this.MdiParent;
                frmStRecord.Show();
            }

            if (rdbTestTopRank.Checked == true)
            {
                TestTopRanker frmTTR = new TestTopRanker();
                frmTTR.MdiParent = this.MdiParent;
                frmTTR.Show();
            }
        }
        

        private void comButton3_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #endregion
    }
}
