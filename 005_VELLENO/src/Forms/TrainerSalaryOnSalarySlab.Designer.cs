namespace VELLENO.Forms
{
    partial class TrainerSalaryOnSalarySlab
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            this.grpbSalarySlab = new System.Windows.Forms.GroupBox();
            this.grpbCalculationDetails = new System.Windows.Forms.GroupBox();
            this.dgvCalcDetl = new System.Windows.Forms.DataGridView();
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.grpbSalaryCalc = new System.Windows.Forms.GroupBox();
            this.dgvSalaryCalculation = new System.Windows.Forms.DataGridView();
            this.ddlYear = new System.Windows.Forms.ComboBox();
            this.lblYear = new System.Windows.Forms.Label();
            this.ddlMonth = new System.Windows.Forms.ComboBox();
            this.lblMonth = new System.Windows.Forms.Label();
            this.lblTrainerName = new System.Windows.Forms.Label();
            this.lblShowTrainerName = new System.Windows.Forms.Label();
            this.lblBatchName = new System.Windows.Forms.Label();
            this.lblShowBatchName = new System.Windows.Forms.Label();
            this.grpbSalarySlab.SuspendLayout();
            this.grpbCalculationDetails.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCalcDetl)).BeginInit();
            this.grpbSalaryCalc.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvSalaryCalculation)).BeginInit();
            this.SuspendLayout();
            // 
            // grpbSalarySlab
            // 
            this.grpbSalarySlab.Controls.Add(this.grpbCalculationDetails);
            this.grpbSalarySlab.Controls.Add(this.btnCancel);
            this.grpbSalarySlab.Controls.Add(this.btnSave);
            this.grpbSalarySlab.Controls.Add(this.grpbSalaryCalc);
            this.grpbSalarySlab.Location = new System.Drawing.Point(12, 100);
            this.grpbSalarySlab.Name = "grpbSalarySlab";
            this.grpbSalarySlab.Size = new System.Drawing.Size(359, 307);
            this.grpbSalarySlab.TabIndex = 1;
            this.grpbSalarySlab.TabStop = false;
            this.grpbSalarySlab.Text = "Salary Slab";
            // 
            // grpbCalculationDetails
            // 
            this.grpbCalculationDetails.Controls.Add(this.dgvCalcDetl);
            this.grpbCalculationDetails.Location = new System.Drawing.Point(11, 174);
            this.grpbCalculationDetails.Name = "grpbCalculationDetails";
            this.grpbCalculationDetails.Size = new System.Drawing.Size(337, 127);
            this.grpbCalculationDetails.TabIndex = 3;
            this.grpbCalculationDetails.TabStop = false;
            this.grpbCalculationDetails.Text = "Calculation Details";
            // 
            // dgvCalcDetl
            // 
            this.dgvCalcDetl.AllowUserToAddRows = false;
            this.dgvCalcDetl.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvCalcDetl.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvCalcDetl.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvCalcDetl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvCalcDetl.EnableHeadersVisualStyles = false;
            this.dgvCalcDetl.Location = new System.Drawing.Point(9, 19);
            this.dgvCalcDetl.Name = "dgvCalcDetl";
            this.dgvCalcDetl.RowHeadersVisible = false;
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvCalcDetl.RowsDefaultCellStyle = dataGridViewCellStyle2;
            this.dgvCalcDetl.Size = new System.Drawing.Size(322, 102);
            this.dgvCalcDetl.TabIndex = 0;
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(170, 144);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 43;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnSave
            // 
            this.btnSave.Location = new System.Drawing.Point(62, 144);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 42;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // grpbSalaryCalc
            // 
            this.grpbSalaryCalc.Controls.Add(this.dgvSalaryCalculation);
            this.grpbSalaryCalc.Location = new System.Drawing.Point(11, 19);
            this.grpbSalaryCalc.Name = "grpbSalaryCalc";
            this.grpbSalaryCalc.Size = new System.Drawing.Size(337, 120);
            this.grpbSalaryCalc.TabIndex = 2;
            this.grpbSalaryCalc.TabStop = false;
            this.grpbSalaryCalc.Text = "Salary Calculation";
            // 
            // dgvSalaryCalculation
            // 
            this.dgvSalaryCalculation.AllowUserToAddRows = false;
            this.dgvSalaryCalculation.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dgvSalaryCalculation.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvSalaryCalculation.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.dgvSalaryCalculation.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvSalaryCalculation.EnableHeadersVisualStyles = false;
            this.dgvSalaryCalculation.Location = new System.Drawing.Point(9, 19);
            this.dgvSalaryCalculation.Name = "dgvSalaryCalculation";
            this.dgvSalaryCalculation.RowHeadersVisible = false;
            dataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvSalaryCalculation.RowsDefaultCellStyle = dataGridViewCellStyle4;
            this.dgvSalaryCalculation.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvSalaryCalculation.Size = new System.Drawing.Size(321, 94);
            this.dgvSalaryCalculation.TabIndex = 2;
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
            this.ddlYear.Location = new System.Drawing.Point(241, 65);
            this.ddlYear.Name = "ddlYear";
            this.ddlYear.Size = new System.Drawing.Size(71, 21);
            this.ddlYear.TabIndex = 41;
            this.ddlYear.SelectedIndexChanged += new System.EventHandler(this.ddlYear_SelectedIndexChanged);
            // 
            // lblYear
            // 
            this.lblYear.AutoSize = true;
            this.lblYear.Location = new System.Drawing.Point(202, 69);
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
            this.ddlMonth.Location = new System.Drawing.Point(101, 65);
            this.ddlMonth.Name = "ddlMonth";
            this.ddlMonth.Size = new System.Drawing.Size(93, 21);
            this.ddlMonth.TabIndex = 39;
            this.ddlMonth.SelectedIndexChanged += new System.EventHandler(this.ddlMonth_SelectedIndexChanged);
            // 
            // lblMonth
            // 
            this.lblMonth.AutoSize = true;
            this.lblMonth.Location = new System.Drawing.Point(56, 68);
            this.lblMonth.Name = "lblMonth";
            this.lblMonth.Size = new System.Drawing.Size(43, 13);
            this.lblMonth.TabIndex = 38;
            this.lblMonth.Text = "Month :";
            // 
            // lblTrainerName
            // 
            this.lblTrainerName.AutoSize = true;
            this.lblTrainerName.Location = new System.Drawing.Point(12, 18);
            this.lblTrainerName.Name = "lblTrainerName";
            this.lblTrainerName.Size = new System.Drawing.Size(66, 13);
            this.lblTrainerName.TabIndex = 44;
            this.lblTrainerName.Text = "Staff Name :";
            // 
            // lblShowTrainerName
            // 
            this.lblShowTrainerName.AutoSize = true;
            this.lblShowTrainerName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblShowTrainerName.Location = new System.Drawing.Point(91, 18);
            this.lblShowTrainerName.Name = "lblShowTrainerName";
            this.lblShowTrainerName.Size = new System.Drawing.Size(0, 13);
            this.lblShowTrainerName.TabIndex = 45;
            // 
            // lblBatchName
            // 
            this.lblBatchName.AutoSize = true;
            this.lblBatchName.Location = new System.Drawing.Point(13, 40);
            this.lblBatchName.Name = "lblBatchName";
            this.lblBatchName.Size = new System.Drawing.Size(72, 13);
            this.lblBatchName.TabIndex = 46;
            this.lblBatchName.Text = "Batch Name :";
            // 
            // lblShowBatchName
            // 
            this.lblShowBatchName.AutoSize = true;
            this.lblShowBatchName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblShowBatchName.Location = new System.Drawing.Point(92, 40);
            this.lblShowBatchName.Name = "lblShowBatchName";
            this.lblShowBatchName.Size = new System.Drawing.Size(0, 13);
            this.lblShowBatchName.TabIndex = 47;
            // 
            // TrainerSalaryOnSalarySlab
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(380, 419);
            this.Controls.Add(this.lblShowBatchName);
            this.Controls.Add(this.lblBatchName);
            this.Controls.Add(this.lblShowTrainerName);
            this.Controls.Add(this.lblTrainerName);
            this.Controls.Add(this.ddlYear);
            this.Controls.Add(this.lblYear);
            this.Controls.Add(this.ddlMonth);
            this.Controls.Add(this.lblMonth);
            this.Controls.Add(this.grpbSalarySlab);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "TrainerSalaryOnSalarySlab";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Staff Salary On Salary Slab";
            this.Load += new System.EventHandler(this.TrainerSalaryOnSalarySlab_Load);
            this.grpbSalarySlab.ResumeLayout(false);
            this.grpbCalculationDetails.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvCalcDetl)).EndInit();
            this.grpbSalaryCalc.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvSalaryCalculation)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.GroupBox grpbSalarySlab;
        private System.Windows.Forms.GroupBox grpbSalaryCalc;
        private System.Windows.Forms.DataGridView dgvSalaryCalculation;
        private System.Windows.Forms.GroupBox grpbCalculationDetails;
        private System.Windows.Forms.DataGridView dgvCalcDetl;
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
