using System;
using System.Data;
using System.Data.OleDb;

namespace VELLENO.Class
{
    /// <summary>
    /// Writes to CIMSDB.mdb over the shared DataManager connection. The arrays of SaveData and
    /// the UpdateTable methods run in step: names[i] is the column of values[i], and n is the
    /// index of the last pair written. Values go in as parameters. The properties hold one
    /// enquiry (funUpdateStudEnquiry) or one staff record (funUpdateTrainerReg).
    /// </summary>
    class DataSync
    {
        #region Enquiry record
        public int Stud_ID { get; set; }
        public string F_Name { get; set; }
        public string M_Name { get; set; }
        public string L_Name { get; set; }
        public int Gender { get; set; }
        public DateTime DOB { get; set; }
        public string Address { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Pincode { get; set; }
        public string Contact { get; set; }
        public string F_Mob { get; set; }
        public string M_Mob { get; set; }
        public string Home { get; set; }
        public string E_MailID { get; set; }
        public int College_ID { get; set; }
        public string Stream { get; set; }
        public string Class { get; set; }
        public DateTime Join_Date { get; set; }
        public string Reference { get; set; }
        public string Category { get; set; }
        public string Hear_From { get; set; }
        public string F_FName { get; set; }
        public string F_MName { get; set; }
        public string F_LName { get; set; }
        public string M_FName { get; set; }
        public string M_MName { get; set; }
        public string M_LName { get; set; }
        public string Remarks { get; set; }
        public byte[] Picture { get; set; }
        #endregion

        #region Staff record
        public int Trainer_ID { get; set; }
        public string T_FName { get; set; }
        public string T_MName { get; set; }
        public string T_LName { get; set; }
        public string T_Address { get; set; }
        public string T_City { get; set; }
        public DateTime T_DOJ { get; set; }
        public string T_Contact { get; set; }
        public string T_EMail { get; set; }
        public string T_Qualification { get; set; }
        public string T_Experience { get; set; }
        public string T_LastEmp { get; set; }
        public bool Teaching { get; set; }
        public string T_RegistrationNo { get; set; }
        public DateTime T_DOB { get; set; }
        public string T_Category { get; set; }
        public byte[] T_Picture { get; set; }
        #endregion

        private OleDbCommand NewCommand(string sql)
        {
            DataManager.GetConnection();
            OleDbCommand cmd = new OleDbCommand(sql, DataManager.conn);
            cmd.CommandType = CommandType.Text;
            return cmd;
        }

        private static void AddParameter(OleDbCommand cmd, object value)
        {
            OleDbParameter p = cmd.Parameters.AddWithValue("@p" + cmd.Parameters.Count, value ?? DBNull.Value);
            if (value is byte[])
                p.OleDbType = OleDbType.Binary;
            else if (value == null || value == DBNull.Value)
                p.OleDbType = OleDbType.Binary;
        }

        /// <summary>
        /// "col" gives "col=?"; a name that ends in an operator, such as "Discount=Discount + ",
        /// takes the value after it.
        /// </summary>
        private static string Assignment(object name)
        {
            string s = Convert.ToString(name).TrimEnd();
            if (s.EndsWith("+") || s.EndsWith("-") || s.EndsWith("="))
                return s + " ?";
            return s + "=?";
        }

        /// <summary>
        /// The key of an update. A name that is no column, as "1" in Configuration's ("1"="1"),
        /// compares as a number.
        /// </summary>
        private static void AddKey(OleDbCommand cmd, ref string sql, object name, object value)
        {
            string s = Convert.ToString(name).Trim();
            sql += s + "=?";
            long num;
            if (s.Length > 0 && char.IsDigit(s[0]) && long.TryParse(Convert.ToString(value), out num))
                AddParameter(cmd, num);
            else
                AddParameter(cmd, value);
        }

        private static int Execute(OleDbCommand cmd)
        {
            try
            {
                return cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                getSettings.Message_Error(ex.Message);
                return 0;
            }
        }

        /// <summary>Runs one statement of the caller's, its ? marks taking the values; returns the rows it touched.</summary>
        public int Myquery(string sql, params object[] values)
        {
            OleDbCommand cmd = NewCommand(sql);
            foreach (object value in values)
                AddParameter(cmd, value);
            return Execute(cmd);
        }

        /// <summary>Runs one DELETE of the caller's; returns the rows it removed.</summary>
        public int deleteQuery(string sql)
        {
            return Execute(NewCommand(sql));
        }

        /// <summary>Inserts names[0..n] = values[0..n] into the table.</summary>
        public int SaveData(string table, object[] names, object[] values, int n)
        {
            string cols = "", marks = "";
            OleDbCommand cmd = NewCommand("");
            for (int i = 0; i <= n; i++)
            {
                cols += (i > 0 ? "," : "") + names[i];
                marks += (i > 0 ? "," : "") + "?";
                AddParameter(cmd, values[i]);
            }
            cmd.CommandText = "INSERT INTO [" + table + "] (" + cols + ") VALUES (" + marks + ")";
            return Execute(cmd);
        }

        /// <summary>Sets names[1..n] = values[1..n] on the rows where names[0] = values[0].</summary>
        public int UpdateTable(string table, object[] names, object[] values, int n)
        {
            return Update(table, names, values, n, 1);
        }

        /// <summary>As UpdateTable, with the first two pairs as the key.</summary>
        public int UpdateTable1(string table, object[] names, object[] values, int n)
        {
            return Update(table, names, values, n, 2);
        }

        private int Update(string table, object[] names, object[] values, int n, int keys)
        {
            OleDbCommand cmd = NewCommand("");
            string sql = "UPDATE [" + table + "] SET ";
            for (int i = keys; i <= n; i++)
            {
                sql += (i > keys ? "," : "") + Assignment(names[i]);
                AddParameter(cmd, values[i]);
            }
            sql += " WHERE ";
            for (int i = 0; i < keys; i++)
            {
                if (i > 0)
                    sql += " AND ";
                AddKey(cmd, ref sql, names[i], values[i]);
            }
            cmd.CommandText = sql;
            return Execute(cmd);
        }

        /// <summary>
        /// The statement of UpdateTable as text, for a form that hands it to another to run later
        /// through Myquery. Values are written as Jet literals.
        /// </summary>
        public string UpdateTable_Query(string table, object[] names, object[] values, int n)
        {
            string sql = "UPDATE [" + table + "] SET ";
            for (int i = 1; i <= n; i++)
                sql += (i > 1 ? "," : "") + Assignment(names[i]).Replace("?", Literal(values[i]));
            return sql + " WHERE " + names[0] + "=" + Literal(values[0]);
        }

        private static string Literal(object value)
        {
            if (value == null || value == DBNull.Value)
                return "NULL";
            if (value is DateTime)
                return "#" + getSettings.get_set_Date_MMddyyyy((DateTime)value) + "#";
            if (value is bool)
                return (bool)value ? "True" : "False";
            double d;
            string s = Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture);
            if (!(value is string) && double.TryParse(s, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, out d))
                return s;
            return "'" + s.Replace("'", "''") + "'";
        }

        /// <summary>Deletes the rows of the table whose column equals the id.</summary>
        public int Delete(string table, string column, long id)
        {
            OleDbCommand cmd = NewCommand("DELETE FROM [" + table + "] WHERE " + column + "=?");
            AddParameter(cmd, id);
            return Execute(cmd);
        }

        /// <summary>Deletes the rows where fields[i] (operator i) values[i] for i up to n, joined by AND.</summary>
        public int Delete(string table, object[] fields, object[] values, object[] operators, int n)
        {
            OleDbCommand cmd = NewCommand("");
            string sql = "DELETE FROM [" + table + "] WHERE ";
            for (int i = 0; i <= n; i++)
            {
                sql += (i > 0 ? " AND " : "") + fields[i] + " " + operators[i] + " ?";
                AddParameter(cmd, values[i]);
            }
            cmd.CommandText = sql;
            return Execute(cmd);
        }

        private int DeleteWhere(string sql, string id)
        {
            OleDbCommand cmd = NewCommand(sql);
            AddParameter(cmd, Convert.ToInt32(id));
            return Execute(cmd);
        }

        /// <summary>
        /// Deletes a subject (SubjectCourse.CourseID) with what hangs on it: its batches with their
        /// days, students, tests and attendance, the payments made for it and the links of students
        /// and enquiries to it. Returns 1 when the subject was deleted.
        /// </summary>
        public int deletesubject(string subjectId)
        {
            const string batches = "(SELECT nBatchID FROM Batch WHERE nCourseID=?)";
            DeleteWhere("DELETE FROM TestResults WHERE TestID IN (SELECT TestID FROM Tests WHERE BatchID IN " + batches + ")", subjectId);
            DeleteWhere("DELETE FROM Tests WHERE BatchID IN " + batches, subjectId);
            DeleteWhere("DELETE FROM AttendanceTransaction WHERE AttendanceID IN (SELECT AttendanceID FROM AttendanceMaster WHERE BatchID IN " + batches + ")", subjectId);
            DeleteWhere("DELETE FROM AttendanceMaster WHERE BatchID IN " + batches, subjectId);
            DeleteWhere("DELETE FROM StudentBatch WHERE nBatchID IN " + batches, subjectId);
            DeleteWhere("DELETE FROM BatchDays WHERE dBatchID IN " + batches, subjectId);
            DeleteWhere("DELETE FROM SalaryType WHERE BatchID IN " + batches, subjectId);
            DeleteWhere("DELETE FROM Batch WHERE nCourseID=?", subjectId);
            DeleteWhere("DELETE FROM SubjectWisePaymentDistrinbution WHERE SubjectID=?", subjectId);
            DeleteWhere("DELETE FROM InstallmentDetails WHERE PayID IN (SELECT PayID FROM PaymentDetails WHERE CourseID=?)", subjectId);
            DeleteWhere("DELETE FROM PaymentDetails WHERE CourseID=?", subjectId);
            DeleteWhere("DELETE FROM StudentSubject WHERE CourseID=?", subjectId);
            DeleteWhere("DELETE FROM StudentEnquirySubject WHERE CourseID=?", subjectId);
            return DeleteWhere("DELETE FROM SubjectCourse WHERE CourseID=?", subjectId) > 0 ? 1 : 0;
        }

        /// <summary>Deletes a course with its subjects (deletesubject) and the links to it.</summary>
        public int deletecourse(string courseId)
        {
            clsGetData GetData = new clsGetData();
            DataSet ds = GetData.getInfo("SELECT CourseID FROM SubjectCourse WHERE Course=?", "SubjectCourse", Convert.ToInt32(courseId));
            foreach (DataRow dr in ds.Tables[0].Rows)
                deletesubject(dr["CourseID"].ToString());
            DeleteWhere("DELETE FROM StudentCourse WHERE CourseID=?", courseId);
            DeleteWhere("DELETE FROM StudentEnquiryCourse WHERE CourseID=?", courseId);
            DeleteWhere("DELETE FROM StudentInterestedCourse WHERE CourseID=?", courseId);
            return DeleteWhere("DELETE FROM Course WHERE CourseID=?", courseId) > 0 ? 1 : 0;
        }

        /// <summary>Deletes an enquiry (a StudentReg row not registered) with its courses, subjects and calls.</summary>
        public int deleteenquiry(string studId)
        {
            DeleteWhere("DELETE FROM StudentEnquiryCourse WHERE StudID=?", studId);
            DeleteWhere("DELETE FROM StudentEnquirySubject WHERE StudID=?", studId);
            DeleteWhere("DELETE FROM StudentInterestedCourse WHERE StudID=?", studId);
            DeleteWhere("DELETE FROM FollowupDetails WHERE StudID=?", studId);
            return DeleteWhere("DELETE FROM StudentReg WHERE Reg=0 AND StudID=?", studId);
        }

        /// <summary>Writes the enquiry held in the properties over its StudentReg row.</summary>
        public int funUpdateStudEnquiry()
        {
            OleDbCommand cmd = NewCommand("UPDATE StudentReg SET FName=?,MName=?,LName=?,Gender=?,DOB=?,Address=?,City=?,Contact=?,FMob=?,MMob=?,Home=?,EMailID=?," +
                "CollegeID=?,Stream=?,Class=?,JoinDate=?,Reference=?,Picture=?,Category=?,HearFrom=?,F_FName=?,F_MName=?,F_LName=?,M_FName=?,M_MName=?,M_LName=?," +
                "State=?,Pincode=?,Remarks=? WHERE StudID=?");
            object[] values = { F_Name, M_Name, L_Name, Gender, DOB, Address, City, Contact, F_Mob, M_Mob, Home, E_MailID,
                College_ID, Stream, Class, Join_Date, Reference, Picture, Category, Hear_From, F_FName, F_MName, F_LName, M_FName, M_MName, M_LName,
                State, Pincode, Remarks, Stud_ID };
            foreach (object v in values)
                AddParameter(cmd, v);
            return Execute(cmd);
        }

        /// <summary>Writes the staff record held in the properties over its TrainerDetails row.</summary>
        public int funUpdateTrainerReg()
        {
            OleDbCommand cmd = NewCommand("UPDATE TrainerDetails SET F_Name=?,M_Name=?,L_Name=?,Address=?,City=?,DOJ=?,Contact=?,EMail=?,Qualification=?,Experience=?," +
                "LastEmp=?,TrainerPic=?,Teaching=?,RegistrationNo=?,DOB=?,Category=?,Remarks=? WHERE TrainerID=?");
            object[] values = { T_FName, T_MName, T_LName, T_Address, T_City, T_DOJ, T_Contact, T_EMail, T_Qualification, T_Experience,
                T_LastEmp, T_Picture, Teaching, T_RegistrationNo, T_DOB, T_Category, Remarks, Trainer_ID };
            foreach (object v in values)
                AddParameter(cmd, v);
            return Execute(cmd);
        }
    }
}
