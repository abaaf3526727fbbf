/*
 * Signs a user in by looking up a Users row that matches the trimmed user name and the encrypted
 * password. The query uses OleDb parameters. On a match it copies the user's id, name, admin flag
 * and role into static getSettings fields and loads the role's permissions. It then closes with
 * DialogResult OK. A missing name or a failed match keeps the form open and moves the focus so the
 * user can retry.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// Signs a user in against the Users table (user name and encrypted password) and keeps the
    /// user, the role and its rights in getSettings.
    /// </summary>
    public partial class frmLogin : Form
    {
        PasswordEncrypt encrypt = new PasswordEncrypt();

        public frmLogin()
        {
            InitializeComponent();
        }

        private void btnLogin_Click(object sender, EventArgs e)
        {
            if (txtUserName.Text.Trim() == "")
            {
                getSettings.Message_Warning("Please enter user name.");
                txtUserName.Focus();
                return;
            }
            // This is called before the adapter reads DataManager.conn.
            DataManager.GetConnection();
            OleDbDataAdapter da = new OleDbDataAdapter("SELECT UserID, UserName, admin, Role_Id FROM Users WHERE UserName=? AND Password1=?", DataManager.conn);
            // OleDb binds the ? markers by position, so the parameters must be added in query
            // order. Their names do not matter.
            da.SelectCommand.Parameters.AddWithValue("@p0", txtUserName.Text.Trim());
            // The typed password is trimmed and encrypted, so Password1 has to hold the same
            // encrypted form for a match.
            da.SelectCommand.Parameters.AddWithValue("@p1", encrypt.encrypt(txtPassword.Text.Trim()));
            DataSet ds = new DataSet();
            da.Fill(ds, "Users");
            if (ds.Tables[0].Rows.Count == 0)
            {
                getSettings.Message_Warning("Invalid user name or password.");
                txtPassword.Clear();
                txtPassword.Focus();
                return;
            }
            // If several rows match, only the first is used.
            DataRow dr = ds.Tables[0].Rows[0];
            getSettings.currentuserID = Convert.ToInt32(dr["UserID"]);
            getSettings.currentUserName = dr["UserName"].ToString();
            // A null admin value counts as not admin, and a null Role_Id becomes 0.
            getSettings.isAdmin = dr["admin"] != DBNull.Value && Convert.ToBoolean(dr["admin"]);
            getSettings.currentRoleID = dr["Role_Id"] == DBNull.Value ? 0 : Convert.ToInt32(dr["Role_Id"]);
            getSettings.LoadUserPermissions();
            // The administrator holds every right from the start; a role's rights are set by each form it opens.
            getSettings.bIsView_UP = getSettings.bIsAdd_UP = getSettings.bIsEdit_UP = getSettings.bIsDelete_UP = getSettings.bIsPrint_UP = getSettings.isAdmin;
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // Returning Cancel lets the caller tell an abandoned login from a successful one.
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private Label label1;
        private Label label2;
        private clsAlphaNumTbx txtUserName;
        private TextBox txtPassword;
        private ComButton btnLogin;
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
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.txtUserName = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.txtPassword = new System.Windows.Forms.TextBox();
            this.btnLogin = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.SuspendLayout();
            this.label1.Location = new System.Drawing.Point(25, 28);
            this.label1.Size = new System.Drawing.Size(80, 13);
            this.label1.Text = "User Name :";
            this.txtUserName.Location = new System.Drawing.Point(110, 25);
            this.txtUserName.MaxLength = 50;
            this.txtUserName.Name = "txtUserName";
            this.txtUserName.Size = new System.Drawing.Size(150, 20);
            this.txtUserName.TabIndex = 0;
            this.label2.Location = new System.Drawing.Point(25, 60);
            this.label2.Size = new System.Drawing.Size(80, 13);
            this.label2.Text = "Password :";
            this.txtPassword.Location = new System.Drawing.Point(110, 57);
            this.txtPassword.MaxLength = 50;
            this.txtPassword.Name = "txtPassword";
            this.txtPassword.PasswordChar = '*';
            this.txtPassword.Size = new System.Drawing.Size(150, 20);
            this.txtPassword.TabIndex = 1;
            this.btnLogin.Location = new System.Drawing.Point(110, 95);
            this.btnLogin.Name = "btnLogin";
            this.btnLogin.Size = new System.Drawing.Size(70, 23);
            this.btnLogin.TabIndex = 2;
            this.btnLogin.Text = "Login";
            this.btnLogin.Click += new System.EventHandler(this.btnLogin_Click);
            this.btnCancel.Location = new System.Drawing.Point(190, 95);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(70, 23);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            this.AcceptButton = this.btnLogin;
            this.CancelButton = this.btnCancel;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(290, 140);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txtUserName);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.txtPassword);
            this.Controls.Add(this.btnLogin);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmLogin";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "CIMS Login";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
