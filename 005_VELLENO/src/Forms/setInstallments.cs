/*
 * Edits the instalment settings held in getSettings. Load copies installmentType, InstallmentGap
 * and today's date into the controls. OK validates the input and writes the type, the gap (only in
 * days mode) and the start date back, then returns DialogResult.OK. Cancel returns without
 * touching getSettings.
 */
using System;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// Asks how the instalments of a payment are spaced (monthly, quarterly or every n days)
    /// and when the first falls due; frmPayment builds the schedule from getSettings.
    /// </summary>
    public partial class setInstallments : Form
    {
        public setInstallments()
        {
            InitializeComponent();
        }

        private void setInstallments_Load(object sender, EventArgs e)
        {
            dtpStartDate.Format = DateTimePickerFormat.Custom;
            dtpStartDate.CustomFormat = getSettings.s_sDateFormat;
            dtpStartDate.Value = DateTime.Now.Date;
            rdbMonthly.Checked = getSettings.installmentType == 0;
            rdbQuarterly.Checked = getSettings.installmentType == 1;
            // Any stored type above 1 selects the days option, and saving in that mode always
            // writes 2.
            rdbDays.Checked = getSettings.installmentType > 1;
            txtDays.Text = getSettings.InstallmentGap.ToString();
        }

        private void rdbDays_CheckedChanged(object sender, EventArgs e)
        {
            // The designer starts txtDays disabled; setting rdbDays.Checked in Load raises this
            // event and enables the box only when days mode is selected.
            txtDays.Enabled = rdbDays.Checked;
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            if (rdbDays.Checked)
            {
                int days;
                // The check fails on empty or non-numeric text and on 0. MaxLength 3 caps the
                // value at 999, so "15" becomes a gap of 15 days.
                if (!int.TryParse(txtDays.Text.Trim(), out days) || days <= 0)
                {
                    getSettings.Message_Warning("Please enter the number of days between instalments.");
                    txtDays.Focus();
                    return;
                }
                // The gap is written only in days mode, so choosing monthly or quarterly leaves
                // the previous gap stored.
                getSettings.InstallmentGap = days;
                getSettings.installmentType = 2;
            }
            else
                getSettings.installmentType = rdbMonthly.Checked ? 0 : 1;
            // .Date removes the time of day, so the schedule starts at midnight of the chosen day.
            getSettings.dtStartDate = dtpStartDate.Value.Date;
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private GroupBox groupBox1;
        private RadioButton rdbMonthly;
        private RadioButton rdbQuarterly;
        private RadioButton rdbDays;
        private ClsNumbers txtDays;
        private Label label1;
        private DateTimePicker dtpStartDate;
        private ComButton btnOk;
        private ComButton btnCancel;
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
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.rdbMonthly = new System.Windows.Forms.RadioButton();
            this.rdbQuarterly = new System.Windows.Forms.RadioButton();
            this.rdbDays = new System.Windows.Forms.RadioButton();
            this.txtDays = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.dtpStartDate = new System.Windows.Forms.DateTimePicker();
            this.btnOk = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            this.groupBox1.Controls.Add(this.rdbMonthly);
            this.groupBox1.Controls.Add(this.rdbQuarterly);
            this.groupBox1.Controls.Add(this.rdbDays);
            this.groupBox1.Controls.Add(this.txtDays);
            this.groupBox1.Location = new System.Drawing.Point(12, 12);
            this.groupBox1.Size = new System.Drawing.Size(270, 100);
            this.groupBox1.Text = "Instalment Type";
            this.rdbMonthly.Location = new System.Drawing.Point(15, 20);
            this.rdbMonthly.Size = new System.Drawing.Size(100, 20);
            this.rdbMonthly.Text = "Monthly";
            this.rdbQuarterly.Location = new System.Drawing.Point(15, 45);
            this.rdbQuarterly.Size = new System.Drawing.Size(100, 20);
            this.rdbQuarterly.Text = "Quarterly";
            this.rdbDays.Location = new System.Drawing.Point(15, 70);
            this.rdbDays.Size = new System.Drawing.Size(120, 20);
            this.rdbDays.Text = "Every n days :";
            this.rdbDays.CheckedChanged += new System.EventHandler(this.rdbDays_CheckedChanged);
            this.txtDays.Enabled = false;
            this.txtDays.Location = new System.Drawing.Point(140, 69);
            this.txtDays.MaxLength = 3;
            this.txtDays.Name = "txtDays";
            this.txtDays.Size = new System.Drawing.Size(50, 20);
            this.label1.Location = new System.Drawing.Point(15, 125);
            this.label1.Size = new System.Drawing.Size(110, 13);
            this.label1.Text = "First Instalment Date :";
            this.dtpStartDate.Location = new System.Drawing.Point(140, 121);
            this.dtpStartDate.Name = "dtpStartDate";
            this.dtpStartDate.Size = new System.Drawing.Size(110, 20);
            this.btnOk.Location = new System.Drawing.Point(120, 160);
            this.btnOk.Size = new System.Drawing.Size(75, 23);
            this.btnOk.Text = "OK";
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            this.btnCancel.Location = new System.Drawing.Point(205, 160);
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            this.AcceptButton = this.btnOk;
            this.CancelButton = this.btnCancel;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(295, 198);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.dtpStartDate);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "setInstallments";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Set Instalments";
            this.Load += new System.EventHandler(this.setInstallments_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
