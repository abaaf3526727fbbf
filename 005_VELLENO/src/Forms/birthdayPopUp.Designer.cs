namespace VELLENO.Forms
{
    partial class birthdayPopUp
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(birthdayPopUp));
            this.lblHeading = new System.Windows.Forms.Label();
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.clsGridControl1 = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.btnSendMessage = new VELLENO.UserComponents.ComButton(this.components);
            this.btnBack = new VELLENO.UserComponents.ComButton(this.components);
            this.btnNext = new VELLENO.UserComponents.ComButton(this.components);
            this.dtpDate = new System.Windows.Forms.DateTimePicker();
            this.btnToday = new VELLENO.UserComponents.ComButton(this.components);
            this.btnPrint = new VELLENO.UserComponents.ComButton(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.clsGridControl1)).BeginInit();
            this.SuspendLayout();
            // 
            // lblHeading
            // 
            this.lblHeading.AutoSize = true;
            this.lblHeading.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHeading.Location = new System.Drawing.Point(12, 9);
            this.lblHeading.Name = "lblHeading";
            this.lblHeading.Size = new System.Drawing.Size(150, 20);
            this.lblHeading.TabIndex = 1;
            this.lblHeading.Text = "Today's Birthdays";
            // 
            // comButton1
            // 
            this.comButton1.Location = new System.Drawing.Point(222, 213);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(36, 23);
            this.comButton1.TabIndex = 0;
            this.comButton1.Text = "Ok";
            this.comButton1.UseVisualStyleBackColor = true;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // clsGridControl1
            // 
            this.clsGridControl1.AllowUserToAddRows = false;
            this.clsGridControl1.AllowUserToDeleteRows = false;
            this.clsGridControl1.BackgroundColor = System.Drawing.Color.White;
            this.clsGridControl1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.clsGridControl1.Location = new System.Drawing.Point(2, 44);
            this.clsGridControl1.Location1 = new System.Drawing.Point(0, 0);
            this.clsGridControl1.Name = "clsGridControl1";
            this.clsGridControl1.ReadOnly = true;
            this.clsGridControl1.Size = new System.Drawing.Size(394, 163);
            this.clsGridControl1.Size1 = new System.Drawing.Size(0, 0);
            this.clsGridControl1.TabIndex = 0;
            this.clsGridControl1.TabIndex1 = 0;
            // 
            // btnSendMessage
            // 
            this.btnSendMessage.BackColor = System.Drawing.Color.Transparent;
            this.btnSendMessage.Location = new System.Drawing.Point(298, 213);
            this.btnSendMessage.Name = "btnSendMessage";
            this.btnSendMessage.Size = new System.Drawing.Size(97, 23);
            this.btnSendMessage.TabIndex = 4;
            this.btnSendMessage.Text = "Send Message";
            this.btnSendMessage.UseVisualStyleBackColor = false;
            this.btnSendMessage.Click += new System.EventHandler(this.btnSendMessage_Click);
            // 
            // btnBack
            // 
            this.btnBack.BackColor = System.Drawing.Color.Transparent;
            this.btnBack.Location = new System.Drawing.Point(3, 213);
            this.btnBack.Name = "btnBack";
            this.btnBack.Size = new System.Drawing.Size(78, 23);
            this.btnBack.TabIndex = 1;
            this.btnBack.Text = "<< Previous";
            this.btnBack.UseVisualStyleBackColor = false;
            this.btnBack.Click += new System.EventHandler(this.btnBack_Click);
            // 
            // btnNext
            // 
            this.btnNext.BackColor = System.Drawing.Color.Transparent;
            this.btnNext.Location = new System.Drawing.Point(142, 213);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(78, 23);
            this.btnNext.TabIndex = 3;
            this.btnNext.Text = "Next >>";
            this.btnNext.UseVisualStyleBackColor = false;
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // dtpDate
            // 
            this.dtpDate.Location = new System.Drawing.Point(357, 23);
            this.dtpDate.Name = "dtpDate";
            this.dtpDate.Size = new System.Drawing.Size(35, 20);
            this.dtpDate.TabIndex = 6;
            this.dtpDate.Visible = false;
            // 
            // btnToday
            // 
            this.btnToday.BackColor = System.Drawing.Color.Transparent;
            this.btnToday.Location = new System.Drawing.Point(83, 213);
            this.btnToday.Name = "btnToday";
            this.btnToday.Size = new System.Drawing.Size(57, 23);
            this.btnToday.TabIndex = 2;
            this.btnToday.Text = "Today";
            this.btnToday.UseVisualStyleBackColor = false;
            this.btnToday.Click += new System.EventHandler(this.btnToday_Click);
            // 
            // btnPrint
            // 
            this.btnPrint.Location = new System.Drawing.Point(260, 213);
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Size = new System.Drawing.Size(36, 23);
            this.btnPrint.TabIndex = 29;
            this.btnPrint.Text = "Print";
            this.btnPrint.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnPrint.UseVisualStyleBackColor = true;
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            // 
            // birthdayPopUp
            // 
            this.AcceptButton = this.comButton1;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(399, 240);
            this.Controls.Add(this.btnPrint);
            this.Controls.Add(this.btnToday);
            this.Controls.Add(this.dtpDate);
            this.Controls.Add(this.btnNext);
            this.Controls.Add(this.btnBack);
            this.Controls.Add(this.btnSendMessage);
            this.Controls.Add(this.comButton1);
            this.Controls.Add(this.lblHeading);
            this.Controls.Add(this.clsGridControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "birthdayPopUp";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Birthday Reminder";
            this.Load += new System.EventHandler(this.birthdayPopUp_Load);
            ((System.ComponentModel.ISupportInitialize)(this.clsGridControl1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label lblHeading;
        private VELLENO.UserComponents.ComButton comButton1;
        private VELLENO.UserComponents.ComButton btnBack;
        private VELLENO.UserComponents.ComButton btnNext;
        private System.Windows.Forms.DateTimePicker dtpDate;
        public VELLENO.UserComponents.ComButton btnSendMessage;
        private VELLENO.UserComponents.ComButton btnToday;
        private VELLENO.UserComponents.ComButton btnPrint;
    }
}
