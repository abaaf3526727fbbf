/*
 * Calculates a trainer's pay for one batch and month from attendance hours times an hourly rate,
 * shows it, and saves it as a payment record. The caller fills the public trainer, batch, month
 * and year fields. Load puts month and year into the two disabled combo boxes, and the
 * selection-changed handlers copy them into the month, year and date-range fields before running
 * the calculation and filling the attendance grid. The calculation leaves its single result row in
 * a hidden grid. btnSave_Click reads that row back to build the insert, then reports the net
 * amount and flags through static members of frmTrainerSalary.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Data;
using System.Data.OleDb;
using VELLENO.Class;

namespace VELLENO.Forms
{
    // CLASS DESCRIPTION: This class is used to calculate and save trainer salary based on hourly basis.
    public class TrainerHourlySalary : Form
    {
        #region "Global Declaration Part"

        System.ComponentModel.IContainer components = null;
        Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        DataSync dbSync = new DataSync();
        clsID maxID = new clsID();
        /// <summary>
        /// Salary copied from the hidden grid on save and handed to frmTrainerSalary.netFees.
        /// </summary>
        int netFees = 0;
        /// <summary>
        /// Return value of DataSync.SaveData; only 1 is treated as success.
        /// </summary>
        int result = 0;
        /// <summary>
        /// Month (1–12, taken from the combo index) and year, set by the selection handlers and
        /// read by funCalculateSal_Hourly.
        /// </summary>
        int month = 0;
        int year = 0;
        /// <summary>
        /// Set to true when the month has no attendance sum; ddlYear_SelectedIndexChanged then
        /// closes the form.
        /// </summary>
        bool noAttendanceTaken = false;
        /// <summary>
        /// Last day of the selected month, e.g. 29 for February 2024, used as the end of the date
        /// range.
        /// </summary>
        int daysInMonth = 0;
        System.Windows.Forms.GroupBox grpbHourlySalary;
        System.Windows.Forms.GroupBox grpbHourlySalCal;
        System.Windows.Forms.DataGridView dgvHourlySal;
        System.Windows.Forms.GroupBox grpbCalDetails;
        System.Windows.Forms.DataGridView dgvAttendanceDetl;
        VELLENO.UserComponents.ComButton btnSave;
        VELLENO.UserComponents.ComButton btnCancel;
        System.Windows.Forms.ComboBox ddlYear;
        System.Windows.Forms.Label lblYear;
        System.Windows.Forms.ComboBox ddlMonth;
        System.Windows.Forms.Label lblMonth;
        System.Windows.Forms.TextBox txtSalary;
        System.Windows.Forms.TextBox txtHourlyAmount;
        System.Windows.Forms.TextBox txtTotalDuration;
        System.Windows.Forms.Label lblSalary;
        System.Windows.Forms.Label lblHourlyAmount;
        System.Windows.Forms.Label lblTotalDuration;
        System.Windows.Forms.Label lblTrainerName;
        System.Windows.Forms.Label lblShowTrainerName;
        System.Windows.Forms.Label lblBatchName;
        System.Windows.Forms.Label lblShowBatchName;

        /// <summary>
        /// Inputs the caller sets before the form loads: the IDs filter every query, the names are
        /// only displayed, and monthNo/yearNo pick the period (yearNo 0 means the current year).
        /// </summary>
        public int trainerID = 0;
        public int batchID = 0;
        public string strTrainerName = "";
        public string strBatchName = "";
        public int monthNo = 0;
        public int yearNo = 0;
        /// <summary>
        /// Inclusive first and last day of the selected month, set by the selection handlers and
        /// used by funFillAttendanceDetl_dgv.
        /// </summary>
        DateTime startDate, endDate;

        #endregion

        #region "Constructor"
        public TrainerHourlySalary()
        {
            InitializeComponent();
        }
        #endregion

        #region "Windows Form Designer generated code"

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Both combo boxes are disabled, so month and year come only from the caller's fields via
        /// Load; dgvHourlySal is hidden and only carries the computed row to btnSave_Click.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.grpbHourlySalary = new System.Windows.Forms.GroupBox();
            this.dgvHourlySal = new System.Windows.Forms.DataGridView();
            this.ddlYear = new System.Windows.Forms.ComboBox();
            this.lblYear = new System.Windows.Forms.Label();
            this.ddlMonth = new System.Windows.Forms.ComboBox();
            this.lblMonth = new System.Windows.Forms.Label();
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.grpbHourlySalCal = new System.Windows.Forms.GroupBox();
            this.txtSalary = new System.Windows.Forms.TextBox();
            this.txtHourlyAmount = new System.Windows.Forms.TextBox();
            this.txtTotalDuration = new System.Windows.Forms.TextBox();
            this.lblSalary = new System.Windows.Forms.Label();
            this.lblHourlyAmount = new System.Windows.Forms.Label();
            this.lblTotalDuration = new System.Windows.Forms.Label();
            this.grpbCalDetails = new System.Windows.Forms.GroupBox();
            this.dgvAttendanceDetl = new System.Windows.Forms.DataGridView();
            this.lblTrainerName = new System.Windows.Forms.Label();
            this.lblShowTrainerName = new System.Windows.Forms.Label();
            this.lblBatchName = new System.Windows.Forms.Label();
            this.lblShowBatchName = new System.Windows.Forms.Label();
            this.grpbHourlySalary.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvHourlySal)).BeginInit();
            this.grpbHourlySalCal.SuspendLayout();
            this.grpbCalDetails.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvAttendanceDetl)).BeginInit();
            this.SuspendLayout();
            // 
            // grpbHourlySalary
            // 
            this.grpbHourlySalary.Controls.Add(this.dgvHourlySal);
            this.grpbHourlySalary.Controls.Add(this.ddlYear);
            this.grpbHourlySalary.Controls.Add(this.lblYear);
            this.grpbHourlySalary.Controls.Add(this.ddlMonth);
            this.grpbHourlySalary.Controls.Add(this.lblMonth);
            this.grpbHourlySalary.Controls.Add(this.btnSave);
            this.grpbHourlySalary.Controls.Add(this.btnCancel);
            this.grpbHourlySalary.Controls.Add(this.grpbHourlySalCal);
            this.grpbHourlySalary.Controls.Add(this.grpbCalDetails);
            this.grpbHourlySalary.Location = new System.Drawing.Point(12, 62);
            this.grpbHourlySalary.Name = "grpbHourlySalary";
            this.grpbHourlySalary.Size = new System.Drawing.Size(393, 416);
            this.grpbHourlySalary.TabIndex = 66;
            this.grpbHourlySalary.TabStop = false;
            this.grpbHourlySalary.Text = "Hourly Salary";
            // 
            // dgvHourlySal
            // 
            this.dgvHourlySal.AllowUserToAddRows = false;
            this.dgvHourlySal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvHourlySal.Location = new System.Drawing.Point(376, 0);
            this.dgvHourlySal.Name = "dgvHourlySal";
            this.dgvHourlySal.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            this.dgvHourlySal.Size = new System.Drawing.Size(29, 83);
            this.dgvHourlySal.TabIndex = 0;
            this.dgvHourlySal.Visible = false;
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
            this.ddlYear.Location = new System.Drawing.Point(244, 21);
            this.ddlYear.Name = "ddlYear";
            this.ddlYear.Size = new System.Drawing.Size(71, 21);
            this.ddlYear.TabIndex = 37;
            this.ddlYear.SelectedIndexChanged += new System.EventHandler(this.ddlYear_SelectedIndexChanged);
            // 
            // lblYear
            // 
            this.lblYear.AutoSize = true;
            this.lblYear.Location = new System.Drawing.Point(201, 25);
            this.lblYear.Name = "lblYear";
            this.lblYear.Size = new System.Drawing.Size(35, 13);
            this.lblYear.TabIndex = 36;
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
            this.ddlMonth.Location = new System.Drawing.Point(120, 21);
            this.ddlMonth.Name = "ddlMonth";
            this.ddlMonth.Size = new System.Drawing.Size(71, 21);
            this.ddlMonth.TabIndex = 35;
            this.ddlMonth.SelectedIndexChanged += new System.EventHandler(this.ddlMonth_SelectedIndexChanged);
            // 
            // lblMonth
            // 
            this.lblMonth.AutoSize = true;
            this.lblMonth.Location = new System.Drawing.Point(71, 24);
            this.lblMonth.Name = "lblMonth";
            this.lblMonth.Size = new System.Drawing.Size(43, 13);
            this.lblMonth.TabIndex = 34;
            this.lblMonth.Text = "Month :";
            // 
            // btnSave
            // 
            this.btnSave.Location = new System.Drawing.Point(92, 379);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 3;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(211, 379);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // grpbHourlySalCal
            // 
            this.grpbHourlySalCal.Controls.Add(this.txtSalary);
            this.grpbHourlySalCal.Controls.Add(this.txtHourlyAmount);
            this.grpbHourlySalCal.Controls.Add(this.txtTotalDuration);
            this.grpbHourlySalCal.Controls.Add(this.lblSalary);
            this.grpbHourlySalCal.Controls.Add(this.lblHourlyAmount);
            this.grpbHourlySalCal.Controls.Add(this.lblTotalDuration);
            this.grpbHourlySalCal.Location = new System.Drawing.Point(20, 56);
            this.grpbHourlySalCal.Name = "grpbHourlySalCal";
            this.grpbHourlySalCal.Size = new System.Drawing.Size(350, 121);
            this.grpbHourlySalCal.TabIndex = 0;
            this.grpbHourlySalCal.TabStop = false;
            this.grpbHourlySalCal.Text = "Salary Calculation";
            // 
            // txtSalary
            // 
            this.txtSalary.Enabled = false;
            this.txtSalary.Location = new System.Drawing.Point(130, 75);
            this.txtSalary.Name = "txtSalary";
            this.txtSalary.Size = new System.Drawing.Size(100, 20);
            this.txtSalary.TabIndex = 5;
            // 
            // txtHourlyAmount
            // 
            this.txtHourlyAmount.Enabled = false;
            this.txtHourlyAmount.Location = new System.Drawing.Point(130, 49);
            this.txtHourlyAmount.Name = "txtHourlyAmount";
            this.txtHourlyAmount.Size = new System.Drawing.Size(100, 20);
            this.txtHourlyAmount.TabIndex = 4;
            // 
            // txtTotalDuration
            // 
            this.txtTotalDuration.Enabled = false;
            this.txtTotalDuration.Location = new System.Drawing.Point(130, 22);
            this.txtTotalDuration.Name = "txtTotalDuration";
            this.txtTotalDuration.Size = new System.Drawing.Size(100, 20);
            this.txtTotalDuration.TabIndex = 3;
            // 
            // lblSalary
            // 
            this.lblSalary.AutoSize = true;
            this.lblSalary.Location = new System.Drawing.Point(6, 78);
            this.lblSalary.Name = "lblSalary";
            this.lblSalary.Size = new System.Drawing.Size(42, 13);
            this.lblSalary.TabIndex = 2;
            this.lblSalary.Text = "Salary :";
            // 
            // lblHourlyAmount
            // 
            this.lblHourlyAmount.AutoSize = true;
            this.lblHourlyAmount.Location = new System.Drawing.Point(6, 52);
            this.lblHourlyAmount.Name = "lblHourlyAmount";
            this.lblHourlyAmount.Size = new System.Drawing.Size(82, 13);
            this.lblHourlyAmount.TabIndex = 1;
            this.lblHourlyAmount.Text = "Hourly Amount :";
            // 
            // lblTotalDuration
            // 
            this.lblTotalDuration.AutoSize = true;
            this.lblTotalDuration.Location = new System.Drawing.Point(6, 25);
            this.lblTotalDuration.Name = "lblTotalDuration";
            this.lblTotalDuration.Size = new System.Drawing.Size(114, 13);
            this.lblTotalDuration.TabIndex = 0;
            this.lblTotalDuration.Text = "Total Duration(Hours) :";
            // 
            // grpbCalDetails
            // 
            this.grpbCalDetails.Controls.Add(this.dgvAttendanceDetl);
            this.grpbCalDetails.Location = new System.Drawing.Point(20, 184);
            this.grpbCalDetails.Name = "grpbCalDetails";
            this.grpbCalDetails.Size = new System.Drawing.Size(350, 191);
            this.grpbCalDetails.TabIndex = 1;
            this.grpbCalDetails.TabStop = false;
            this.grpbCalDetails.Text = "Calculation Details";
            // 
            // dgvAttendanceDetl
            // 
            this.dgvAttendanceDetl.AllowUserToAddRows = false;
            this.dgvAttendanceDetl.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dgvAttendanceDetl.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvAttendanceDetl.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvAttendanceDetl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvAttendanceDetl.EnableHeadersVisualStyles = false;
            this.dgvAttendanceDetl.Location = new System.Drawing.Point(6, 19);
            this.dgvAttendanceDetl.Name = "dgvAttendanceDetl";
            this.dgvAttendanceDetl.ReadOnly = true;
            this.dgvAttendanceDetl.RowHeadersVisible = false;
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvAttendanceDetl.RowsDefaultCellStyle = dataGridViewCellStyle2;
            this.dgvAttendanceDetl.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvAttendanceDetl.Size = new System.Drawing.Size(335, 157);
            this.dgvAttendanceDetl.TabIndex = 0;
            // 
            // lblTrainerName
            // 
            this.lblTrainerName.AutoSize = true;
            this.lblTrainerName.Location = new System.Drawing.Point(18, 13);
            this.lblTrainerName.Name = "lblTrainerName";
            this.lblTrainerName.Size = new System.Drawing.Size(66, 13);
            this.lblTrainerName.TabIndex = 67;
            this.lblTrainerName.Text = "Staff Name :";
            // 
            // lblShowTrainerName
            // 
            this.lblShowTrainerName.AutoSize = true;
            this.lblShowTrainerName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblShowTrainerName.Location = new System.Drawing.Point(96, 14);
            this.lblShowTrainerName.Name = "lblShowTrainerName";
            this.lblShowTrainerName.Size = new System.Drawing.Size(0, 13);
            this.lblShowTrainerName.TabIndex = 68;
            // 
            // lblBatchName
            // 
            this.lblBatchName.AutoSize = true;
            this.lblBatchName.Location = new System.Drawing.Point(18, 37);
            this.lblBatchName.Name = "lblBatchName";
            this.lblBatchName.Size = new System.Drawing.Size(72, 13);
            this.lblBatchName.TabIndex = 69;
            this.lblBatchName.Text = "Batch Name :";
            // 
            // lblShowBatchName
            // 
            this.lblShowBatchName.AutoSize = true;
            this.lblShowBatchName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblShowBatchName.Location = new System.Drawing.Point(94, 38);
            this.lblShowBatchName.Name = "lblShowBatchName";
            this.lblShowBatchName.Size = new System.Drawing.Size(0, 13);
            this.lblShowBatchName.TabIndex = 70;
            // 
            // TrainerHourlySalary
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(421, 489);
            this.Controls.Add(this.lblShowBatchName);
            this.Controls.Add(this.lblBatchName);
            this.Controls.Add(this.lblShowTrainerName);
            this.Controls.Add(this.lblTrainerName);
            this.Controls.Add(this.grpbHourlySalary);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "TrainerHourlySalary";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Staff Hourly Salary";
            this.Load += new System.EventHandler(this.TrainerHourlySalary_Load);
            this.grpbHourlySalary.ResumeLayout(false);
            this.grpbHourlySalary.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvHourlySal)).EndInit();
            this.grpbHourlySalCal.ResumeLayout(false);
            this.grpbHourlySalCal.PerformLayout();
            this.grpbCalDetails.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvAttendanceDetl)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        #region "Event Part"
        /// <summary>
        /// Closes without setting DialogResult, unlike a successful save, which sets OK.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #endregion

        #region "User Defined Function"

        /// <summary>
        /// Sums the month's attendance hours for this trainer and batch, multiplies them by the
        /// stored hourly rate, fills the three text boxes and stores the result row for saving.
        /// </summary>
        private void funCalculateSal_Hourly()
        {
            double totalDuration = 0;
            int salary = 0;
            DataTable dtH_Sal = new DataTable();
            dtH_Sal.Columns.Add("TrainerID", Type.GetType("System.Int32"));
            dtH_Sal.Columns.Add("TotalDuration", Type.GetType("System.Double"));
            dtH_Sal.Columns.Add("HourlyAmount", Type.GetType("System.Double"));
            dtH_Sal.Columns.Add("HourlySalary", Type.GetType("System.Int32"));
            DataRow drH_Sal;

            DataSet dsDuration = new DataSet();
            DataSet dsHourly = new DataSet();

            // These locals shadow the fields of the same name with the same values.
            DateTime startDate = new DateTime(year, month, 1);
            DateTime endDate = new DateTime(year, month, daysInMonth);

            // The dates are embedded between # marks as date literals. A SUM over no matching rows
            // still returns one row whose value is DBNull, which ToString turns into an empty
            // string, so the first branch catches a month with no attendance.
            dsDuration = GetData.getInfo("Select sum(Duration) from TrainerAttendanceDuration where AttendanceDate between #" + getSettings.get_set_Date_MMddyyyy(startDate.Date) + "# And #" + getSettings.get_set_Date_MMddyyyy(endDate.Date) + "# And TrainerID=" + trainerID + " and batchID=" + batchID + "", "TrainerAttendanceDuration");

            if (dsDuration.Tables[0].Rows[0][0].ToString() == "")
            {
                getSettings.Message_Warning("No attendance available for selected trainer.");
                txtTotalDuration.Text = "0";
                txtHourlyAmount.Text = "0";
                txtSalary.Text = "0";
                noAttendanceTaken = true;
            }
            else if (dsDuration.Tables[0].Rows.Count == 0)
            {
                getSettings.Message_Warning("No attendance available for selected trainer.");
                txtTotalDuration.Text = "0";
                txtHourlyAmount.Text = "0";
                txtSalary.Text = "0";
                noAttendanceTaken = true;
            }
            else
            {
                // Save is enabled only once an attendance sum is found; it is turned off again
                // below if no rate exists.
                btnSave.Enabled = true;
                for (int i = 0; i < dsDuration.Tables[0].Rows.Count; i++)
                {
                    totalDuration = totalDuration + Convert.ToDouble(dsDuration.Tables[0].Rows[i][0].ToString());
                    // Rounds half up for display: 12.5 hours shows 13, 12.4 shows 12.
                    int totalH = Convert.ToInt32(Math.Floor(0.5 + totalDuration));
                    txtTotalDuration.Text = Convert.ToString(totalH);
                }

                // The rate is read by position, as column 2 of the first HourlyPayment row for
                // this trainer and batch.
                dsHourly = GetData.getInfo("Select * from HourlyPayment where TrainerID=" + trainerID + " And BatchID=" + batchID + "", "HourlyPayment");

                if (!(dsHourly.Tables[0].Rows.Count > 0))
                {
                    // noAttendanceTaken is not set here, so the form stays open showing zeros with
                    // Save disabled.
                    getSettings.Message_Warning("Hourly payment not set for trainer");
                    txtTotalDuration.Text = "0";
                    txtHourlyAmount.Text = "0";
                    txtSalary.Text = "0";
                    btnSave.Enabled = false;
                }
                else
                {
                    txtHourlyAmount.Text = dsHourly.Tables[0].Rows[0][2].ToString();
                    // The salary uses the unrounded hours: 12.4 h at 150 gives 1860, even though
                    // the box shows 12 hours.
                    double p = totalDuration * Convert.ToDouble(dsHourly.Tables[0].Rows[0][2].ToString());
                    salary = Convert.ToInt32(Math.Floor(0.5 + p));
                    
                    txtSalary.Text = Convert.ToString(salary);

                    // The row goes into the hidden dgvHourlySal so btnSave_Click can read
                    // duration, rate and salary from cells 1–3; column 0 holds the trainer ID and
                    // is hidden.
                    drH_Sal = dtH_Sal.NewRow();
                    drH_Sal[0] = trainerID;
                    drH_Sal[1] = totalDuration;
                    drH_Sal[2] = dsHourly.Tables[0].Rows[0][2].ToString(); ;
                    drH_Sal[3] = salary;
                    dtH_Sal.Rows.Add(drH_Sal);
                    this.dgvHourlySal.DataSource = dtH_Sal;
                    dgvHourlySal.Columns[1].HeaderText = "Total Duration(Hours)";
                    dgvHourlySal.Columns[2].HeaderText = "Hourly Amount";
                    dgvHourlySal.Columns[3].HeaderText = "Salary";
                    dgvHourlySal.Columns[0].Visible = false;
                }
            }
        }

        #endregion

        #region "Form Defined Event"

        /// <summary>
        /// Shows the names and selects the caller's month and year, which triggers the calculation
        /// through the combo box handlers.
        /// </summary>
        private void TrainerHourlySalary_Load(object sender, EventArgs e)
        {
            lblShowBatchName.Text = strBatchName;
            lblShowTrainerName.Text = strTrainerName;
            int month = monthNo;
            if (yearNo == 0)
                yearNo = DateTime.Today.Year;

            string year = yearNo.ToString();

            // Index 0 is "Select" and 1–12 are January–December, so monthNo must be 0–12. This
            // fires ddlMonth_SelectedIndexChanged, which computes nothing yet because no year is
            // selected.
            ddlMonth.SelectedIndex = month;
            // Setting Text to a listed year (2010–2030) selects that item and fires
            // ddlYear_SelectedIndexChanged, which runs the calculation; any other year leaves no
            // selection, so nothing is computed.
            ddlYear.Text = year;

            dgvAttendanceDetl.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
            dgvHourlySal.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
        }

        #endregion

        /// <summary>
        /// Runs only when both a month and a year are selected; it derives the date range, then
        /// calculates and fills the details grid.
        /// </summary>
        private void ddlYear_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (ddlYear.SelectedIndex > 0 && ddlMonth.SelectedIndex > 0)
            {
                month = Convert.ToInt32(ddlMonth.SelectedIndex);
                year = Convert.ToInt32(ddlYear.Text);
                daysInMonth = DateTime.DaysInMonth(year, month);

                startDate = new DateTime(year, month, 1);
                endDate = new DateTime(year, month, daysInMonth);

                funCalculateSal_Hourly();
                if (noAttendanceTaken)
                {
                    // With no attendance for the month there is nothing to show or save, so the
                    // form closes.
                    this.Close();
                }
                else
                    funFillAttendanceDetl_dgv();
            }
        }

        /// <summary>
        /// Lists each attendance day of the selected range with its duration; if there are no rows
        /// it only warns and leaves the grid as it was.
        /// </summary>
        private void funFillAttendanceDetl_dgv()
        {
            DataSet ds = new DataSet();
            DataSet dsBatch = new DataSet();
            ds = GetData.getInfo("SELECT * FROM TrainerAttendanceDuration where TrainerID=" + trainerID + " And AttendanceDate between #" + getSettings.get_set_Date_MMddyyyy(startDate.Date) + "# And #" + getSettings.get_set_Date_MMddyyyy(endDate.Date) + "# and BatchId=" + batchID + " order by AttendanceDate", "TrainerAttendanceDuration");
            if (ds.Tables[0].Rows.Count == 0)
            {
                getSettings.Message_Warning("No attendance available for selected batch");
            }
            else
            {
                DataTable dtAttendanceDetl = new DataTable("TrainerAttendanceDetails");
                dtAttendanceDetl.Columns.Add("AttendaceDate", Type.GetType("System.String"));
                dtAttendanceDetl.Columns.Add("BatchID", Type.GetType("System.Int32"));
                dtAttendanceDetl.Columns.Add("BatchName", Type.GetType("System.String"));
                dtAttendanceDetl.Columns.Add("Duration", Type.GetType("System.Double"));

                DataRow drAttendanceDetail;
                for (int j = 0; j < ds.Tables[0].Rows.Count; j++)
                {
                    drAttendanceDetail = dtAttendanceDetl.NewRow();
                    // Columns are read by position: 2 is the attendance date and 3 is the duration
                    // in the SELECT * result.
                    DateTime attenDate = Convert.ToDateTime(ds.Tables[0].Rows[j][2].ToString());
                    drAttendanceDetail[0] = attenDate.ToString(getSettings.s_sDateFormat);
                    drAttendanceDetail[1] = batchID;
                    drAttendanceDetail[2] = strBatchName;

                    drAttendanceDetail[3] = ds.Tables[0].Rows[j][3].ToString();
                    dtAttendanceDetl.Rows.Add(drAttendanceDetail);
                }
                dgvAttendanceDetl.DataSource = dtAttendanceDetl;

                // Only the date and duration columns stay visible.
                dgvAttendanceDetl.Columns[1].Visible = false;   
                dgvAttendanceDetl.Columns[0].HeaderText = "Attendance Date";

                dgvAttendanceDetl.Columns[2].Visible = false;   

                dgvAttendanceDetl.Columns[3].HeaderText = "Duration (Hours)";
            }
        }

        /// <summary>
        /// Inserts one PaymentTypeWise_Hourly record from the hidden grid's row and, on success,
        /// passes the salary back to frmTrainerSalary and closes with OK.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            // funRequiredFields returns true when a selection is missing, so the empty branch
            // means nothing is saved.
            if (funRequiredFields())
            {
            }
            else
            {
                object[] keyFields = new object[8];
                object[] keyValues = new object[8];

                keyFields[0] = "ID";
                keyFields[1] = "TrainerID";
                keyFields[2] = "PayBatchWiseID";
                keyFields[3] = "Months";
                keyFields[4] = "Years";
                keyFields[5] = "TotalDuration";
                keyFields[6] = "HourlyPayment";
                keyFields[7] = "NetSalary";

                int i_maxID = maxID.MaxID("PaymentTypeWise_Hourly", "ID");

                keyValues[0] = i_maxID;
                keyValues[1] = trainerID;
                // PayBatchWiseID is always 0; Months is the combo index, so January is 1.
                keyValues[2] = 0;
                keyValues[3] = ddlMonth.SelectedIndex;
                keyValues[4] = ddlYear.Text;

                // The hidden grid holds at most one row, because each calculation binds a new
                // one-row table.
                for (int i = 0; i < dgvHourlySal.Rows.Count; i++)
                {
                    keyValues[5] = dgvHourlySal.Rows[i].Cells[1].Value;
                    keyValues[6] = dgvHourlySal.Rows[i].Cells[2].Value;
                    keyValues[7] = dgvHourlySal.Rows[i].Cells[3].Value;
                    netFees = Convert.ToInt32(dgvHourlySal.Rows[i].Cells[3].Value);
                }
                result = dbSync.SaveData("PaymentTypeWise_Hourly", keyFields, keyValues, 7);
                // Any other result leaves the form open with no message.
                if (result == 1)
                {
                    getSettings.Message_Success_Info("Hourly payment saved successfully.");
                    // Static members of frmTrainerSalary carry the net salary and the deletion
                    // flags back to that form.
                    frmTrainerSalary.netFees = netFees;
                    this.DialogResult = DialogResult.OK;
                    frmTrainerSalary.deleteTypeWiseSalary = true;
                    frmTrainerSalary.bDeleteHourly = true;
                    this.Close();
                }
            }
        }

        #region Validation Function

        /// <summary>
        /// Returns true after warning the user when the month or year is unselected; false means
        /// both are chosen.
        /// </summary>
        Boolean funRequiredFields()
        {
            if (ddlMonth.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select month.");
                return true;
            }
            else if (ddlYear.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select year.");
                return true;
            }
            else
                return false;
        }

        #endregion

        /// <summary>
        /// Same steps as ddlYear_SelectedIndexChanged but without closing on no attendance, so an
        /// empty month shows both the trainer and batch warnings and the form stays open.
        /// </summary>
        private void ddlMonth_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (ddlMonth.SelectedIndex > 0)
            {
                month = Convert.ToInt32(ddlMonth.SelectedIndex);
                if (ddlYear.SelectedIndex > 0)
                {
                    year = Convert.ToInt32(ddlYear.Text);
                    daysInMonth = DateTime.DaysInMonth(year, month);

                    startDate = new DateTime(year, month, 1);
                    endDate = new DateTime(year, month, daysInMonth);

                    funCalculateSal_Hourly();
                    funFillAttendanceDetl_dgv();
                }
            }
        }
    }
}
