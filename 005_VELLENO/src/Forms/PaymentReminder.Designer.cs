namespace VELLENO.Forms
{
    partial class PaymentReminder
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PaymentReminder));
            this.lblHeading = new System.Windows.Forms.Label();
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.grdPaymentReminder = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.dtpDate = new System.Windows.Forms.DateTimePicker();
            this.btnNext = new VELLENO.UserComponents.ComButton(this.components);
            this.btnBack = new VELLENO.UserComponents.ComButton(this.components);
            this.btnToday = new VELLENO.UserComponents.ComButton(this.components);
            this.btnPrint = new VELLENO.UserComponents.ComButton(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.grdPaymentReminder)).BeginInit();
            this.SuspendLayout();
            // 
            // lblHeading
            // 
            this.lblHeading.AutoSize = true;
            this.lblHeading.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHeading.Location = new System.Drawing.Point(1, 9);
            this.lblHeading.Name = "lblHeading";
            this.lblHeading.Size = new System.Drawing.Size(187, 20);
            this.lblHeading.TabIndex = 4;
            this.lblHeading.Text = "Today's due payments";
            // 
            // comButton1
            // 
            this.comButton1.Location = new System.Drawing.Point(284, 207);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(36, 23);
            this.comButton1.TabIndex = 0;
            this.comButton1.Text = "OK";
            this.comButton1.UseVisualStyleBackColor = true;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // grdPaymentReminder
            // 
            this.grdPaymentReminder.AllowUserToAddRows = false;
            this.grdPaymentReminder.AllowUserToDeleteRows = false;
            this.grdPaymentReminder.BackgroundColor = System.Drawing.Color.White;
            this.grdPaymentReminder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.grdPaymentReminder.Location = new System.Drawing.Point(5, 38);
            this.grdPaymentReminder.Location1 = new System.Drawing.Point(0, 0);
            this.grdPaymentReminder.Name = "grdPaymentReminder";
            this.grdPaymentReminder.ReadOnly = true;
            this.grdPaymentReminder.Size = new System.Drawing.Size(394, 163);
            this.grdPaymentReminder.Size1 = new System.Drawing.Size(0, 0);
            this.grdPaymentReminder.TabIndex = 1;
            this.grdPaymentReminder.TabIndex1 = 0;
            // 
            // dtpDate
            // 
            this.dtpDate.Location = new System.Drawing.Point(361, 16);
            this.dtpDate.Name = "dtpDate";
            this.dtpDate.Size = new System.Drawing.Size(35, 20);
            this.dtpDate.TabIndex = 7;
            this.dtpDate.Visible = false;
            // 
            // btnNext
            // 
            this.btnNext.BackColor = System.Drawing.Color.Transparent;
            this.btnNext.Location = new System.Drawing.Point(155, 207);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(78, 23);
            this.btnNext.TabIndex = 3;
            this.btnNext.Text = "Next >>";
            this.btnNext.UseVisualStyleBackColor = false;
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // btnBack
            // 
            this.btnBack.BackColor = System.Drawing.Color.Transparent;
            this.btnBack.Location = new System.Drawing.Point(6, 207);
            this.btnBack.Name = "btnBack";
            this.btnBack.Size = new System.Drawing.Size(78, 23);
            this.btnBack.TabIndex = 1;
            this.btnBack.Text = "<< Previous";
            this.btnBack.UseVisualStyleBackColor = false;
            this.btnBack.Click += new System.EventHandler(this.btnBack_Click);
            // 
            // btnToday
            // 
            this.btnToday.BackColor = System.Drawing.Color.Transparent;
            this.btnToday.Location = new System.Drawing.Point(91, 207);
            this.btnToday.Name = "btnToday";
            this.btnToday.Size = new System.Drawing.Size(57, 23);
            this.btnToday.TabIndex = 2;
            this.btnToday.Text = "Today";
            this.btnToday.UseVisualStyleBackColor = false;
            this.btnToday.Click += new System.EventHandler(this.btnToday_Click);
            // 
            // btnPrint
            // 
            this.btnPrint.Location = new System.Drawing.Point(337, 208);
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Size = new System.Drawing.Size(36, 23);
            this.btnPrint.TabIndex = 29;
            this.btnPrint.Text = "Print";
            this.btnPrint.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnPrint.UseVisualStyleBackColor = true;
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            // 
            // PaymentReminder
            // 
            this.AcceptButton = this.comButton1;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(404, 239);
            this.Controls.Add(this.btnPrint);
            this.Controls.Add(this.btnToday);
            this.Controls.Add(this.btnNext);
            this.Controls.Add(this.btnBack);
            this.Controls.Add(this.dtpDate);
            this.Controls.Add(this.lblHeading);
            this.Controls.Add(this.comButton1);
            this.Controls.Add(this.grdPaymentReminder);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "PaymentReminder";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Payment Reminder";
            this.Load += new System.EventHandler(this.PaymentReminder_Load);
            ((System.ComponentModel.ISupportInitialize)(this.grdPaymentReminder)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private VELLENO.UserComponents.ClsGridControl grdPaymentReminder;
        private VELLENO.UserComponents.ComButton comButton1;
        private System.Windows.Forms.Label lblHeading;
        private System.Windows.Forms.DateTimePicker dtpDate;
        private VELLENO.UserComponents.ComButton btnNext;
        private VELLENO.UserComponents.ComButton btnBack;
        private VELLENO.UserComponents.ComButton btnToday;
        private VELLENO.UserComponents.ComButton btnPrint;
    }
}
