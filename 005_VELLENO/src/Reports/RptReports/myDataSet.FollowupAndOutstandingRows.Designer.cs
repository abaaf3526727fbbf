namespace VELLENO.Reports.RptReports {
    
    
    public partial class myDataSet : global::System.Data.DataSet {
        public partial class StudentWisePaymentsRow : global::System.Data.DataRow {
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetProvReceiptNull() {
                this[this.tableStudentWisePayments.ProvReceiptColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class SubjectWiseOutstandingRow : global::System.Data.DataRow {
            
            private SubjectWiseOutstandingDataTable tableSubjectWiseOutstanding;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal SubjectWiseOutstandingRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableSubjectWiseOutstanding = ((SubjectWiseOutstandingDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PayID {
                get {
                    try {
                        return ((int)(this[this.tableSubjectWiseOutstanding.PayIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayID\' in table \'SubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSubjectWiseOutstanding.PayIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableSubjectWiseOutstanding.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'SubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSubjectWiseOutstanding.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int InstallmentAmount {
                get {
                    try {
                        return ((int)(this[this.tableSubjectWiseOutstanding.InstallmentAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstallmentAmount\' in table \'SubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSubjectWiseOutstanding.InstallmentAmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime InstallmentDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableSubjectWiseOutstanding.InstallmentDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstallmentDate\' in table \'SubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSubjectWiseOutstanding.InstallmentDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TotalOutstanding {
                get {
                    try {
                        return ((int)(this[this.tableSubjectWiseOutstanding.TotalOutstandingColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TotalOutstanding\' in table \'SubjectWiseOutstanding\' is DBNull" +
                                ".", e);
                    }
                }
                set {
                    this[this.tableSubjectWiseOutstanding.TotalOutstandingColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayIDNull() {
                return this.IsNull(this.tableSubjectWiseOutstanding.PayIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayIDNull() {
                this[this.tableSubjectWiseOutstanding.PayIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableSubjectWiseOutstanding.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIDNull() {
                this[this.tableSubjectWiseOutstanding.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstallmentAmountNull() {
                return this.IsNull(this.tableSubjectWiseOutstanding.InstallmentAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstallmentAmountNull() {
                this[this.tableSubjectWiseOutstanding.InstallmentAmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstallmentDateNull() {
                return this.IsNull(this.tableSubjectWiseOutstanding.InstallmentDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstallmentDateNull() {
                this[this.tableSubjectWiseOutstanding.InstallmentDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTotalOutstandingNull() {
                return this.IsNull(this.tableSubjectWiseOutstanding.TotalOutstandingColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTotalOutstandingNull() {
                this[this.tableSubjectWiseOutstanding.TotalOutstandingColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class CourseWiseOutstandingRow : global::System.Data.DataRow {
            
            private CourseWiseOutstandingDataTable tableCourseWiseOutstanding;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal CourseWiseOutstandingRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCourseWiseOutstanding = ((CourseWiseOutstandingDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PayID {
                get {
                    try {
                        return ((int)(this[this.tableCourseWiseOutstanding.PayIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayID\' in table \'CourseWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCourseWiseOutstanding.PayIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableCourseWiseOutstanding.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'CourseWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCourseWiseOutstanding.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableCourseWiseOutstanding.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'CourseWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCourseWiseOutstanding.SubjectColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TotalOutstanding {
                get {
                    try {
                        return ((int)(this[this.tableCourseWiseOutstanding.TotalOutstandingColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TotalOutstanding\' in table \'CourseWiseOutstanding\' is DBNull" +
                                ".", e);
                    }
                }
                set {
                    this[this.tableCourseWiseOutstanding.TotalOutstandingColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayIDNull() {
                return this.IsNull(this.tableCourseWiseOutstanding.PayIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayIDNull() {
                this[this.tableCourseWiseOutstanding.PayIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableCourseWiseOutstanding.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIDNull() {
                this[this.tableCourseWiseOutstanding.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSubjectNull() {
                return this.IsNull(this.tableCourseWiseOutstanding.SubjectColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSubjectNull() {
                this[this.tableCourseWiseOutstanding.SubjectColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTotalOutstandingNull() {
                return this.IsNull(this.tableCourseWiseOutstanding.TotalOutstandingColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTotalOutstandingNull() {
                this[this.tableCourseWiseOutstanding.TotalOutstandingColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class FollowupDetailsRow : global::System.Data.DataRow {
            
            private FollowupDetailsDataTable tableFollowupDetails;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal FollowupDetailsRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableFollowupDetails = ((FollowupDetailsDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int CallID {
                get {
                    try {
                        return ((int)(this[this.tableFollowupDetails.CallIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CallID\' in table \'FollowupDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableFollowupDetails.CallIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableFollowupDetails.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'FollowupDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableFollowupDetails.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime CallDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableFollowupDetails.CallDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CallDate\' in table \'FollowupDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableFollowupDetails.CallDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Remarks {
                get {
                    try {
                        return ((string)(this[this.tableFollowupDetails.RemarksColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Remarks\' in table \'FollowupDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableFollowupDetails.RemarksColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int CalledBy {
                get {
                    try {
                        return ((int)(this[this.tableFollowupDetails.CalledByColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CalledBy\' in table \'FollowupDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableFollowupDetails.CalledByColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Status {
                get {
                    try {
                        return ((int)(this[this.tableFollowupDetails.StatusColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Status\' in table \'FollowupDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableFollowupDetails.StatusColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime CallBackDateTime {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableFollowupDetails.CallBackDateTimeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CallBackDateTime\' in table \'FollowupDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableFollowupDetails.CallBackDateTimeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool Interested {
                get {
                    try {
                        return ((bool)(this[this.tableFollowupDetails.InterestedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Interested\' in table \'FollowupDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableFollowupDetails.InterestedColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCallIDNull() {
                return this.IsNull(this.tableFollowupDetails.CallIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCallIDNull() {
                this[this.tableFollowupDetails.CallIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableFollowupDetails.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIDNull() {
                this[this.tableFollowupDetails.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCallDateNull() {
                return this.IsNull(this.tableFollowupDetails.CallDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCallDateNull() {
                this[this.tableFollowupDetails.CallDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRemarksNull() {
                return this.IsNull(this.tableFollowupDetails.RemarksColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRemarksNull() {
                this[this.tableFollowupDetails.RemarksColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCalledByNull() {
                return this.IsNull(this.tableFollowupDetails.CalledByColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCalledByNull() {
                this[this.tableFollowupDetails.CalledByColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStatusNull() {
                return this.IsNull(this.tableFollowupDetails.StatusColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStatusNull() {
                this[this.tableFollowupDetails.StatusColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCallBackDateTimeNull() {
                return this.IsNull(this.tableFollowupDetails.CallBackDateTimeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCallBackDateTimeNull() {
                this[this.tableFollowupDetails.CallBackDateTimeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInterestedNull() {
                return this.IsNull(this.tableFollowupDetails.InterestedColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInterestedNull() {
                this[this.tableFollowupDetails.InterestedColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class FollowupStatusRow : global::System.Data.DataRow {
            
            private FollowupStatusDataTable tableFollowupStatus;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal FollowupStatusRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableFollowupStatus = ((FollowupStatusDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int ID {
                get {
                    try {
                        return ((int)(this[this.tableFollowupStatus.IDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ID\' in table \'FollowupStatus\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableFollowupStatus.IDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Status {
                get {
                    try {
                        return ((string)(this[this.tableFollowupStatus.StatusColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Status\' in table \'FollowupStatus\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableFollowupStatus.StatusColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool Productive {
                get {
                    try {
                        return ((bool)(this[this.tableFollowupStatus.ProductiveColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Productive\' in table \'FollowupStatus\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableFollowupStatus.ProductiveColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsIDNull() {
                return this.IsNull(this.tableFollowupStatus.IDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetIDNull() {
                this[this.tableFollowupStatus.IDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStatusNull() {
                return this.IsNull(this.tableFollowupStatus.StatusColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStatusNull() {
                this[this.tableFollowupStatus.StatusColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsProductiveNull() {
                return this.IsNull(this.tableFollowupStatus.ProductiveColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetProductiveNull() {
                this[this.tableFollowupStatus.ProductiveColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class UsersRow : global::System.Data.DataRow {
            
            private UsersDataTable tableUsers;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal UsersRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableUsers = ((UsersDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int UserID {
                get {
                    try {
                        return ((int)(this[this.tableUsers.UserIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UserID\' in table \'Users\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableUsers.UserIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string UserName {
                get {
                    try {
                        return ((string)(this[this.tableUsers.UserNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UserName\' in table \'Users\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableUsers.UserNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsUserIDNull() {
                return this.IsNull(this.tableUsers.UserIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetUserIDNull() {
                this[this.tableUsers.UserIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsUserNameNull() {
                return this.IsNull(this.tableUsers.UserNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetUserNameNull() {
                this[this.tableUsers.UserNameColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class IsMultiSubjectPayRow : global::System.Data.DataRow {
            
            private IsMultiSubjectPayDataTable tableIsMultiSubjectPay;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal IsMultiSubjectPayRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableIsMultiSubjectPay = ((IsMultiSubjectPayDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableIsMultiSubjectPay.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'IsMultiSubjectPay\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableIsMultiSubjectPay.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Status {
                get {
                    try {
                        return ((string)(this[this.tableIsMultiSubjectPay.StatusColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Status\' in table \'IsMultiSubjectPay\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableIsMultiSubjectPay.StatusColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableIsMultiSubjectPay.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIDNull() {
                this[this.tableIsMultiSubjectPay.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStatusNull() {
                return this.IsNull(this.tableIsMultiSubjectPay.StatusColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStatusNull() {
                this[this.tableIsMultiSubjectPay.StatusColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class StudentOutstandingsRow : global::System.Data.DataRow {
            
            private StudentOutstandingsDataTable tableStudentOutstandings;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal StudentOutstandingsRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStudentOutstandings = ((StudentOutstandingsDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int InstallmentAmount {
                get {
                    try {
                        return ((int)(this[this.tableStudentOutstandings.InstallmentAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstallmentAmount\' in table \'StudentOutstandings\' is DBNull" +
                                ".", e);
                    }
                }
                set {
                    this[this.tableStudentOutstandings.InstallmentAmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime InstallmentDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStudentOutstandings.InstallmentDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstallmentDate\' in table \'StudentOutstandings\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentOutstandings.InstallmentDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableStudentOutstandings.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'StudentOutstandings\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentOutstandings.SubjectColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Course {
                get {
                    try {
                        return ((string)(this[this.tableStudentOutstandings.CourseColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Course\' in table \'StudentOutstandings\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentOutstandings.CourseColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstallmentAmountNull() {
                return this.IsNull(this.tableStudentOutstandings.InstallmentAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstallmentAmountNull() {
                this[this.tableStudentOutstandings.InstallmentAmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstallmentDateNull() {
                return this.IsNull(this.tableStudentOutstandings.InstallmentDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstallmentDateNull() {
                this[this.tableStudentOutstandings.InstallmentDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSubjectNull() {
                return this.IsNull(this.tableStudentOutstandings.SubjectColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSubjectNull() {
                this[this.tableStudentOutstandings.SubjectColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCourseNull() {
                return this.IsNull(this.tableStudentOutstandings.CourseColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCourseNull() {
                this[this.tableStudentOutstandings.CourseColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class RefundRow : global::System.Data.DataRow {
            
            private RefundDataTable tableRefund;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal RefundRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableRefund = ((RefundDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableRefund.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'Refund\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableRefund.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int RefundAmount {
                get {
                    try {
                        return ((int)(this[this.tableRefund.RefundAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RefundAmount\' in table \'Refund\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableRefund.RefundAmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime RefundDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableRefund.RefundDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RefundDate\' in table \'Refund\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableRefund.RefundDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableRefund.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIDNull() {
                this[this.tableRefund.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRefundAmountNull() {
                return this.IsNull(this.tableRefund.RefundAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRefundAmountNull() {
                this[this.tableRefund.RefundAmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRefundDateNull() {
                return this.IsNull(this.tableRefund.RefundDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRefundDateNull() {
                this[this.tableRefund.RefundDateColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class StudentIssuedMaterialsRow : global::System.Data.DataRow {
            
            private StudentIssuedMaterialsDataTable tableStudentIssuedMaterials;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal StudentIssuedMaterialsRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStudentIssuedMaterials = ((StudentIssuedMaterialsDataTable)(this.Table));
            }
        }
    }
}

#pragma warning restore 1591
