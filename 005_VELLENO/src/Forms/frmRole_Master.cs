/*
 * A role-entry dialog: on load it fills a read-only grid with roles whose Status is 0, sorted by
 * name. Save trims the typed text, stops on a blank or an existing role, inserts a new Role_Master
 * row with every reminder flag off, then clears the box and reloads the grid.
 */
using System;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// Adds a role to Role_Master; its rights are then set in UserManagement.
    /// </summary>
    public partial class frmRole_Master : Form
    {
        clsGetData GetData = new clsGetData();
        clsID maxID = new clsID();
        DataSync dbsync = new DataSync();

        public frmRole_Master()
        {
            InitializeComponent();
        }

        private void frmRole_Master_Load(object sender, EventArgs e)
        {
            fillRoles();
        }

        private void fillRoles()
        {
            // Only rows with Status=0 are listed, so a role with another status is not shown here.
            DataSet ds = GetData.getInfo("SELECT Role AS [Role] FROM Role_Master WHERE Status=0 ORDER BY Role", "Role_Master");
            grdRoles.DataSource = ds.Tables[0];
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            // Trimming first means input of only spaces counts as blank.
            string role = txtRole.Text.Trim();
            if (role == "")
            {
                getSettings.Message_Warning("Please enter the role.");
                txtRole.Focus();
                return;
            }
            if (GetData.IsAlreadyExist("Role", "Role_Master", "Role=?", role))
            {
                getSettings.Message_Warning("This role is already exists.");
                txtRole.Focus();
                return;
            }
            object[] names = { "Role_Id", "Role", "UserId", "Status", "Predefined", "SetBackUpReminder", "StudentBirthdayReminder", "StaffBirthdayReminder", "EnquiryFollowupReminder", "DuePaymentReminder" };
            // Each value matches the name at the same position in the names array, so both arrays
            // must change together. The Id comes from maxID before the insert, and Status and
            // Predefined start at 0.
            object[] values = { maxID.MaxID("Role_Master", "Role_Id"), role, getSettings.currentuserID, 0, 0, false, false, false, false, false };
            // The message, clearing and refresh run only when SaveData returns 1; otherwise the
            // typed role stays in the box.
            if (dbsync.SaveData("Role_Master", names, values, 9) == 1)
            {
                getSettings.Message_Success_Info("Role saved successfully.");
                txtRole.Clear();
                fillRoles();
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private Label label1;
        private clsAlphaNumTbx txtRole;
        private ComButton btnSave;
        private ComButton btnClose;
        private ClsGridControl grdRoles;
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
            this.label1 = new System.Windows.Forms.Label();
            this.txtRole = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.grdRoles = new VELLENO.UserComponents.ClsGridControl(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.grdRoles)).BeginInit();
            this.SuspendLayout();
            this.label1.Location = new System.Drawing.Point(12, 15);
            this.label1.Size = new System.Drawing.Size(45, 13);
            this.label1.Text = "Role :";
            this.txtRole.Location = new System.Drawing.Point(60, 12);
            this.txtRole.MaxLength = 50;
            this.txtRole.Size = new System.Drawing.Size(160, 20);
            this.btnSave.Location = new System.Drawing.Point(230, 10);
            this.btnSave.Size = new System.Drawing.Size(60, 23);
            this.btnSave.Text = "Save";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            this.grdRoles.Location = new System.Drawing.Point(12, 42);
            this.grdRoles.ReadOnly = true;
            this.grdRoles.Size = new System.Drawing.Size(278, 180);
            this.btnClose.Location = new System.Drawing.Point(230, 230);
            this.btnClose.Size = new System.Drawing.Size(60, 23);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(302, 265);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txtRole);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.grdRoles);
            this.Controls.Add(this.btnClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "frmRole_Master";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Role Master";
            this.Load += new System.EventHandler(this.frmRole_Master_Load);
            ((System.ComponentModel.ISupportInitialize)(this.grdRoles)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
