namespace VELLENO.Reports.RptReports {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class myDataSet : global::System.Data.DataSet {
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class tblDateWiseOutstandingRow : global::System.Data.DataRow {
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string EnrollmentNo {
                get {
                    try {
                        return ((string)(this[this.tabletblDateWiseOutstanding.EnrollmentNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EnrollmentNo\' in table \'tblDateWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWiseOutstanding.EnrollmentNoColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CourseName {
                get {
                    try {
                        return ((string)(this[this.tabletblDateWiseOutstanding.CourseNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CourseName\' in table \'tblDateWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWiseOutstanding.CourseNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string subjectname {
                get {
                    try {
                        return ((string)(this[this.tabletblDateWiseOutstanding.subjectnameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'subjectname\' in table \'tblDateWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWiseOutstanding.subjectnameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime InstallmentDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tabletblDateWiseOutstanding.InstallmentDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstallmentDate\' in table \'tblDateWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWiseOutstanding.InstallmentDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Phone {
                get {
                    try {
                        return ((string)(this[this.tabletblDateWiseOutstanding.PhoneColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Phone\' in table \'tblDateWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWiseOutstanding.PhoneColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int InstallmentAmount {
                get {
                    try {
                        return ((int)(this[this.tabletblDateWiseOutstanding.InstallmentAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstallmentAmount\' in table \'tblDateWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWiseOutstanding.InstallmentAmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudentNameNull() {
                return this.IsNull(this.tabletblDateWiseOutstanding.StudentNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudentNameNull() {
                this[this.tabletblDateWiseOutstanding.StudentNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEnrollmentNoNull() {
                return this.IsNull(this.tabletblDateWiseOutstanding.EnrollmentNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEnrollmentNoNull() {
                this[this.tabletblDateWiseOutstanding.EnrollmentNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCourseNameNull() {
                return this.IsNull(this.tabletblDateWiseOutstanding.CourseNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCourseNameNull() {
                this[this.tabletblDateWiseOutstanding.CourseNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IssubjectnameNull() {
                return this.IsNull(this.tabletblDateWiseOutstanding.subjectnameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetsubjectnameNull() {
                this[this.tabletblDateWiseOutstanding.subjectnameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstallmentDateNull() {
                return this.IsNull(this.tabletblDateWiseOutstanding.InstallmentDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstallmentDateNull() {
                this[this.tabletblDateWiseOutstanding.InstallmentDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPhoneNull() {
                return this.IsNull(this.tabletblDateWiseOutstanding.PhoneColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPhoneNull() {
                this[this.tabletblDateWiseOutstanding.PhoneColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstallmentAmountNull() {
                return this.IsNull(this.tabletblDateWiseOutstanding.InstallmentAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstallmentAmountNull() {
                this[this.tabletblDateWiseOutstanding.InstallmentAmountColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class tblBatchWiseOutstandingRow : global::System.Data.DataRow {
            private tblBatchWiseOutstandingDataTable tabletblBatchWiseOutstanding;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal tblBatchWiseOutstandingRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tabletblBatchWiseOutstanding = ((tblBatchWiseOutstandingDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string StudentName {
                get {
                    try {
                        return ((string)(this[this.tabletblBatchWiseOutstanding.StudentNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudentName\' in table \'tblBatchWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblBatchWiseOutstanding.StudentNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string EnrollmentNo {
                get {
                    try {
                        return ((string)(this[this.tabletblBatchWiseOutstanding.EnrollmentNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EnrollmentNo\' in table \'tblBatchWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblBatchWiseOutstanding.EnrollmentNoColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CourseName {
                get {
                    try {
                        return ((string)(this[this.tabletblBatchWiseOutstanding.CourseNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CourseName\' in table \'tblBatchWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblBatchWiseOutstanding.CourseNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BatchName {
                get {
                    try {
                        return ((string)(this[this.tabletblBatchWiseOutstanding.BatchNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BatchName\' in table \'tblBatchWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblBatchWiseOutstanding.BatchNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Phone {
                get {
                    try {
                        return ((string)(this[this.tabletblBatchWiseOutstanding.PhoneColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Phone\' in table \'tblBatchWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblBatchWiseOutstanding.PhoneColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int InstallmentAmount {
                get {
                    try {
                        return ((int)(this[this.tabletblBatchWiseOutstanding.InstallmentAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstallmentAmount\' in table \'tblBatchWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblBatchWiseOutstanding.InstallmentAmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime InstallmentDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tabletblBatchWiseOutstanding.InstallmentDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstallmentDate\' in table \'tblBatchWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblBatchWiseOutstanding.InstallmentDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string RegistrationNumber {
                get {
                    try {
                        return ((string)(this[this.tabletblBatchWiseOutstanding.RegistrationNumberColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegistrationNumber\' in table \'tblBatchWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblBatchWiseOutstanding.RegistrationNumberColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudentNameNull() {
                return this.IsNull(this.tabletblBatchWiseOutstanding.StudentNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudentNameNull() {
                this[this.tabletblBatchWiseOutstanding.StudentNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEnrollmentNoNull() {
                return this.IsNull(this.tabletblBatchWiseOutstanding.EnrollmentNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEnrollmentNoNull() {
                this[this.tabletblBatchWiseOutstanding.EnrollmentNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCourseNameNull() {
                return this.IsNull(this.tabletblBatchWiseOutstanding.CourseNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCourseNameNull() {
                this[this.tabletblBatchWiseOutstanding.CourseNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBatchNameNull() {
                return this.IsNull(this.tabletblBatchWiseOutstanding.BatchNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBatchNameNull() {
                this[this.tabletblBatchWiseOutstanding.BatchNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPhoneNull() {
                return this.IsNull(this.tabletblBatchWiseOutstanding.PhoneColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPhoneNull() {
                this[this.tabletblBatchWiseOutstanding.PhoneColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstallmentAmountNull() {
                return this.IsNull(this.tabletblBatchWiseOutstanding.InstallmentAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstallmentAmountNull() {
                this[this.tabletblBatchWiseOutstanding.InstallmentAmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstallmentDateNull() {
                return this.IsNull(this.tabletblBatchWiseOutstanding.InstallmentDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstallmentDateNull() {
                this[this.tabletblBatchWiseOutstanding.InstallmentDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRegistrationNumberNull() {
                return this.IsNull(this.tabletblBatchWiseOutstanding.RegistrationNumberColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRegistrationNumberNull() {
                this[this.tabletblBatchWiseOutstanding.RegistrationNumberColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class studentpresentyRow : global::System.Data.DataRow {
            private studentpresentyDataTable tablestudentpresenty;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal studentpresentyRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tablestudentpresenty = ((studentpresentyDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int AttendanceID {
                get {
                    try {
                        return ((int)(this[this.tablestudentpresenty.AttendanceIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AttendanceID\' in table \'studentpresenty\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablestudentpresenty.AttendanceIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime PDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tablestudentpresenty.PDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PDate\' in table \'studentpresenty\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablestudentpresenty.PDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Status {
                get {
                    try {
                        return ((string)(this[this.tablestudentpresenty.StatusColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Status\' in table \'studentpresenty\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablestudentpresenty.StatusColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAttendanceIDNull() {
                return this.IsNull(this.tablestudentpresenty.AttendanceIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAttendanceIDNull() {
                this[this.tablestudentpresenty.AttendanceIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPDateNull() {
                return this.IsNull(this.tablestudentpresenty.PDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPDateNull() {
                this[this.tablestudentpresenty.PDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStatusNull() {
                return this.IsNull(this.tablestudentpresenty.StatusColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStatusNull() {
                this[this.tablestudentpresenty.StatusColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class StudentSubjectRow : global::System.Data.DataRow {
            private StudentSubjectDataTable tableStudentSubject;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal StudentSubjectRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStudentSubject = ((StudentSubjectDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableStudentSubject.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'StudentSubject\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentSubject.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int CourseID {
                get {
                    try {
                        return ((int)(this[this.tableStudentSubject.CourseIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CourseID\' in table \'StudentSubject\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentSubject.CourseIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableStudentSubject.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIDNull() {
                this[this.tableStudentSubject.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCourseIDNull() {
                return this.IsNull(this.tableStudentSubject.CourseIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCourseIDNull() {
                this[this.tableStudentSubject.CourseIDColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class StudentWisePaymentsRow : global::System.Data.DataRow {
            private StudentWisePaymentsDataTable tableStudentWisePayments;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal StudentWisePaymentsRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStudentWisePayments = ((StudentWisePaymentsDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PayID {
                get {
                    try {
                        return ((int)(this[this.tableStudentWisePayments.PayIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayID\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.PayIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableStudentWisePayments.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudPay {
                get {
                    try {
                        return ((int)(this[this.tableStudentWisePayments.StudPayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudPay\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.StudPayColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int InstallmentAmount {
                get {
                    try {
                        return ((int)(this[this.tableStudentWisePayments.InstallmentAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstallmentAmount\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.InstallmentAmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime PayDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStudentWisePayments.PayDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayDate\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.PayDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime InstallmentDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStudentWisePayments.InstallmentDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstallmentDate\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.InstallmentDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ReceiptNo {
                get {
                    try {
                        return ((string)(this[this.tableStudentWisePayments.ReceiptNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ReceiptNo\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.ReceiptNoColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ChequeNo {
                get {
                    try {
                        return ((string)(this[this.tableStudentWisePayments.ChequeNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ChequeNo\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.ChequeNoColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BankName {
                get {
                    try {
                        return ((string)(this[this.tableStudentWisePayments.BankNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BankName\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.BankNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string course {
                get {
                    try {
                        return ((string)(this[this.tableStudentWisePayments.courseColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'course\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.courseColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableStudentWisePayments.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.SubjectColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int InstID {
                get {
                    try {
                        return ((int)(this[this.tableStudentWisePayments.InstIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstID\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.InstIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string RegistrationNumber {
                get {
                    try {
                        return ((string)(this[this.tableStudentWisePayments.RegistrationNumberColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegistrationNumber\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.RegistrationNumberColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ProvReceipt {
                get {
                    try {
                        return ((string)(this[this.tableStudentWisePayments.ProvReceiptColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ProvReceipt\' in table \'StudentWisePayments\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentWisePayments.ProvReceiptColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayIDNull() {
                return this.IsNull(this.tableStudentWisePayments.PayIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayIDNull() {
                this[this.tableStudentWisePayments.PayIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableStudentWisePayments.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIDNull() {
                this[this.tableStudentWisePayments.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudPayNull() {
                return this.IsNull(this.tableStudentWisePayments.StudPayColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudPayNull() {
                this[this.tableStudentWisePayments.StudPayColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstallmentAmountNull() {
                return this.IsNull(this.tableStudentWisePayments.InstallmentAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstallmentAmountNull() {
                this[this.tableStudentWisePayments.InstallmentAmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayDateNull() {
                return this.IsNull(this.tableStudentWisePayments.PayDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayDateNull() {
                this[this.tableStudentWisePayments.PayDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstallmentDateNull() {
                return this.IsNull(this.tableStudentWisePayments.InstallmentDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstallmentDateNull() {
                this[this.tableStudentWisePayments.InstallmentDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsReceiptNoNull() {
                return this.IsNull(this.tableStudentWisePayments.ReceiptNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetReceiptNoNull() {
                this[this.tableStudentWisePayments.ReceiptNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsChequeNoNull() {
                return this.IsNull(this.tableStudentWisePayments.ChequeNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetChequeNoNull() {
                this[this.tableStudentWisePayments.ChequeNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBankNameNull() {
                return this.IsNull(this.tableStudentWisePayments.BankNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBankNameNull() {
                this[this.tableStudentWisePayments.BankNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IscourseNull() {
                return this.IsNull(this.tableStudentWisePayments.courseColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetcourseNull() {
                this[this.tableStudentWisePayments.courseColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSubjectNull() {
                return this.IsNull(this.tableStudentWisePayments.SubjectColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSubjectNull() {
                this[this.tableStudentWisePayments.SubjectColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstIDNull() {
                return this.IsNull(this.tableStudentWisePayments.InstIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstIDNull() {
                this[this.tableStudentWisePayments.InstIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRegistrationNumberNull() {
                return this.IsNull(this.tableStudentWisePayments.RegistrationNumberColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRegistrationNumberNull() {
                this[this.tableStudentWisePayments.RegistrationNumberColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsProvReceiptNull() {
                return this.IsNull(this.tableStudentWisePayments.ProvReceiptColumn);
            }
        }
    }
}
