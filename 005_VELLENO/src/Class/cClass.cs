using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;

namespace VELLENO.Class
{
    /// <summary>
    /// Work that several forms share: splitting fees and discounts over instalments, the rights
    /// of a role, the students for identity cards, the documents of a student and the searches
    /// of payments and enquiries.
    /// </summary>
    class cClass
    {
        clsGetData GetData = new clsGetData();
        DataSync dbsync = new DataSync();
        clsID maxID = new clsID();

        /// <summary>
        /// Splits an amount into iSubCount whole parts; the remainder goes to the last part
        /// (10 over 3 gives 3, 3, 4).
        /// </summary>
        public int[] getFeesDistribution(int iSubCount, int iAmount)
        {
            int[] list = new int[iSubCount];
            int iReminder;
            int iEach = Math.DivRem(iAmount, iSubCount, out iReminder);
            for (int i = 0; i < iSubCount - 1; i++)
                list[i] = iEach;
            list[iSubCount - 1] = iEach + iReminder;
            return list;
        }

        /// <summary>
        /// Gives a discount on every unpaid instalment of a payment: the remaining amount of the
        /// payment becomes iRemaining, and the discount is split over the unpaid instalments,
        /// each carrying its share in Discount. For a payment over several subjects the unpaid
        /// instalments of the student are taken.
        /// </summary>
        public bool DiscountOnAllInstallmentT(int iRemaining, int iDiscount, bool bMultiSubject, int iPayId, int iStudId, bool bUpdatePayment)
        {
            string sql = "SELECT InstID, InstallmentAmount FROM InstallmentDetails WHERE StudPay=0 AND " +
                (bMultiSubject ? "StudID=?" : "PayID=?") + " ORDER BY InstalmentNo";
            DataSet ds = GetData.getInfo(sql, "InstallmentDetails", bMultiSubject ? iStudId : iPayId);
            int count = ds.Tables[0].Rows.Count;
            if (count == 0)
                return false;
            if (bUpdatePayment)
            {
                object[] names = { "PayID", "RemainingAmount" };
                object[] values = { iPayId, iRemaining };
                if (dbsync.UpdateTable("PaymentDetails", names, values, 1) != 1)
                    return false;
            }
            int[] shares = getFeesDistribution(count, iDiscount);
            for (int i = 0; i < count; i++)
            {
                int amount = Convert.ToInt32(ds.Tables[0].Rows[i]["InstallmentAmount"]) - shares[i];
                object[] names = { "InstID", "InstallmentAmount", "Discount=Discount + " };
                object[] values = { ds.Tables[0].Rows[i]["InstID"], amount < 0 ? 0 : amount, shares[i] };
                if (dbsync.UpdateTable("InstallmentDetails", names, values, 2) != 1)
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Replaces the rights of a role (Role_Assign) with the rows of the grid of
        /// UserManagement: the module, and whether the role opens, views, adds, edits, deletes
        /// and prints in it.
        /// </summary>
        public void Insert_Role_Assign(DataGridView dgv, int iRoleId, bool bNew)
        {
            if (!bNew)
                dbsync.Myquery("DELETE FROM Role_Assign WHERE Role_Id=?", iRoleId);
            int id = maxID.MaxID("Role_Assign", "Role_Assign_Id");
            int saved = 0;
            object[] names = { "Role_Assign_Id", "Role_Id", "Module_Id", "IsModule", "IsView", "IsAdd", "IsEdit", "IsDelete", "IsPrint", "Status" };
            foreach (DataGridViewRow row in dgv.Rows)
            {
                bool isModule = Checked(row.Cells["IsModule"]);
                object[] values = { id++, iRoleId, Convert.ToInt32(row.Cells["Module_Id"].Value), isModule,
                    isModule && Checked(row.Cells["View"]), isModule && Checked(row.Cells["Add"]), isModule && Checked(row.Cells["Edit"]),
                    isModule && Checked(row.Cells["Delete"]), isModule && Checked(row.Cells["Print"]), 0 };
                saved += dbsync.SaveData("Role_Assign", names, values, 9);
            }
            if (saved == dgv.Rows.Count)
                getSettings.Message_Success_Info("Permissions " + (bNew ? "saved" : "updated") + " successfully.");
            else
                getSettings.Message_Error("Error in saving permissions.");
            if (iRoleId == getSettings.currentRoleID)
                getSettings.LoadUserPermissions();
        }

        /// <summary>A tick as the form counts it (Convert.ToBoolean): a role without rights lists its
        /// modules with the number False, whose ticked cells Mono formats as numbers.</summary>
        static bool Checked(DataGridViewCell cell)
        {
            object v = cell.FormattedValue;
            bool b;
            if (v is string)
                return bool.TryParse((string)v, out b) && b;
            return v != null && v != DBNull.Value && Convert.ToBoolean(v);
        }

        /// <summary>
        /// Lists registered students in the check list of the identity cards: one student
        /// (iWise 1), the students of a batch (2) or of a course (3), all of them when no id is
        /// chosen, joined in the dates when chkDate is ticked.
        /// </summary>
        public void Fill_StudentForICard(DataGridView dgv, int iWise, int iId, DateTimePicker dtpFrom, DateTimePicker dtpTo, CheckBox chkDate)
        {
            string sql = "SELECT sr.StudID, sr.RegistrationNumber, sr.FName, sr.MName, sr.LName FROM StudentReg sr WHERE sr.Reg=1";
            List<object> values = new List<object>();
            if (iId > 0 && iWise >= 1 && iWise <= 3)
            {
                if (iWise == 1)
                    sql += " AND sr.StudID=?";
                else if (iWise == 2)
                    sql += " AND sr.StudID IN (SELECT nStudentID FROM StudentBatch WHERE nBatchID=?)";
                else
                    sql += " AND sr.StudID IN (SELECT StudID FROM StudentCourse WHERE CourseID=?)";
                values.Add(iId);
            }
            if (chkDate.Checked)
            {
                sql += " AND sr.JoinDate BETWEEN ? AND ?";
                values.Add(dtpFrom.Value.Date);
                values.Add(dtpTo.Value.Date);
            }
            DataSet ds = GetData.getInfo(sql + " ORDER BY sr.FName, sr.LName", "StudentReg", values.ToArray());
            dgv.Rows.Clear();
            foreach (DataRow dr in ds.Tables[0].Rows)
                dgv.Rows.Add(false, (dr["FName"] + " " + dr["MName"] + " " + dr["LName"]).Replace("  ", " "), dr["StudID"], dr["RegistrationNumber"]);
        }

        /// <summary>
        /// Saves the documents listed in the attachment grid as the documents of the student
        /// (Attached_Documents), in place of those saved before.
        /// </summary>
        public bool Attached_Document_I(DataGridView dgv, int iStudId)
        {
            dbsync.Delete("Attached_Documents", "StudId", iStudId);
            int id = maxID.MaxID("Attached_Documents", "Attach_Id");
            object[] names = { "Attach_Id", "StudId", "Doc_Id", "SubmissionDate", "Image_Name", "Image_Document", "Image_Size" };
            foreach (DataGridViewRow row in dgv.Rows)
            {
                object[] values = { id++, iStudId, Convert.ToInt32(row.Cells["doc_id"].Value), Convert.ToDateTime(row.Cells["submissiondate"].Value).Date,
                    Convert.ToString(row.Cells["imagename"].Value), row.Cells["image"].Value as byte[], Convert.ToString(row.Cells["size"].Value) };
                if (dbsync.SaveData("Attached_Documents", names, values, 6) != 1)
                    return false;
            }
            return true;
        }

        /// <summary>
        /// The payments of a student (or of all when iStudId is 0) as the StudentPayment table of
        /// the report: the student's status (1 active, 2 inactive, 3 archived), an optional
        /// "BETWEEN #..# AND #..#" on the pay date and an optional registration number.
        /// </summary>
        public DataSet Fetch_PaymentDetails(int iStudId, int iStatus, string sDateCondition, string sRegNo)
        {
            string sql = "SELECT id.taxAmount AS TaxAmount, id.Discount, id.ChequeDate, (sr.FName & ' ' & sr.LName) AS StudentName, sr.RegistrationNumber AS RegNo, " +
                "sr.StudID AS StudId, id.InstID AS InstId, id.StudPay, id.InstallmentAmount AS D_Amount, sc.Name AS Subject, c.Name AS Course, id.ByCheque, id.ChequeNo, " +
                "id.BankName, id.PayDate, id.InstallmentDate, id.ReceiptNo, id.ProvReceipt " +
                "FROM ((((InstallmentDetails id INNER JOIN StudentReg sr ON sr.StudID=id.StudID) LEFT JOIN PaymentDetails pd ON pd.PayID=id.PayID) " +
                "LEFT JOIN SubjectCourse sc ON sc.CourseID=pd.CourseID) LEFT JOIN Course c ON c.CourseID=sc.Course) WHERE id.StudPay>0";
            List<object> values = new List<object>();
            if (iStudId > 0)
            {
                sql += " AND id.StudID=?";
                values.Add(iStudId);
            }
            if (iStatus > 0)
            {
                sql += " AND sr.StudStatus=?";
                values.Add(iStatus);
            }
            if (sDateCondition.Trim() != "")
                sql += " AND id.PayDate " + sDateCondition;
            if (sRegNo != "")
                values.Add(sRegNo);
            DataManager.GetConnection();
            OleDbDataAdapter da = new OleDbDataAdapter(sql + (sRegNo != "" ? " AND sr.RegistrationNumber=?" : "") + " ORDER BY id.PayDate", DataManager.conn);
            clsGetData.AddValues(da.SelectCommand, values.ToArray());
            DataSet ds = new DataSet();
            da.Fill(ds, "StudentPayment");
            return ds;
        }

        /// <summary>
        /// Enquiries for the follow-up search: by first and last name, by course or subject of
        /// the enquiry (iSearch 2), of the registration (3) or of either (1), by enquiry date, or
        /// the students of a reminder (sStudIds). Columns: StudID, name, contact, subjects and the
        /// date of the last call.
        /// </summary>
        public DataSet Fetch_EnquiryFollowup(string sFName, string sLName, int iCourseId, int iSubjectId, int iSearch, bool bDate, DateTime dtFrom, DateTime dtTo, string sStudIds)
        {
            string sql = "SELECT sr.StudID, (sr.FName & ' ' & sr.LName) AS Name, sr.Contact, '' AS Subjects, " +
                "(SELECT MAX(fd.CallDate) FROM FollowupDetails fd WHERE fd.StudID=sr.StudID) AS LastCall FROM StudentReg sr WHERE sr.Reg=0";
            DataManager.GetConnection();
            OleDbCommand cmd = new OleDbCommand("", DataManager.conn);
            if (!string.IsNullOrEmpty(sStudIds))
            {
                string[] ids = sStudIds.TrimEnd(',').Split(',');
                sql += " AND sr.StudID IN (" + string.Join(",", Array.ConvertAll(ids, id => "?")) + ")";
                foreach (string id in ids)
                    cmd.Parameters.AddWithValue("@p" + cmd.Parameters.Count, Convert.ToInt32(id));
            }
            if (sFName != "")
            {
                sql += " AND sr.FName LIKE ?";
                cmd.Parameters.AddWithValue("@p" + cmd.Parameters.Count, sFName + "%");
            }
            if (sLName != "")
            {
                sql += " AND sr.LName LIKE ?";
                cmd.Parameters.AddWithValue("@p" + cmd.Parameters.Count, sLName + "%");
            }
            string enqCourse = "sr.StudID IN (SELECT StudID FROM StudentEnquiryCourse WHERE CourseID=?)";
            string regCourse = "sr.StudID IN (SELECT StudID FROM StudentCourse WHERE CourseID=?)";
            string enqSubject = "sr.StudID IN (SELECT StudID FROM StudentEnquirySubject WHERE CourseID=?)";
            string regSubject = "sr.StudID IN (SELECT StudID FROM StudentSubject WHERE CourseID=?)";
            if (iCourseId > 0)
            {
                sql += " AND " + (iSearch == 2 ? enqCourse : iSearch == 3 ? regCourse : "(" + enqCourse + " OR " + regCourse + ")");
                for (int i = iSearch == 2 || iSearch == 3 ? 1 : 2; i > 0; i--)
                    cmd.Parameters.AddWithValue("@p" + cmd.Parameters.Count, iCourseId);
            }
            if (iSubjectId > 0)
            {
                sql += " AND " + (iSearch == 2 ? enqSubject : iSearch == 3 ? regSubject : "(" + enqSubject + " OR " + regSubject + ")");
                for (int i = iSearch == 2 || iSearch == 3 ? 1 : 2; i > 0; i--)
                    cmd.Parameters.AddWithValue("@p" + cmd.Parameters.Count, iSubjectId);
            }
            if (bDate)
            {
                sql += " AND sr.JoinDate BETWEEN ? AND ?";
                cmd.Parameters.AddWithValue("@p" + cmd.Parameters.Count, dtFrom.Date);
                cmd.Parameters.AddWithValue("@p" + cmd.Parameters.Count, dtTo.Date);
            }
            cmd.CommandText = sql;
            DataSet ds = new DataSet();
            new OleDbDataAdapter(cmd).Fill(ds, "StudentReg");
            DataTable dt = ds.Tables[0];
            dt.Columns["Subjects"].ReadOnly = false;
            dt.Columns["Subjects"].MaxLength = -1;
            foreach (DataRow dr in dt.Rows)
            {
                DataSet dsSub = GetData.getInfo("SELECT sc.Name FROM StudentEnquirySubject ses INNER JOIN SubjectCourse sc ON sc.CourseID=ses.CourseID WHERE ses.StudID=?", "Subjects", dr["StudID"]);
                string s = "";
                foreach (DataRow drs in dsSub.Tables[0].Rows)
                    s += drs["Name"] + ", ";
                dr["Subjects"] = s.TrimEnd(' ', ',');
            }
            return ds;
        }
    }
}
