namespace VELLENO.Forms
{
    partial class CallSummaryOfDay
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
            this.label39 = new System.Windows.Forms.Label();
            this.dtfrom = new System.Windows.Forms.DateTimePicker();
            this.label38 = new System.Windows.Forms.Label();
            this.dtTo = new System.Windows.Forms.DateTimePicker();
            this.btnShow = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // label39
            // 
            this.label39.Location = new System.Drawing.Point(134, 80);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(62, 13);
            this.label39.TabIndex = 59;
            this.label39.Text = "From Date :";
            // 
            // dtfrom
            // 
            this.dtfrom.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtfrom.Location = new System.Drawing.Point(202, 79);
            this.dtfrom.Name = "dtfrom";
            this.dtfrom.Size = new System.Drawing.Size(110, 20);
            this.dtfrom.TabIndex = 57;
            // 
            // label38
            // 
            this.label38.Location = new System.Drawing.Point(136, 120);
            this.label38.Name = "label38";
            this.label38.Size = new System.Drawing.Size(52, 13);
            this.label38.TabIndex = 60;
            this.label38.Text = "To Date :";
            // 
            // dtTo
            // 
            this.dtTo.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtTo.Location = new System.Drawing.Point(202, 116);
            this.dtTo.Name = "dtTo";
            this.dtTo.Size = new System.Drawing.Size(110, 20);
            this.dtTo.TabIndex = 58;
            // 
            // btnShow
            // 
            this.btnShow.Location = new System.Drawing.Point(158, 169);
            this.btnShow.Name = "btnShow";
            this.btnShow.Size = new System.Drawing.Size(56, 20);
            this.btnShow.TabIndex = 61;
            this.btnShow.Text = "Show";
            this.btnShow.UseVisualStyleBackColor = true;
            this.btnShow.Click += new System.EventHandler(this.btnShow_Click);
            // 
            // comButton1
            // 
            this.comButton1.Location = new System.Drawing.Point(229, 169);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(58, 20);
            this.comButton1.TabIndex = 62;
            this.comButton1.Text = "Cancel";
            this.comButton1.UseVisualStyleBackColor = true;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(133, 18);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(197, 20);
            this.label1.TabIndex = 63;
            this.label1.Text = "Datewise Call Summary";
            // 
            // CallSummaryOfDay
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.comButton1);
            this.Controls.Add(this.btnShow);
            this.Controls.Add(this.label39);
            this.Controls.Add(this.dtfrom);
            this.Controls.Add(this.label38);
            this.Controls.Add(this.dtTo);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "CallSummaryOfDay";
            this.Text = "CallSummaryOfDay";
            this.Load += new System.EventHandler(this.CallSummaryOfDay_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label label39;
        private System.Windows.Forms.DateTimePicker dtfrom;
        private System.Windows.Forms.Label label38;
        private System.Windows.Forms.DateTimePicker dtTo;
        private VELLENO.UserComponents.ComButton btnShow;
        private VELLENO.UserComponents.ComButton comButton1;
        private System.Windows.Forms.Label label1;
        private System.Data.DataSet repds;
    }
}
