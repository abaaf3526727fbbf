/*
 * Lists the enquiries whose call-back falls on one day, opening on today and stepping one day back
 * or forward per click. The hidden date picker holds the day being shown. Each button moves it and
 * then calls getFollowupDetails, which requeries the grid and sets the heading to match.
 */
using System;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// The enquiry follow-up reminder: the enquiries whose call-back falls on the chosen day
    /// (FollowupDetails.CallBackDateTime), today first, with the previous and next days a click
    /// away.
    /// </summary>
    public partial class Follow_Up : Form
    {
        private DataSet ds = new DataSet();
        clsGetData GetData = new clsGetData();

        public Follow_Up(DataSet ds1)
        {
            ds = ds1;
            InitializeComponent();
        }

        private void Follow_Up_Load(object sender, EventArgs e)
        {
            // The day must be set before the query, which reads its date from the picker.
            dtpDate.Value = DateTime.Now.Date;
            getFollowupDetails();
        }

        private void getFollowupDetails()
        {
            // DateValue drops the time of CallBackDateTime, so every call-back on the day matches,
            // while ORDER BY still sorts them by their time.
            string sql = "SELECT (sr.FName & ' ' & sr.LName) AS [Student Name], sr.Contact, fd.CallBackDateTime AS [Call Back], fd.Remarks " +
                "FROM FollowupDetails fd INNER JOIN StudentReg sr ON sr.StudID=fd.StudID WHERE DateValue(fd.CallBackDateTime)=? ORDER BY fd.CallBackDateTime";
            ds = GetData.getInfo(sql, "FollowupDetails", dtpDate.Value.Date);
            grdFollowup.DataSource = ds.Tables[0];
            // Any other day is named by day and month; the 5th of March, for example, gives "05
            // March's Call Backs".
            if (dtpDate.Value.Date == DateTime.Now.Date)
                lblHeading.Text = "Today's Call Backs";
            else
                lblHeading.Text = dtpDate.Value.Date.ToString("dd MMMM") + "'s Call Backs";
        }

        private void btnBack_Click(object sender, EventArgs e)
        {
            // Steps from the shown day, not from today, so repeated clicks walk further back.
            dtpDate.Value = dtpDate.Value.Date.AddDays(-1);
            getFollowupDetails();
        }

        private void btnNext_Click(object sender, EventArgs e)
        {
            dtpDate.Value = dtpDate.Value.Date.AddDays(1);
            getFollowupDetails();
        }

        private void btnToday_Click(object sender, EventArgs e)
        {
            dtpDate.Value = DateTime.Now.Date;
            getFollowupDetails();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private Label lblHeading;
        private DateTimePicker dtpDate;
        private ClsGridControl grdFollowup;
        private ComButton btnBack;
        private ComButton btnToday;
        private ComButton btnNext;
        private ComButton btnClose;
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
            this.lblHeading = new System.Windows.Forms.Label();
            this.dtpDate = new System.Windows.Forms.DateTimePicker();
            this.grdFollowup = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.btnBack = new VELLENO.UserComponents.ComButton(this.components);
            this.btnToday = new VELLENO.UserComponents.ComButton(this.components);
            this.btnNext = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.grdFollowup)).BeginInit();
            this.SuspendLayout();
            this.lblHeading.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold);
            this.lblHeading.Location = new System.Drawing.Point(12, 10);
            this.lblHeading.Size = new System.Drawing.Size(300, 20);
            this.dtpDate.Location = new System.Drawing.Point(420, 8);
            this.dtpDate.Size = new System.Drawing.Size(110, 20);
            this.dtpDate.Visible = false;
            this.grdFollowup.AllowUserToAddRows = false;
            this.grdFollowup.AllowUserToDeleteRows = false;
            this.grdFollowup.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.grdFollowup.Location = new System.Drawing.Point(12, 35);
            this.grdFollowup.Name = "grdFollowup";
            this.grdFollowup.ReadOnly = true;
            this.grdFollowup.Size = new System.Drawing.Size(520, 250);
            this.btnBack.Location = new System.Drawing.Point(12, 295);
            this.btnBack.Size = new System.Drawing.Size(75, 23);
            this.btnBack.Text = "<< Back";
            this.btnBack.Click += new System.EventHandler(this.btnBack_Click);
            this.btnToday.Location = new System.Drawing.Point(93, 295);
            this.btnToday.Size = new System.Drawing.Size(75, 23);
            this.btnToday.Text = "Today";
            this.btnToday.Click += new System.EventHandler(this.btnToday_Click);
            this.btnNext.Location = new System.Drawing.Point(174, 295);
            this.btnNext.Size = new System.Drawing.Size(75, 23);
            this.btnNext.Text = "Next >>";
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            this.btnClose.Location = new System.Drawing.Point(457, 295);
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(545, 330);
            this.Controls.Add(this.lblHeading);
            this.Controls.Add(this.dtpDate);
            this.Controls.Add(this.grdFollowup);
            this.Controls.Add(this.btnBack);
            this.Controls.Add(this.btnToday);
            this.Controls.Add(this.btnNext);
            this.Controls.Add(this.btnClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Follow_Up";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Follow-up Reminder";
            this.Load += new System.EventHandler(this.Follow_Up_Load);
            ((System.ComponentModel.ISupportInitialize)(this.grdFollowup)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
