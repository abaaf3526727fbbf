namespace VELLENO.Forms
{
    partial class BatchWiseOutstanding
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
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.rdbDes = new System.Windows.Forms.RadioButton();
            this.rdbAsc = new System.Windows.Forms.RadioButton();
            this.chkArchive = new System.Windows.Forms.CheckBox();
            this.chkInactive = new System.Windows.Forms.CheckBox();
            this.chkActive = new System.Windows.Forms.CheckBox();
            this.viewOutStandingBath = new VELLENO.UserComponents.ComButton(this.components);
            this.ddlBat = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label7 = new System.Windows.Forms.Label();
            this.dtAsOfDate = new System.Windows.Forms.DateTimePicker();
            this.label6 = new System.Windows.Forms.Label();
            this.gbSendOption = new System.Windows.Forms.GroupBox();
            this.txtSubject = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label5 = new System.Windows.Forms.Label();
            this.rdbBySms = new System.Windows.Forms.RadioButton();
            this.rdbByEmail = new System.Windows.Forms.RadioButton();
            this.label3 = new System.Windows.Forms.Label();
            this.webBrowser1 = new System.Windows.Forms.WebBrowser();
            this.lblSendingStatus = new System.Windows.Forms.Label();
            this.backgroundWorker1 = new System.ComponentModel.BackgroundWorker();
            this.grpSendTo = new System.Windows.Forms.GroupBox();
            this.chkFather = new System.Windows.Forms.CheckBox();
            this.chkMother = new System.Windows.Forms.CheckBox();
            this.chkStudent = new System.Windows.Forms.CheckBox();
            this.label4 = new System.Windows.Forms.Label();
            this.cboSortBy = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSendSms = new VELLENO.UserComponents.ComButton(this.components);
            this.txtMessage = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.dgvOutstanding = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.btnPrint = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox3.SuspendLayout();
            this.gbSendOption.SuspendLayout();
            this.grpSendTo.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvOutstanding)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.rdbDes);
            this.groupBox3.Controls.Add(this.rdbAsc);
            this.groupBox3.Controls.Add(this.chkArchive);
            this.groupBox3.Controls.Add(this.chkInactive);
            this.groupBox3.Controls.Add(this.chkActive);
            this.groupBox3.Controls.Add(this.viewOutStandingBath);
            this.groupBox3.Controls.Add(this.ddlBat);
            this.groupBox3.Controls.Add(this.label7);
            this.groupBox3.Controls.Add(this.dtAsOfDate);
            this.groupBox3.Controls.Add(this.label6);
            this.groupBox3.Location = new System.Drawing.Point(53, 14);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(520, 73);
            this.groupBox3.TabIndex = 3;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Batchwise Outstanding Payment Report";
            // 
            // rdbDes
            // 
            this.rdbDes.AutoSize = true;
            this.rdbDes.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbDes.Location = new System.Drawing.Point(354, 46);
            this.rdbDes.Name = "rdbDes";
            this.rdbDes.Size = new System.Drawing.Size(135, 20);
            this.rdbDes.TabIndex = 69;
            this.rdbDes.Text = "Descending (Z→A)";
            this.rdbDes.UseVisualStyleBackColor = true;
            // 
            // rdbAsc
            // 
            this.rdbAsc.AutoSize = true;
            this.rdbAsc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.rdbAsc.Checked = true;
            this.rdbAsc.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbAsc.Location = new System.Drawing.Point(251, 46);
            this.rdbAsc.Name = "rdbAsc";
            this.rdbAsc.Size = new System.Drawing.Size(124, 20);
            this.rdbAsc.TabIndex = 68;
            this.rdbAsc.TabStop = true;
            this.rdbAsc.Text = "Ascending(A→Z)";
            this.rdbAsc.UseVisualStyleBackColor = true;
            // 
            // chkArchive
            // 
            this.chkArchive.AutoSize = true;
            this.chkArchive.Location = new System.Drawing.Point(190, 47);
            this.chkArchive.Name = "chkArchive";
            this.chkArchive.Size = new System.Drawing.Size(62, 17);
            this.chkArchive.TabIndex = 19;
            this.chkArchive.Text = "Archive";
            this.chkArchive.UseVisualStyleBackColor = true;
            // 
            // chkInactive
            // 
            this.chkInactive.AutoSize = true;
            this.chkInactive.Location = new System.Drawing.Point(190, 31);
            this.chkInactive.Name = "chkInactive";
            this.chkInactive.Size = new System.Drawing.Size(64, 17);
            this.chkInactive.TabIndex = 18;
            this.chkInactive.Text = "Inactive";
            this.chkInactive.UseVisualStyleBackColor = true;
            // 
            // chkActive
            // 
            this.chkActive.AutoSize = true;
            this.chkActive.Checked = true;
            this.chkActive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkActive.Location = new System.Drawing.Point(190, 15);
            this.chkActive.Name = "chkActive";
            this.chkActive.Size = new System.Drawing.Size(56, 17);
            this.chkActive.TabIndex = 17;
            this.chkActive.Text = "Active";
            this.chkActive.UseVisualStyleBackColor = true;
            // 
            // viewOutStandingBath
            // 
            this.viewOutStandingBath.BackColor = System.Drawing.Color.Transparent;
            this.viewOutStandingBath.Location = new System.Drawing.Point(465, 42);
            this.viewOutStandingBath.Name = "viewOutStandingBath";
            this.viewOutStandingBath.Size = new System.Drawing.Size(45, 22);
            this.viewOutStandingBath.TabIndex = 2;
            this.viewOutStandingBath.Text = "View";
            this.viewOutStandingBath.UseVisualStyleBackColor = false;
            this.viewOutStandingBath.Click += new System.EventHandler(this.viewOutStandingBath_Click);
            // 
            // ddlBat
            // 
            this.ddlBat.FormattingEnabled = true;
            this.ddlBat.Location = new System.Drawing.Point(70, 15);
            this.ddlBat.Name = "ddlBat";
            this.ddlBat.Size = new System.Drawing.Size(110, 21);
            this.ddlBat.TabIndex = 0;
            // 
            // label7
            // 
            this.label7.Location = new System.Drawing.Point(7, 21);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(41, 13);
            this.label7.TabIndex = 13;
            this.label7.Text = "Batch :";
            // 
            // dtAsOfDate
            // 
            this.dtAsOfDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtAsOfDate.Location = new System.Drawing.Point(70, 42);
            this.dtAsOfDate.Name = "dtAsOfDate";
            this.dtAsOfDate.Size = new System.Drawing.Size(110, 20);
            this.dtAsOfDate.TabIndex = 1;
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(7, 46);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(65, 13);
            this.label6.TabIndex = 11;
            this.label6.Text = "As Of Date :";
            // 
            // gbSendOption
            // 
            this.gbSendOption.Controls.Add(this.txtSubject);
            this.gbSendOption.Controls.Add(this.label5);
            this.gbSendOption.Controls.Add(this.rdbBySms);
            this.gbSendOption.Controls.Add(this.rdbByEmail);
            this.gbSendOption.Location = new System.Drawing.Point(53, 259);
            this.gbSendOption.Name = "gbSendOption";
            this.gbSendOption.Size = new System.Drawing.Size(282, 72);
            this.gbSendOption.TabIndex = 22;
            this.gbSendOption.TabStop = false;
            this.gbSendOption.Text = "Send Option";
            // 
            // txtSubject
            // 
            this.txtSubject.Location = new System.Drawing.Point(51, 42);
            this.txtSubject.Name = "txtSubject";
            this.txtSubject.Size = new System.Drawing.Size(225, 20);
            this.txtSubject.TabIndex = 19;
            this.txtSubject.Visible = false;
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(4, 44);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(49, 13);
            this.label5.TabIndex = 18;
            this.label5.Text = "Subject :";
            this.label5.Visible = false;
            // 
            // rdbBySms
            // 
            this.rdbBySms.AutoSize = true;
            this.rdbBySms.Checked = true;
            this.rdbBySms.Location = new System.Drawing.Point(17, 15);
            this.rdbBySms.Name = "rdbBySms";
            this.rdbBySms.Size = new System.Drawing.Size(48, 17);
            this.rdbBySms.TabIndex = 16;
            this.rdbBySms.TabStop = true;
            this.rdbBySms.Text = "SMS";
            this.rdbBySms.UseVisualStyleBackColor = true;
            this.rdbBySms.CheckedChanged += new System.EventHandler(this.rdbBySms_CheckedChanged);
            // 
            // rdbByEmail
            // 
            this.rdbByEmail.AutoSize = true;
            this.rdbByEmail.Location = new System.Drawing.Point(71, 15);
            this.rdbByEmail.Name = "rdbByEmail";
            this.rdbByEmail.Size = new System.Drawing.Size(50, 17);
            this.rdbByEmail.TabIndex = 17;
            this.rdbByEmail.Text = "eMail";
            this.rdbByEmail.UseVisualStyleBackColor = true;
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(50, 339);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(56, 13);
            this.label3.TabIndex = 19;
            this.label3.Text = "Message :";
            // 
            // webBrowser1
            // 
            this.webBrowser1.Location = new System.Drawing.Point(420, 334);
            this.webBrowser1.MinimumSize = new System.Drawing.Size(20, 20);
            this.webBrowser1.Name = "webBrowser1";
            this.webBrowser1.Size = new System.Drawing.Size(20, 20);
            this.webBrowser1.TabIndex = 23;
            this.webBrowser1.Visible = false;
            this.webBrowser1.DocumentCompleted += new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(this.webBrowser1_DocumentCompleted);
            // 
            // lblSendingStatus
            // 
            this.lblSendingStatus.AutoSize = true;
            this.lblSendingStatus.ForeColor = System.Drawing.Color.Red;
            this.lblSendingStatus.Location = new System.Drawing.Point(57, 408);
            this.lblSendingStatus.Name = "lblSendingStatus";
            this.lblSendingStatus.Size = new System.Drawing.Size(0, 13);
            this.lblSendingStatus.TabIndex = 25;
            // 
            // grpSendTo
            // 
            this.grpSendTo.Controls.Add(this.chkFather);
            this.grpSendTo.Controls.Add(this.chkMother);
            this.grpSendTo.Controls.Add(this.chkStudent);
            this.grpSendTo.Location = new System.Drawing.Point(341, 269);
            this.grpSendTo.Name = "grpSendTo";
            this.grpSendTo.Size = new System.Drawing.Size(231, 53);
            this.grpSendTo.TabIndex = 80;
            this.grpSendTo.TabStop = false;
            this.grpSendTo.Text = "Send To";
            // 
            // chkFather
            // 
            this.chkFather.AutoSize = true;
            this.chkFather.Location = new System.Drawing.Point(85, 20);
            this.chkFather.Name = "chkFather";
            this.chkFather.Size = new System.Drawing.Size(56, 17);
            this.chkFather.TabIndex = 0;
            this.chkFather.Text = "Father";
            this.chkFather.UseVisualStyleBackColor = true;
            // 
            // chkMother
            // 
            this.chkMother.AutoSize = true;
            this.chkMother.Location = new System.Drawing.Point(147, 20);
            this.chkMother.Name = "chkMother";
            this.chkMother.Size = new System.Drawing.Size(59, 17);
            this.chkMother.TabIndex = 0;
            this.chkMother.Text = "Mother";
            this.chkMother.UseVisualStyleBackColor = true;
            // 
            // chkStudent
            // 
            this.chkStudent.AutoSize = true;
            this.chkStudent.Checked = true;
            this.chkStudent.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkStudent.Location = new System.Drawing.Point(19, 20);
            this.chkStudent.Name = "chkStudent";
            this.chkStudent.Size = new System.Drawing.Size(63, 17);
            this.chkStudent.TabIndex = 0;
            this.chkStudent.Text = "Student";
            this.chkStudent.UseVisualStyleBackColor = true;
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(302, 32);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(47, 13);
            this.label4.TabIndex = 68;
            this.label4.Text = "Sort By :";
            // 
            // cboSortBy
            // 
            this.cboSortBy.FormattingEnabled = true;
            this.cboSortBy.Items.AddRange(new object[] {
            "StudentName",
            "Reg_No",
            "InstallmentDate"});
            this.cboSortBy.Location = new System.Drawing.Point(354, 29);
            this.cboSortBy.Name = "cboSortBy";
            this.cboSortBy.Size = new System.Drawing.Size(134, 21);
            this.cboSortBy.TabIndex = 67;
            // 
            // comButton1
            // 
            this.comButton1.Location = new System.Drawing.Point(446, 399);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(114, 20);
            this.comButton1.TabIndex = 24;
            this.comButton1.Text = "Use default message";
            this.comButton1.UseVisualStyleBackColor = true;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // btnSendSms
            // 
            this.btnSendSms.BackColor = System.Drawing.Color.Transparent;
            this.btnSendSms.Location = new System.Drawing.Point(197, 429);
            this.btnSendSms.Name = "btnSendSms";
            this.btnSendSms.Size = new System.Drawing.Size(75, 23);
            this.btnSendSms.TabIndex = 21;
            this.btnSendSms.Text = "Send";
            this.btnSendSms.UseVisualStyleBackColor = false;
            this.btnSendSms.Click += new System.EventHandler(this.btnSendSms_Click);
            // 
            // txtMessage
            // 
            this.txtMessage.Location = new System.Drawing.Point(53, 355);
            this.txtMessage.MaxLength = 250;
            this.txtMessage.Multiline = true;
            this.txtMessage.Name = "txtMessage";
            this.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtMessage.Size = new System.Drawing.Size(520, 38);
            this.txtMessage.TabIndex = 20;
            this.txtMessage.Text = "Your installment of [amount] is due on [date] at [Institute].";
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(338, 427);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(49, 25);
            this.comButton2.TabIndex = 3;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // dgvOutstanding
            // 
            this.dgvOutstanding.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvOutstanding.Location = new System.Drawing.Point(53, 90);
            this.dgvOutstanding.Location1 = new System.Drawing.Point(0, 0);
            this.dgvOutstanding.Name = "dgvOutstanding";
            this.dgvOutstanding.ReadOnly = true;
            this.dgvOutstanding.Size = new System.Drawing.Size(520, 164);
            this.dgvOutstanding.Size1 = new System.Drawing.Size(0, 0);
            this.dgvOutstanding.TabIndex = 6;
            this.dgvOutstanding.TabIndex1 = 0;
            // 
            // btnPrint
            // 
            this.btnPrint.BackColor = System.Drawing.Color.Transparent;
            this.btnPrint.Location = new System.Drawing.Point(280, 429);
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Size = new System.Drawing.Size(52, 23);
            this.btnPrint.TabIndex = 5;
            this.btnPrint.Text = "Print";
            this.btnPrint.UseVisualStyleBackColor = false;
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            // 
            // BatchWiseOutstanding
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.grpSendTo);
            this.Controls.Add(this.cboSortBy);
            this.Controls.Add(this.lblSendingStatus);
            this.Controls.Add(this.comButton1);
            this.Controls.Add(this.webBrowser1);
            this.Controls.Add(this.gbSendOption);
            this.Controls.Add(this.btnSendSms);
            this.Controls.Add(this.txtMessage);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.comButton2);
            this.Controls.Add(this.dgvOutstanding);
            this.Controls.Add(this.btnPrint);
            this.Controls.Add(this.groupBox3);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "BatchWiseOutstanding";
            this.Text = "BatchWiseOutstanding";
            this.Load += new System.EventHandler(this.BatchWiseOutstanding_Load);
            this.Resize += new System.EventHandler(this.BatchWiseOutstanding_Resize);
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.gbSendOption.ResumeLayout(false);
            this.gbSendOption.PerformLayout();
            this.grpSendTo.ResumeLayout(false);
            this.grpSendTo.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvOutstanding)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox3;
		// Delegates
        private delegate void openform();
        private UserComponents.ComButton viewOutStandingBath;
        private UserComponents.ClsComboBox ddlBat;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.DateTimePicker dtAsOfDate;
        private System.Windows.Forms.Label label6;
        private string smsMode;
        private System.Collections.ArrayList alSendsmsto = new System.Collections.ArrayList();
        private UserComponents.ComButton comButton2;
        private UserComponents.ComButton btnPrint;
		// Creates dataset.
        System.Data.DataSet dcet;
		// Creates uri type object
        System.Uri smsUri;
        bool sentemail = false;        
		// Variable is used for storing status whether sms is sent successfully or not.
        int status = 0;
		// Variable is used for storing Id of selected student
        string studID = "0";
		// Variable is used for storing SMS string
        string strSmsString = "";
		// Variable is used for storing SMS message
        string strmessage = "";
		// Variable is used for storing Institute Name
        string instituteName = "";
        System.Data.DataTable payment;
        private System.Windows.Forms.GroupBox gbSendOption;
        private UserComponents.clsAlphaNumTbx txtSubject;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.RadioButton rdbBySms;
        private System.Windows.Forms.RadioButton rdbByEmail;
        private UserComponents.ComButton btnSendSms;
        private UserComponents.clsAlphaNumTbx txtMessage;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.WebBrowser webBrowser1;
        private UserComponents.ComButton comButton1;
        private System.Windows.Forms.Label lblSendingStatus;
		// Creates the object of Validation class
        VELLENO.Class.Validation val = new VELLENO.Class.Validation();  
		// Creates the object of clsGetdata class
        VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
		// Creates the object of CreateSMS class
        VELLENO.Class.CreateSMS clssms = new VELLENO.Class.CreateSMS();
		// Creates the object of SendEmails class
        VELLENO.Class.SendEmails clsemails = new VELLENO.Class.SendEmails();
        private System.Data.DataSet dsConfig;
        private System.ComponentModel.BackgroundWorker worker;
        private ObjectClass obj = new ObjectClass();
        System.Data.DataSet ds = new System.Data.DataSet();
        System.Data.DataSet repds = new System.Data.DataSet();
        string task = "send";
        processing process;
        string coursename = "";
        string subjectname = "";
        string batch = "";
        private UserComponents.ClsGridControl dgvOutstanding;
        private System.ComponentModel.BackgroundWorker backgroundWorker1;
        private System.Windows.Forms.GroupBox grpSendTo;
        private System.Windows.Forms.CheckBox chkFather;
        private System.Windows.Forms.CheckBox chkMother;
        private System.Windows.Forms.CheckBox chkStudent;
        private System.Windows.Forms.CheckBox chkArchive;
        private System.Windows.Forms.CheckBox chkInactive;
        private System.Windows.Forms.CheckBox chkActive;
        private System.Windows.Forms.Label label4;
        private UserComponents.ClsComboBox cboSortBy;
        private System.Windows.Forms.RadioButton rdbDes;
        private System.Windows.Forms.RadioButton rdbAsc;
        string strStatus = "";
        string sEmailMessage = "";
        System.Data.DataTable dtOutstanding = null;
    }
}
