/*
 * Asks for the administrator password and closes with DialogResult.OK only when the trimmed entry,
 * once encrypted, matches Password1 of the Users row with UserID 1. A mismatch shows a warning and
 * leaves the dialog open for another try.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace VELLENO.Forms
{
    public partial class Administrator : Form
    {
        Class.clsGetData GetData = new Class.clsGetData();
        public Administrator()
        {
            InitializeComponent();
        }

        private void btnGO_Click(object sender, EventArgs e)
        {
            string pass = txtAdminPass.Text.Trim();
            DataSet ds = new DataSet();
            // Single quotes in the encrypted text are doubled so they stay inside the SQL string
            // literal, and any returned row counts as a match.
            ds = GetData.getInfo("select * from Users where UserID=1 and Password1='" + new Class.PasswordEncrypt().encrypt(pass).Replace("'", "''") + "'", "Users");
            if (ds.Tables[0].Rows.Count > 0)
            {
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
            else
            {
                Class.getSettings.Message_Warning("Incorrect administrator password.");
            }
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
