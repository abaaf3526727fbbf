namespace VELLENO.Forms
{
    partial class frmRegisterCourse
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
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.grbFeesStruct = new System.Windows.Forms.GroupBox();
            this.txtTotalAmount = new System.Windows.Forms.Label();
            this.txtTaxAmount = new System.Windows.Forms.Label();
            this.lblFees = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.lblTax = new System.Windows.Forms.Label();
            this.label19 = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.dgCourse = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.Select = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.cmdPayment = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox5.SuspendLayout();
            this.grbFeesStruct.SuspendLayout();
            this.groupBox6.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgCourse)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.grbFeesStruct);
            this.groupBox5.Controls.Add(this.groupBox6);
            this.groupBox5.Location = new System.Drawing.Point(4, 25);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(471, 189);
            this.groupBox5.TabIndex = 32;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "Course And Fees Details";
            // 
            // grbFeesStruct
            // 
            this.grbFeesStruct.Controls.Add(this.txtTotalAmount);
            this.grbFeesStruct.Controls.Add(this.txtTaxAmount);
            this.grbFeesStruct.Controls.Add(this.lblFees);
            this.grbFeesStruct.Controls.Add(this.label21);
            this.grbFeesStruct.Controls.Add(this.lblTax);
            this.grbFeesStruct.Controls.Add(this.label19);
            this.grbFeesStruct.Controls.Add(this.label18);
            this.grbFeesStruct.Location = new System.Drawing.Point(267, 22);
            this.grbFeesStruct.Name = "grbFeesStruct";
            this.grbFeesStruct.Size = new System.Drawing.Size(200, 126);
            this.grbFeesStruct.TabIndex = 22;
            this.grbFeesStruct.TabStop = false;
            this.grbFeesStruct.Text = "Fees Structure";
            // 
            // txtTotalAmount
            // 
            this.txtTotalAmount.AutoSize = true;
            this.txtTotalAmount.Location = new System.Drawing.Point(79, 85);
            this.txtTotalAmount.Name = "txtTotalAmount";
            this.txtTotalAmount.Size = new System.Drawing.Size(13, 13);
            this.txtTotalAmount.TabIndex = 28;
            this.txtTotalAmount.Text = "0";
            // 
            // txtTaxAmount
            // 
            this.txtTaxAmount.AutoSize = true;
            this.txtTaxAmount.Location = new System.Drawing.Point(79, 55);
            this.txtTaxAmount.Name = "txtTaxAmount";
            this.txtTaxAmount.Size = new System.Drawing.Size(13, 13);
            this.txtTaxAmount.TabIndex = 27;
            this.txtTaxAmount.Text = "0";
            // 
            // lblFees
            // 
            this.lblFees.AutoSize = true;
            this.lblFees.Location = new System.Drawing.Point(78, 28);
            this.lblFees.Name = "lblFees";
            this.lblFees.Size = new System.Drawing.Size(13, 13);
            this.lblFees.TabIndex = 26;
            this.lblFees.Text = "0";
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label21.Location = new System.Drawing.Point(4, 85);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(76, 13);
            this.label21.TabIndex = 16;
            this.label21.Text = "Total Amount :";
            // 
            // lblTax
            // 
            this.lblTax.AutoSize = true;
            this.lblTax.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTax.Location = new System.Drawing.Point(33, 55);
            this.lblTax.Name = "lblTax";
            this.lblTax.Size = new System.Drawing.Size(0, 13);
            this.lblTax.TabIndex = 15;
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label19.Location = new System.Drawing.Point(4, 55);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(31, 13);
            this.label19.TabIndex = 14;
            this.label19.Text = "Tax :";
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label18.Location = new System.Drawing.Point(4, 28);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(36, 13);
            this.label18.TabIndex = 13;
            this.label18.Text = "Fees :";
            // 
            // groupBox6
            // 
            this.groupBox6.Controls.Add(this.dgCourse);
            this.groupBox6.Location = new System.Drawing.Point(6, 13);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(253, 170);
            this.groupBox6.TabIndex = 20;
            this.groupBox6.TabStop = false;
            this.groupBox6.Text = "Course List";
            // 
            // dgCourse
            // 
            this.dgCourse.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgCourse.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Select});
            this.dgCourse.Location = new System.Drawing.Point(4, 19);
            this.dgCourse.Location1 = new System.Drawing.Point(0, 0);
            this.dgCourse.Name = "dgCourse";
            this.dgCourse.Size = new System.Drawing.Size(238, 145);
            this.dgCourse.Size1 = new System.Drawing.Size(0, 0);
            this.dgCourse.TabIndex = 0;
            this.dgCourse.TabIndex1 = 21;
            this.dgCourse.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgCourse_CellClick);
            // 
            // Select
            // 
            this.Select.HeaderText = "Select";
            this.Select.Name = "Select";
            // 
            // cmdPayment
            // 
            this.cmdPayment.Enabled = false;
            this.cmdPayment.Location = new System.Drawing.Point(153, 233);
            this.cmdPayment.Name = "cmdPayment";
            this.cmdPayment.Size = new System.Drawing.Size(64, 19);
            this.cmdPayment.TabIndex = 36;
            this.cmdPayment.Text = "Payment";
            this.cmdPayment.UseVisualStyleBackColor = true;
            this.cmdPayment.Click += new System.EventHandler(this.cmdPayment_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(311, 233);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(52, 19);
            this.btnCancel.TabIndex = 35;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnClear
            // 
            this.btnClear.Location = new System.Drawing.Point(241, 233);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(52, 19);
            this.btnClear.TabIndex = 34;
            this.btnClear.Text = "Clear";
            this.btnClear.UseVisualStyleBackColor = true;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // btnSave
            // 
            this.btnSave.Location = new System.Drawing.Point(32, 233);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(100, 19);
            this.btnSave.TabIndex = 33;
            this.btnSave.Text = "Save Registration ";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // frmRegisterCourse
            // 
            this.AcceptButton = this.btnSave;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.cmdPayment);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnClear);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.groupBox5);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmRegisterCourse";
            this.Text = "frmRegisterCourse";
            this.Load += new System.EventHandler(this.frmRegisterCourse_Load);
            this.Activated += new System.EventHandler(this.frmRegisterCourse_Activated);
            this.Resize += new System.EventHandler(this.frmRegisterCourse_Resize);
            this.groupBox5.ResumeLayout(false);
            this.grbFeesStruct.ResumeLayout(false);
            this.grbFeesStruct.PerformLayout();
            this.groupBox6.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgCourse)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private UserComponents.ComButton btnCancel;
        private UserComponents.ComButton btnClear;
        private UserComponents.ComButton btnSave;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.GroupBox grbFeesStruct;
        private System.Windows.Forms.Label txtTotalAmount;
        private System.Windows.Forms.Label txtTaxAmount;
        private System.Windows.Forms.Label lblFees;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label lblTax;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.GroupBox groupBox6;
        private UserComponents.ClsGridControl dgCourse;
        private System.Windows.Forms.DataGridViewCheckBoxColumn Select;
        private UserComponents.ComButton cmdPayment;
    }
}
