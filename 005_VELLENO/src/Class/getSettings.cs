using System;
using System.Data;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;

namespace VELLENO.Class
{
    /// <summary>
    /// Session and configuration state shared by every form: the messages, the date format, the
    /// rights of the signed-in user on the form being opened, the receipt counter and the values
    /// of the single Configuration row.
    /// </summary>
    class getSettings
    {
        #region Messages
        const string Caption = "CIMS";

        public static void Message_Warning(string msg)
        {
            MessageBox.Show(msg, Caption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        public static void Message_Error(string msg)
        {
            MessageBox.Show(msg, Caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        public static void Message_Success_Info(string msg)
        {
            MessageBox.Show(msg, Caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        public static DialogResult Message_Confirmation(string msg)
        {
            return MessageBox.Show(msg, Caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
        }

        public static DialogResult Message_WarningConfirmation(string msg)
        {
            return MessageBox.Show(msg, Caption, MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Tells the user that the role lacks the named right ("Add", "Edit", "Delete", "Print"...).
        /// </summary>
        public static void Message_UserPermission(string right)
        {
            MessageBox.Show("You do not have permission to " + right + ".\nPlease contact the administrator.", Caption, MessageBoxButtons.OK, MessageBoxIcon.Stop);
        }
        #endregion

        #region Dates
        /// <summary>Display format of dates; Configuration.DateFormat replaces it at start.</summary>
        public static string s_sDateFormat = "dd/MM/yyyy";

        /// <summary>Start of the schedule of instalments, set by setInstallments.</summary>
        public static DateTime dtStartDate = DateTime.Now.Date;
        /// <summary>0: monthly, 1: quarterly, otherwise every InstallmentGap days (setInstallments).</summary>
        public static int installmentType = 0;
        public static int InstallmentGap = 30;

        /// <summary>The financial year of Configuration.FinancialYear ("2023-2024"): April to March.</summary>
        public static DateTime dtFrom = new DateTime(DateTime.Now.Year, 4, 1);
        public static DateTime dtTo = new DateTime(DateTime.Now.Year + 1, 3, 31);

        /// <summary>A date as Jet reads it between # signs: month first, whatever the culture.</summary>
        public static string get_set_Date_MMddyyyy(DateTime dt)
        {
            return dt.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture);
        }

        /// <summary>The date as an en-US calendar date, for parameters of type Date.</summary>
        public static DateTime getDate_en_us(DateTime dt)
        {
            return DateTime.Parse(dt.ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture), new CultureInfo("en-US"));
        }
        #endregion

        #region User and rights
        public static int currentuserID = 0;
        public static string currentUserName = "";
        public static int currentRoleID = 0;
        public static bool isAdmin = false;

        public static bool bIsView_UP = false;
        public static bool bIsAdd_UP = false;
        public static bool bIsEdit_UP = false;
        public static bool bIsDelete_UP = false;
        public static bool bIsPrint_UP = false;

        /// <summary>The rights of the current role on every module (Module_Master.Name, IsView, IsAdd, IsEdit, IsDelete, IsPrint).</summary>
        public static DataTable dtUserPermission_DML = new DataTable("Role_Assign");

        /// <summary>Reads the rights of the signed-in user's role and keeps them for UserPermission.</summary>
        public static void LoadUserPermissions()
        {
            clsGetData GetData = new clsGetData();
            DataSet ds = GetData.getInfo("SELECT mm.Module_Id, mm.[Module], mm.[Name], ra.IsModule, ra.IsView, ra.IsAdd, ra.IsEdit, ra.IsDelete, ra.IsPrint FROM Module_Master mm INNER JOIN Role_Assign ra ON ra.Module_Id=mm.Module_Id WHERE ra.Status=0 AND ra.Role_Id=?", "Role_Assign", currentRoleID);
            dtUserPermission_DML = ds.Tables[0];
        }

        /// <summary>
        /// Sets the bIs*_UP flags for the module a form belongs to (Module_Master.Module_Id). The
        /// administrator holds every right.
        /// </summary>
        public static void UserPermission(int formId)
        {
            if (isAdmin)
            {
                bIsView_UP = bIsAdd_UP = bIsEdit_UP = bIsDelete_UP = bIsPrint_UP = true;
                return;
            }
            bIsView_UP = bIsAdd_UP = bIsEdit_UP = bIsDelete_UP = bIsPrint_UP = false;
            foreach (DataRow dr in dtUserPermission_DML.Select("Module_Id=" + formId))
            {
                bIsView_UP = IsTrue(dr["IsView"]);
                bIsAdd_UP = IsTrue(dr["IsAdd"]);
                bIsEdit_UP = IsTrue(dr["IsEdit"]);
                bIsDelete_UP = IsTrue(dr["IsDelete"]);
                bIsPrint_UP = IsTrue(dr["IsPrint"]);
            }
        }

        /// <summary>Whether the role may open the module at all (Role_Assign.IsModule).</summary>
        public static bool HasModule(int formId)
        {
            if (isAdmin)
                return true;
            foreach (DataRow dr in dtUserPermission_DML.Select("Module_Id=" + formId))
                return IsTrue(dr["IsModule"]);
            return false;
        }

        static bool IsTrue(object o)
        {
            return o != DBNull.Value && o != null && Convert.ToBoolean(o);
        }
        #endregion

        #region Configuration
        /// <summary>The version of the program; its first two parts name the database folder.</summary>
        public static string[] ver = typeof(getSettings).Assembly.GetName().Version.ToString().Split('.');

        public static DataSet dsConfig = new DataSet();
        public static string stax = "0";
        public static int currentReceiptNo = 0;
        public static bool studentDeleteStatus = false;
        public static bool courseDeleteStatus = false;

        /// <summary>Loads the Configuration row into the values above.</summary>
        public static void LoadConfiguration()
        {
            clsGetData GetData = new clsGetData();
            dsConfig = GetData.GetDataAsOut("Configuration");
            if (dsConfig.Tables.Count == 0 || dsConfig.Tables[0].Rows.Count == 0)
                return;
            DataRow dr = dsConfig.Tables[0].Rows[0];
            stax = dr["Tax"].ToString() == "" ? "0" : dr["Tax"].ToString();
            if (dr["DateFormat"].ToString().Trim() != "")
                s_sDateFormat = dr["DateFormat"].ToString().Trim();
            studentDeleteStatus = IsTrue(dr["StudentDeleteStatus"]);
            courseDeleteStatus = IsTrue(dr["CourseDeleteStatus"]);
            string[] years = dr["FinancialYear"].ToString().Split('-');
            int from, to;
            if (years.Length == 2 && int.TryParse(years[0], out from) && int.TryParse(years[1], out to))
            {
                dtFrom = new DateTime(from, 4, 1);
                dtTo = new DateTime(to, 3, 31);
            }
            currentReceiptNo = dr["CurrentReceiptNo"].ToString() == "" ? 1 : Convert.ToInt32(dr["CurrentReceiptNo"]);
        }

        /// <summary>
        /// The number of the next receipt: the financial year and Configuration.CurrentReceiptNo,
        /// which the caller moves on once the payment is saved.
        /// </summary>
        public static string getReceiptNo()
        {
            clsGetData GetData = new clsGetData();
            DataSet ds = GetData.getInfo("SELECT FinancialYear, CurrentReceiptNo FROM Configuration", "Configuration");
            string year = "";
            currentReceiptNo = 1;
            if (ds.Tables[0].Rows.Count > 0)
            {
                year = ds.Tables[0].Rows[0]["FinancialYear"].ToString();
                if (ds.Tables[0].Rows[0]["CurrentReceiptNo"].ToString() != "")
                    currentReceiptNo = Convert.ToInt32(ds.Tables[0].Rows[0]["CurrentReceiptNo"]);
            }
            return (year == "" ? "" : year + "/") + currentReceiptNo;
        }
        #endregion

        /// <summary>
        /// Paints the grid through a back buffer, so that text of scrolled cells is not drawn
        /// over the old text.
        /// </summary>
        public static void AvoidOverWriteOnGrid(DataGridView grid)
        {
            PropertyInfo pi = typeof(DataGridView).GetProperty("DoubleBuffered", BindingFlags.Instance | BindingFlags.NonPublic);
            pi.SetValue(grid, true, null);
        }
    }
}
