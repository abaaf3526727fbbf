using System;
using System.Windows.Forms;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    partial class TestTopRanker
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.txtRankNo = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblRankNo = new System.Windows.Forms.Label();
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.cmdClear = new VELLENO.UserComponents.ComButton(this.components);
            this.ddlBatch = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.label2 = new System.Windows.Forms.Label();
            this.btnShow = new VELLENO.UserComponents.ComButton(this.components);
            this.ddlTest = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.dtTestDate = new System.Windows.Forms.DateTimePicker();
            this.label3 = new System.Windows.Forms.Label();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.txtRankNo);
            this.groupBox1.Controls.Add(this.lblRankNo);
            this.groupBox1.Controls.Add(this.comButton2);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.cmdClear);
            this.groupBox1.Controls.Add(this.ddlBatch);
            this.groupBox1.Controls.Add(this.btnCancel);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.btnShow);
            this.groupBox1.Controls.Add(this.ddlTest);
            this.groupBox1.Location = new System.Drawing.Point(12, 28);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(503, 144);
            this.groupBox1.TabIndex = 16;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Top Test Ranker";
            // 
            // txtRankNo
            // 
            this.txtRankNo.Location = new System.Drawing.Point(94, 74);
            this.txtRankNo.Name = "txtRankNo";
            this.txtRankNo.Size = new System.Drawing.Size(111, 20);
            this.txtRankNo.TabIndex = 11;
            // 
            // lblRankNo
            // 
            this.lblRankNo.Location = new System.Drawing.Point(48, 77);
            this.lblRankNo.Name = "lblRankNo";
            this.lblRankNo.Size = new System.Drawing.Size(39, 13);
            this.lblRankNo.TabIndex = 10;
            this.lblRankNo.Text = "Rank :";
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(263, 114);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(49, 20);
            this.comButton2.TabIndex = 9;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(47, 34);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(41, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Batch :";
            // 
            // cmdClear
            // 
            this.cmdClear.Location = new System.Drawing.Point(435, 214);
            this.cmdClear.Name = "cmdClear";
            this.cmdClear.Size = new System.Drawing.Size(62, 20);
            this.cmdClear.TabIndex = 8;
            this.cmdClear.Text = "Clear";
            this.cmdClear.UseVisualStyleBackColor = true;
            this.cmdClear.Visible = false;
            // 
            // ddlBatch
            // 
            this.ddlBatch.FormattingEnabled = true;
            this.ddlBatch.Location = new System.Drawing.Point(94, 31);
            this.ddlBatch.Name = "ddlBatch";
            this.ddlBatch.Size = new System.Drawing.Size(136, 21);
            this.ddlBatch.TabIndex = 1;
            this.ddlBatch.SelectedIndexChanged += new System.EventHandler(this.ddlBatch_SelectedIndexChanged);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(368, 213);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(61, 21);
            this.btnCancel.TabIndex = 7;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Visible = false;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(262, 34);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(34, 13);
            this.label2.TabIndex = 2;
            this.label2.Text = "Test :";
            // 
            // btnShow
            // 
            this.btnShow.BackColor = System.Drawing.Color.Transparent;
            this.btnShow.Location = new System.Drawing.Point(189, 114);
            this.btnShow.Name = "btnShow";
            this.btnShow.Size = new System.Drawing.Size(64, 20);
            this.btnShow.TabIndex = 6;
            this.btnShow.Text = "View";
            this.btnShow.UseVisualStyleBackColor = false;
            this.btnShow.Click += new System.EventHandler(this.btnShow_Click);
            // 
            // ddlTest
            // 
            this.ddlTest.FormattingEnabled = true;
            this.ddlTest.Location = new System.Drawing.Point(302, 31);
            this.ddlTest.Name = "ddlTest";
            this.ddlTest.Size = new System.Drawing.Size(136, 21);
            this.ddlTest.TabIndex = 3;
            // 
            // dtTestDate
            // 
            this.dtTestDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtTestDate.Location = new System.Drawing.Point(127, 249);
            this.dtTestDate.Name = "dtTestDate";
            this.dtTestDate.Size = new System.Drawing.Size(136, 20);
            this.dtTestDate.TabIndex = 5;
            this.dtTestDate.Visible = false;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(85, 253);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(36, 13);
            this.label3.TabIndex = 4;
            this.label3.Text = "Date :";
            this.label3.Visible = false;
            // 
            // TestTopRanker
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.dtTestDate);
            this.Controls.Add(this.label3);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "TestTopRanker";
            this.Text = "TestTopRanker";
            this.Load += new System.EventHandler(this.TestTopRanker_Load);
            this.Resize += new System.EventHandler(this.TestTopRanker_Resize);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox1;
        private ComButton comButton2;
        private System.Windows.Forms.Label label1;
        private ComButton cmdClear;
        private ClsComboBox ddlBatch;
        private ComButton btnCancel;
        private System.Windows.Forms.Label label2;
        private ComButton btnShow;
        private ClsComboBox ddlTest;
        private System.Windows.Forms.DateTimePicker dtTestDate;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label lblRankNo;
        private ClsNumbers txtRankNo;
    }
}
