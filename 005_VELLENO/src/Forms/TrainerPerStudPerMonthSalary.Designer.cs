namespace VELLENO.Forms
{
    partial class TrainerPerStudPerMonthSalary
    {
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            this.grpbPerStudPerMonthSal = new System.Windows.Forms.GroupBox();
            this.dgvPerStudPerMonthSal = new System.Windows.Forms.DataGridView();
            this.grpbPerStudPerMonthSalDet = new System.Windows.Forms.GroupBox();
            this.dgvPerStudPerMonthSalDetl = new System.Windows.Forms.DataGridView();
            this.ddlYear = new System.Windows.Forms.ComboBox();
            this.lblYear = new System.Windows.Forms.Label();
            this.ddlMonth = new System.Windows.Forms.ComboBox();
            this.lblMonth = new System.Windows.Forms.Label();
            this.lblTrainerName = new System.Windows.Forms.Label();
            this.lblShowTrainerName = new System.Windows.Forms.Label();
            this.lblBatchName = new System.Windows.Forms.Label();
            this.lblShowBatchName = new System.Windows.Forms.Label();
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.grpbPerStudPerMonthSal.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvPerStudPerMonthSal)).BeginInit();
            this.grpbPerStudPerMonthSalDet.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvPerStudPerMonthSalDetl)).BeginInit();
            this.SuspendLayout();
            // 
            // grpbPerStudPerMonthSal
            // 
            this.grpbPerStudPerMonthSal.Controls.Add(this.dgvPerStudPerMonthSal);
            this.grpbPerStudPerMonthSal.Location = new System.Drawing.Point(11, 94);
            this.grpbPerStudPerMonthSal.Name = "grpbPerStudPerMonthSal";
            this.grpbPerStudPerMonthSal.Size = new System.Drawing.Size(366, 106);
            this.grpbPerStudPerMonthSal.TabIndex = 2;
            this.grpbPerStudPerMonthSal.TabStop = false;
            this.grpbPerStudPerMonthSal.Text = "Per Student Per Month Salary";
            // 
            // dgvPerStudPerMonthSal
            // 
            this.dgvPerStudPerMonthSal.AllowUserToAddRows = false;
            this.dgvPerStudPerMonthSal.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dgvPerStudPerMonthSal.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvPerStudPerMonthSal.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvPerStudPerMonthSal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvPerStudPerMonthSal.EnableHeadersVisualStyles = false;
            this.dgvPerStudPerMonthSal.Location = new System.Drawing.Point(6, 19);
            this.dgvPerStudPerMonthSal.Name = "dgvPerStudPerMonthSal";
            this.dgvPerStudPerMonthSal.ReadOnly = true;
            this.dgvPerStudPerMonthSal.RowHeadersVisible = false;
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvPerStudPerMonthSal.RowsDefaultCellStyle = dataGridViewCellStyle2;
            this.dgvPerStudPerMonthSal.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvPerStudPerMonthSal.Size = new System.Drawing.Size(354, 71);
            this.dgvPerStudPerMonthSal.TabIndex = 0;
            // 
            // grpbPerStudPerMonthSalDet
            // 
            this.grpbPerStudPerMonthSalDet.Controls.Add(this.dgvPerStudPerMonthSalDetl);
            this.grpbPerStudPerMonthSalDet.Location = new System.Drawing.Point(10, 206);
            this.grpbPerStudPerMonthSalDet.Name = "grpbPerStudPerMonthSalDet";
            this.grpbPerStudPerMonthSalDet.Size = new System.Drawing.Size(367, 172);
            this.grpbPerStudPerMonthSalDet.TabIndex = 1;
            this.grpbPerStudPerMonthSalDet.TabStop = false;
            this.grpbPerStudPerMonthSalDet.Text = "Per Student Per Month Salary Details";
            // 
            // dgvPerStudPerMonthSalDetl
            // 
            this.dgvPerStudPerMonthSalDetl.AllowUserToAddRows = false;
            this.dgvPerStudPerMonthSalDetl.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dgvPerStudPerMonthSalDetl.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvPerStudPerMonthSalDetl.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.dgvPerStudPerMonthSalDetl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvPerStudPerMonthSalDetl.EnableHeadersVisualStyles = false;
            this.dgvPerStudPerMonthSalDetl.Location = new System.Drawing.Point(6, 19);
            this.dgvPerStudPerMonthSalDetl.Name = "dgvPerStudPerMonthSalDetl";
            this.dgvPerStudPerMonthSalDetl.ReadOnly = true;
            this.dgvPerStudPerMonthSalDetl.RowHeadersVisible = false;
            dataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvPerStudPerMonthSalDetl.RowsDefaultCellStyle = dataGridViewCellStyle4;
            this.dgvPerStudPerMonthSalDetl.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvPerStudPerMonthSalDetl.Size = new System.Drawing.Size(355, 147);
            this.dgvPerStudPerMonthSalDetl.TabIndex = 0;
            // 
            // ddlYear
            // 
            this.ddlYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple;
            this.ddlYear.Enabled = false;
            this.ddlYear.FormattingEnabled = true;
            this.ddlYear.Items.AddRange(new object[] {
            "Select",
            "2010",
            "2011",
            "2012",
            "2013",
            "2014",
            "2015",
            "2016",
            "2017",
            "2018",
            "2019",
            "2020",
            "2021",
            "2022",
            "2023",
            "2024",
            "2025",
            "2026",
            "2027",
            "2028",
            "2029",
            "2030"});
            this.ddlYear.Location = new System.Drawing.Point(238, 63);
            this.ddlYear.Name = "ddlYear";
            this.ddlYear.Size = new System.Drawing.Size(71, 21);
            this.ddlYear.TabIndex = 41;
            this.ddlYear.SelectedIndexChanged += new System.EventHandler(this.ddlYear_SelectedIndexChanged);
            // 
            // lblYear
            // 
            this.lblYear.AutoSize = true;
            this.lblYear.Location = new System.Drawing.Point(199, 66);
            this.lblYear.Name = "lblYear";
            this.lblYear.Size = new System.Drawing.Size(35, 13);
            this.lblYear.TabIndex = 40;
            this.lblYear.Text = "Year :";
            // 
            // ddlMonth
            // 
            this.ddlMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple;
            this.ddlMonth.Enabled = false;
            this.ddlMonth.FormattingEnabled = true;
            this.ddlMonth.Items.AddRange(new object[] {
            "Select",
            "January",
            "February",
            "March",
            "April",
            "May",
            "June",
            "July",
            "August",
            "September",
            "October",
            "November",
            "December"});
            this.ddlMonth.Location = new System.Drawing.Point(108, 63);
            this.ddlMonth.Name = "ddlMonth";
            this.ddlMonth.Size = new System.Drawing.Size(85, 21);
            this.ddlMonth.TabIndex = 39;
            // 
            // lblMonth
            // 
            this.lblMonth.AutoSize = true;
            this.lblMonth.Location = new System.Drawing.Point(59, 66);
            this.lblMonth.Name = "lblMonth";
            this.lblMonth.Size = new System.Drawing.Size(43, 13);
            this.lblMonth.TabIndex = 38;
            this.lblMonth.Text = "Month :";
            // 
            // lblTrainerName
            // 
            this.lblTrainerName.AutoSize = true;
            this.lblTrainerName.Location = new System.Drawing.Point(16, 13);
            this.lblTrainerName.Name = "lblTrainerName";
            this.lblTrainerName.Size = new System.Drawing.Size(66, 13);
            this.lblTrainerName.TabIndex = 44;
            this.lblTrainerName.Text = "Staff Name :";
            // 
            // lblShowTrainerName
            // 
            this.lblShowTrainerName.AutoSize = true;
            this.lblShowTrainerName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblShowTrainerName.Location = new System.Drawing.Point(96, 14);
            this.lblShowTrainerName.Name = "lblShowTrainerName";
            this.lblShowTrainerName.Size = new System.Drawing.Size(0, 13);
            this.lblShowTrainerName.TabIndex = 45;
            // 
            // lblBatchName
            // 
            this.lblBatchName.AutoSize = true;
            this.lblBatchName.Location = new System.Drawing.Point(17, 36);
            this.lblBatchName.Name = "lblBatchName";
            this.lblBatchName.Size = new System.Drawing.Size(72, 13);
            this.lblBatchName.TabIndex = 46;
            this.lblBatchName.Text = "Batch Name :";
            // 
            // lblShowBatchName
            // 
            this.lblShowBatchName.AutoSize = true;
            this.lblShowBatchName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblShowBatchName.Location = new System.Drawing.Point(94, 36);
            this.lblShowBatchName.Name = "lblShowBatchName";
            this.lblShowBatchName.Size = new System.Drawing.Size(0, 13);
            this.lblShowBatchName.TabIndex = 47;
            // 
            // btnSave
            // 
            this.btnSave.Location = new System.Drawing.Point(89, 388);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 43;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(192, 388);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 42;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // TrainerPerStudPerMonthSalary
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(387, 428);
            this.Controls.Add(this.lblShowBatchName);
            this.Controls.Add(this.lblBatchName);
            this.Controls.Add(this.lblShowTrainerName);
            this.Controls.Add(this.lblTrainerName);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.ddlYear);
            this.Controls.Add(this.lblYear);
            this.Controls.Add(this.ddlMonth);
            this.Controls.Add(this.lblMonth);
            this.Controls.Add(this.grpbPerStudPerMonthSalDet);
            this.Controls.Add(this.grpbPerStudPerMonthSal);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "TrainerPerStudPerMonthSalary";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Staff Per Student Per Month Salary";
            this.Load += new System.EventHandler(this.TrainerPerStudPerMonthSalary_Load);
            this.grpbPerStudPerMonthSal.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvPerStudPerMonthSal)).EndInit();
            this.grpbPerStudPerMonthSalDet.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvPerStudPerMonthSalDetl)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.GroupBox grpbPerStudPerMonthSal;
        private System.Windows.Forms.GroupBox grpbPerStudPerMonthSalDet;
        private System.Windows.Forms.DataGridView dgvPerStudPerMonthSalDetl;
        private System.Windows.Forms.DataGridView dgvPerStudPerMonthSal;
        private System.Windows.Forms.ComboBox ddlYear;
        private System.Windows.Forms.Label lblYear;
        private System.Windows.Forms.ComboBox ddlMonth;
        private System.Windows.Forms.Label lblMonth;
        private VELLENO.UserComponents.ComButton btnSave;
        private VELLENO.UserComponents.ComButton btnCancel;
        private System.Windows.Forms.Label lblTrainerName;
        private System.Windows.Forms.Label lblShowTrainerName;
        private System.Windows.Forms.Label lblBatchName;
        private System.Windows.Forms.Label lblShowBatchName;
    }
}
