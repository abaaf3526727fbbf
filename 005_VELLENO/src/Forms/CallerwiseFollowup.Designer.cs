namespace VELLENO.Forms
{
    partial class CallerwiseFollowup
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.Caller = new System.Windows.Forms.Label();
            this.rdbAll = new System.Windows.Forms.RadioButton();
            this.dtEnquiryTo = new System.Windows.Forms.DateTimePicker();
            this.label38 = new System.Windows.Forms.Label();
            this.dtEnquiryFrom = new System.Windows.Forms.DateTimePicker();
            this.label39 = new System.Windows.Forms.Label();
            this.rdbunproductive = new System.Windows.Forms.RadioButton();
            this.rdbProductive = new System.Windows.Forms.RadioButton();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.cmbCaller = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmdShow = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // Caller
            // 
            this.Caller.Location = new System.Drawing.Point(33, 33);
            this.Caller.Name = "Caller";
            this.Caller.Size = new System.Drawing.Size(70, 13);
            this.Caller.TabIndex = 61;
            this.Caller.Text = "Caller Name :";
            // 
            // rdbAll
            // 
            this.rdbAll.AutoSize = true;
            this.rdbAll.Checked = true;
            this.rdbAll.Location = new System.Drawing.Point(121, 119);
            this.rdbAll.Name = "rdbAll";
            this.rdbAll.Size = new System.Drawing.Size(36, 17);
            this.rdbAll.TabIndex = 58;
            this.rdbAll.TabStop = true;
            this.rdbAll.Text = "All";
            this.rdbAll.UseVisualStyleBackColor = true;
            this.rdbAll.CheckedChanged += new System.EventHandler(this.rdbAll_CheckedChanged);
            // 
            // dtEnquiryTo
            // 
            this.dtEnquiryTo.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtEnquiryTo.Location = new System.Drawing.Point(308, 61);
            this.dtEnquiryTo.Name = "dtEnquiryTo";
            this.dtEnquiryTo.Size = new System.Drawing.Size(110, 20);
            this.dtEnquiryTo.TabIndex = 54;
            this.dtEnquiryTo.ValueChanged += new System.EventHandler(this.dtEnquiryTo_ValueChanged);
            // 
            // label38
            // 
            this.label38.Location = new System.Drawing.Point(242, 65);
            this.label38.Name = "label38";
            this.label38.Size = new System.Drawing.Size(52, 13);
            this.label38.TabIndex = 56;
            this.label38.Text = "To Date :";
            // 
            // dtEnquiryFrom
            // 
            this.dtEnquiryFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtEnquiryFrom.Location = new System.Drawing.Point(109, 61);
            this.dtEnquiryFrom.Name = "dtEnquiryFrom";
            this.dtEnquiryFrom.Size = new System.Drawing.Size(110, 20);
            this.dtEnquiryFrom.TabIndex = 53;
            this.dtEnquiryFrom.ValueChanged += new System.EventHandler(this.dtEnquiryFrom_ValueChanged);
            // 
            // label39
            // 
            this.label39.Location = new System.Drawing.Point(33, 62);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(62, 13);
            this.label39.TabIndex = 55;
            this.label39.Text = "From Date :";
            // 
            // rdbunproductive
            // 
            this.rdbunproductive.AutoSize = true;
            this.rdbunproductive.Location = new System.Drawing.Point(245, 119);
            this.rdbunproductive.Name = "rdbunproductive";
            this.rdbunproductive.Size = new System.Drawing.Size(89, 17);
            this.rdbunproductive.TabIndex = 52;
            this.rdbunproductive.Text = "Unproductive";
            this.rdbunproductive.UseVisualStyleBackColor = true;
            this.rdbunproductive.CheckedChanged += new System.EventHandler(this.rdbunproductive_CheckedChanged);
            // 
            // rdbProductive
            // 
            this.rdbProductive.AutoSize = true;
            this.rdbProductive.Location = new System.Drawing.Point(163, 119);
            this.rdbProductive.Name = "rdbProductive";
            this.rdbProductive.Size = new System.Drawing.Size(76, 17);
            this.rdbProductive.TabIndex = 51;
            this.rdbProductive.Text = "Productive";
            this.rdbProductive.UseVisualStyleBackColor = true;
            this.rdbProductive.CheckedChanged += new System.EventHandler(this.rdbProductive_CheckedChanged);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.cmbCaller);
            this.groupBox1.Controls.Add(this.Caller);
            this.groupBox1.Controls.Add(this.rdbProductive);
            this.groupBox1.Controls.Add(this.rdbunproductive);
            this.groupBox1.Controls.Add(this.cmdShow);
            this.groupBox1.Controls.Add(this.label39);
            this.groupBox1.Controls.Add(this.rdbAll);
            this.groupBox1.Controls.Add(this.dtEnquiryFrom);
            this.groupBox1.Controls.Add(this.btnCancel);
            this.groupBox1.Controls.Add(this.label38);
            this.groupBox1.Controls.Add(this.dtEnquiryTo);
            this.groupBox1.Location = new System.Drawing.Point(12, 24);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(474, 226);
            this.groupBox1.TabIndex = 62;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Caller wise followup report";
            // 
            // cmbCaller
            // 
            this.cmbCaller.FormattingEnabled = true;
            this.cmbCaller.Location = new System.Drawing.Point(109, 30);
            this.cmbCaller.Name = "cmbCaller";
            this.cmbCaller.Size = new System.Drawing.Size(110, 21);
            this.cmbCaller.TabIndex = 60;
            // 
            // cmdShow
            // 
            this.cmdShow.Location = new System.Drawing.Point(167, 172);
            this.cmdShow.Name = "cmdShow";
            this.cmdShow.Size = new System.Drawing.Size(63, 25);
            this.cmdShow.TabIndex = 59;
            this.cmdShow.Text = "View";
            this.cmdShow.UseVisualStyleBackColor = true;
            this.cmdShow.Click += new System.EventHandler(this.cmdShow_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(245, 172);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(57, 25);
            this.btnCancel.TabIndex = 57;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // CallerwiseFollowup
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "CallerwiseFollowup";
            this.Text = "CallerwiseFollowup";
            this.Load += new System.EventHandler(this.CallerwiseFollowup_Load);
            this.Resize += new System.EventHandler(this.CallerwiseFollowup_Resize);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.Label Caller;
        private VELLENO.UserComponents.ClsComboBox cmbCaller;
        private VELLENO.UserComponents.ComButton cmdShow;
        private System.Windows.Forms.RadioButton rdbAll;
        private VELLENO.UserComponents.ComButton btnCancel;
        private System.Windows.Forms.DateTimePicker dtEnquiryTo;
        private System.Windows.Forms.Label label38;
        private System.Windows.Forms.DateTimePicker dtEnquiryFrom;
        private System.Windows.Forms.Label label39;
        private System.Windows.Forms.RadioButton rdbunproductive;
        private System.Windows.Forms.RadioButton rdbProductive;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.ComponentModel.BackgroundWorker worker;
        private System.Data.DataSet repds;
        private processing process;
        private System.DateTime restrictDt;
    }
}
