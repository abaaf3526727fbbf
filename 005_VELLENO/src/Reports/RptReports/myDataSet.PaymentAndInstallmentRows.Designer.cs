namespace VELLENO.Reports.RptReports {

public partial class myDataSet : global::System.Data.DataSet {
    public partial class SubjectCourseRow : global::System.Data.DataRow {

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsNameNull() {
            return this.IsNull(this.tableSubjectCourse.NameColumn);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetNameNull() {
            this[this.tableSubjectCourse.NameColumn] = global::System.Convert.DBNull;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsFeesNull() {
            return this.IsNull(this.tableSubjectCourse.FeesColumn);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetFeesNull() {
            this[this.tableSubjectCourse.FeesColumn] = global::System.Convert.DBNull;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsDurationNull() {
            return this.IsNull(this.tableSubjectCourse.DurationColumn);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetDurationNull() {
            this[this.tableSubjectCourse.DurationColumn] = global::System.Convert.DBNull;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsCourseNull() {
            return this.IsNull(this.tableSubjectCourse.CourseColumn);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetCourseNull() {
            this[this.tableSubjectCourse.CourseColumn] = global::System.Convert.DBNull;
        }
    }
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public class PaymentDetailsRow : global::System.Data.DataRow {
        
        private PaymentDetailsDataTable tablePaymentDetails;

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        internal PaymentDetailsRow(global::System.Data.DataRowBuilder rb) : 
                base(rb) {
            this.tablePaymentDetails = ((PaymentDetailsDataTable)(this.Table));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int PayID {
            get {
                try {
                    return ((int)(this[this.tablePaymentDetails.PayIDColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'PayID\' in table \'PaymentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tablePaymentDetails.PayIDColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int StudID {
            get {
                try {
                    return ((int)(this[this.tablePaymentDetails.StudIDColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'PaymentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tablePaymentDetails.StudIDColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int CourseID {
            get {
                try {
                    return ((int)(this[this.tablePaymentDetails.CourseIDColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'CourseID\' in table \'PaymentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tablePaymentDetails.CourseIDColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string Fees {
            get {
                try {
                    return ((string)(this[this.tablePaymentDetails.FeesColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'Fees\' in table \'PaymentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tablePaymentDetails.FeesColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public short NoOfInst {
            get {
                try {
                    return ((short)(this[this.tablePaymentDetails.NoOfInstColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'NoOfInst\' in table \'PaymentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tablePaymentDetails.NoOfInstColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool Completed {
            get {
                try {
                    return ((bool)(this[this.tablePaymentDetails.CompletedColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'Completed\' in table \'PaymentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tablePaymentDetails.CompletedColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int BatchID {
            get {
                try {
                    return ((int)(this[this.tablePaymentDetails.BatchIDColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'BatchID\' in table \'PaymentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tablePaymentDetails.BatchIDColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsPayIDNull() {
            return this.IsNull(this.tablePaymentDetails.PayIDColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetPayIDNull() {
            this[this.tablePaymentDetails.PayIDColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsStudIDNull() {
            return this.IsNull(this.tablePaymentDetails.StudIDColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetStudIDNull() {
            this[this.tablePaymentDetails.StudIDColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsCourseIDNull() {
            return this.IsNull(this.tablePaymentDetails.CourseIDColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetCourseIDNull() {
            this[this.tablePaymentDetails.CourseIDColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsFeesNull() {
            return this.IsNull(this.tablePaymentDetails.FeesColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetFeesNull() {
            this[this.tablePaymentDetails.FeesColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsNoOfInstNull() {
            return this.IsNull(this.tablePaymentDetails.NoOfInstColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetNoOfInstNull() {
            this[this.tablePaymentDetails.NoOfInstColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsCompletedNull() {
            return this.IsNull(this.tablePaymentDetails.CompletedColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetCompletedNull() {
            this[this.tablePaymentDetails.CompletedColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsBatchIDNull() {
            return this.IsNull(this.tablePaymentDetails.BatchIDColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetBatchIDNull() {
            this[this.tablePaymentDetails.BatchIDColumn] = global::System.Convert.DBNull;
        }
    }
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public class InstallmentDetailsRow : global::System.Data.DataRow {
        
        private InstallmentDetailsDataTable tableInstallmentDetails;

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        internal InstallmentDetailsRow(global::System.Data.DataRowBuilder rb) : 
                base(rb) {
            this.tableInstallmentDetails = ((InstallmentDetailsDataTable)(this.Table));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int InstID {
            get {
                try {
                    return ((int)(this[this.tableInstallmentDetails.InstIDColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'InstID\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.InstIDColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int PayID {
            get {
                try {
                    return ((int)(this[this.tableInstallmentDetails.PayIDColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'PayID\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.PayIDColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int StudID {
            get {
                try {
                    return ((int)(this[this.tableInstallmentDetails.StudIDColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.StudIDColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int StudPay {
            get {
                try {
                    return ((int)(this[this.tableInstallmentDetails.StudPayColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'StudPay\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.StudPayColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int InstallmentAmount {
            get {
                try {
                    return ((int)(this[this.tableInstallmentDetails.InstallmentAmountColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'InstallmentAmount\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.InstallmentAmountColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int InstalmentNo {
            get {
                try {
                    return ((int)(this[this.tableInstallmentDetails.InstalmentNoColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'InstalmentNo\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.InstalmentNoColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool ByCheque {
            get {
                try {
                    return ((bool)(this[this.tableInstallmentDetails.ByChequeColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'ByCheque\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.ByChequeColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string ChequeNo {
            get {
                try {
                    return ((string)(this[this.tableInstallmentDetails.ChequeNoColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'ChequeNo\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.ChequeNoColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string BankName {
            get {
                try {
                    return ((string)(this[this.tableInstallmentDetails.BankNameColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'BankName\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.BankNameColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string BankAddress {
            get {
                try {
                    return ((string)(this[this.tableInstallmentDetails.BankAddressColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'BankAddress\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.BankAddressColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.DateTime PayDate {
            get {
                try {
                    return ((global::System.DateTime)(this[this.tableInstallmentDetails.PayDateColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'PayDate\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.PayDateColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool currentInstallment {
            get {
                try {
                    return ((bool)(this[this.tableInstallmentDetails.currentInstallmentColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'currentInstallment\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.currentInstallmentColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.DateTime InstallmentDate {
            get {
                try {
                    return ((global::System.DateTime)(this[this.tableInstallmentDetails.InstallmentDateColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'InstallmentDate\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.InstallmentDateColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string ReceiptNo {
            get {
                try {
                    return ((string)(this[this.tableInstallmentDetails.ReceiptNoColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'ReceiptNo\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.ReceiptNoColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int taxAmount {
            get {
                try {
                    return ((int)(this[this.tableInstallmentDetails.taxAmountColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'taxAmount\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.taxAmountColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string provReceipt {
            get {
                try {
                    return ((string)(this[this.tableInstallmentDetails.provReceiptColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'provReceipt\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.provReceiptColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int Discount {
            get {
                try {
                    return ((int)(this[this.tableInstallmentDetails.DiscountColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'Discount\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.DiscountColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.DateTime ChequeDate {
            get {
                try {
                    return ((global::System.DateTime)(this[this.tableInstallmentDetails.ChequeDateColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'ChequeDate\' in table \'InstallmentDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableInstallmentDetails.ChequeDateColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsInstIDNull() {
            return this.IsNull(this.tableInstallmentDetails.InstIDColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetInstIDNull() {
            this[this.tableInstallmentDetails.InstIDColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsPayIDNull() {
            return this.IsNull(this.tableInstallmentDetails.PayIDColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetPayIDNull() {
            this[this.tableInstallmentDetails.PayIDColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsStudIDNull() {
            return this.IsNull(this.tableInstallmentDetails.StudIDColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetStudIDNull() {
            this[this.tableInstallmentDetails.StudIDColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsStudPayNull() {
            return this.IsNull(this.tableInstallmentDetails.StudPayColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetStudPayNull() {
            this[this.tableInstallmentDetails.StudPayColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsInstallmentAmountNull() {
            return this.IsNull(this.tableInstallmentDetails.InstallmentAmountColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetInstallmentAmountNull() {
            this[this.tableInstallmentDetails.InstallmentAmountColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsInstalmentNoNull() {
            return this.IsNull(this.tableInstallmentDetails.InstalmentNoColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetInstalmentNoNull() {
            this[this.tableInstallmentDetails.InstalmentNoColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsByChequeNull() {
            return this.IsNull(this.tableInstallmentDetails.ByChequeColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetByChequeNull() {
            this[this.tableInstallmentDetails.ByChequeColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsChequeNoNull() {
            return this.IsNull(this.tableInstallmentDetails.ChequeNoColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetChequeNoNull() {
            this[this.tableInstallmentDetails.ChequeNoColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsBankNameNull() {
            return this.IsNull(this.tableInstallmentDetails.BankNameColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetBankNameNull() {
            this[this.tableInstallmentDetails.BankNameColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsBankAddressNull() {
            return this.IsNull(this.tableInstallmentDetails.BankAddressColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetBankAddressNull() {
            this[this.tableInstallmentDetails.BankAddressColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsPayDateNull() {
            return this.IsNull(this.tableInstallmentDetails.PayDateColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetPayDateNull() {
            this[this.tableInstallmentDetails.PayDateColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IscurrentInstallmentNull() {
            return this.IsNull(this.tableInstallmentDetails.currentInstallmentColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetcurrentInstallmentNull() {
            this[this.tableInstallmentDetails.currentInstallmentColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsInstallmentDateNull() {
            return this.IsNull(this.tableInstallmentDetails.InstallmentDateColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetInstallmentDateNull() {
            this[this.tableInstallmentDetails.InstallmentDateColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsReceiptNoNull() {
            return this.IsNull(this.tableInstallmentDetails.ReceiptNoColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetReceiptNoNull() {
            this[this.tableInstallmentDetails.ReceiptNoColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IstaxAmountNull() {
            return this.IsNull(this.tableInstallmentDetails.taxAmountColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SettaxAmountNull() {
            this[this.tableInstallmentDetails.taxAmountColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsprovReceiptNull() {
            return this.IsNull(this.tableInstallmentDetails.provReceiptColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetprovReceiptNull() {
            this[this.tableInstallmentDetails.provReceiptColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsDiscountNull() {
            return this.IsNull(this.tableInstallmentDetails.DiscountColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetDiscountNull() {
            this[this.tableInstallmentDetails.DiscountColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsChequeDateNull() {
            return this.IsNull(this.tableInstallmentDetails.ChequeDateColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetChequeDateNull() {
            this[this.tableInstallmentDetails.ChequeDateColumn] = global::System.Convert.DBNull;
        }
    }
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public class StudFeeDetailsRow : global::System.Data.DataRow {
        
        private StudFeeDetailsDataTable tableStudFeeDetails;

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        internal StudFeeDetailsRow(global::System.Data.DataRowBuilder rb) : 
                base(rb) {
            this.tableStudFeeDetails = ((StudFeeDetailsDataTable)(this.Table));
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int StudFeeID {
            get {
                try {
                    return ((int)(this[this.tableStudFeeDetails.StudFeeIDColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'StudFeeID\' in table \'StudFeeDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableStudFeeDetails.StudFeeIDColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int StudID {
            get {
                try {
                    return ((int)(this[this.tableStudFeeDetails.StudIDColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'StudFeeDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableStudFeeDetails.StudIDColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int CourseFee {
            get {
                try {
                    return ((int)(this[this.tableStudFeeDetails.CourseFeeColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'CourseFee\' in table \'StudFeeDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableStudFeeDetails.CourseFeeColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int Tax {
            get {
                try {
                    return ((int)(this[this.tableStudFeeDetails.TaxColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'Tax\' in table \'StudFeeDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableStudFeeDetails.TaxColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int TotalAmt {
            get {
                try {
                    return ((int)(this[this.tableStudFeeDetails.TotalAmtColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'TotalAmt\' in table \'StudFeeDetails\' is DBNull.", e);
                }
            }
            set {
                this[this.tableStudFeeDetails.TotalAmtColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsStudFeeIDNull() {
            return this.IsNull(this.tableStudFeeDetails.StudFeeIDColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetStudFeeIDNull() {
            this[this.tableStudFeeDetails.StudFeeIDColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsStudIDNull() {
            return this.IsNull(this.tableStudFeeDetails.StudIDColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetStudIDNull() {
            this[this.tableStudFeeDetails.StudIDColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsCourseFeeNull() {
            return this.IsNull(this.tableStudFeeDetails.CourseFeeColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetCourseFeeNull() {
            this[this.tableStudFeeDetails.CourseFeeColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsTaxNull() {
            return this.IsNull(this.tableStudFeeDetails.TaxColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetTaxNull() {
            this[this.tableStudFeeDetails.TaxColumn] = global::System.Convert.DBNull;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public bool IsTotalAmtNull() {
            return this.IsNull(this.tableStudFeeDetails.TotalAmtColumn);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void SetTotalAmtNull() {
            this[this.tableStudFeeDetails.TotalAmtColumn] = global::System.Convert.DBNull;
        }
    }
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public partial class StudentRegRow : global::System.Data.DataRow {
        
        private StudentRegDataTable tableStudentReg;

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        internal StudentRegRow(global::System.Data.DataRowBuilder rb) : 
                base(rb) {
            this.tableStudentReg = ((StudentRegDataTable)(this.Table));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public int StudID {
            get {
                try {
                    return ((int)(this[this.tableStudentReg.StudIDColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'StudentReg\' is DBNull.", e);
                }
            }
            set {
                this[this.tableStudentReg.StudIDColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string FName {
            get {
                try {
                    return ((string)(this[this.tableStudentReg.FNameColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'FName\' in table \'StudentReg\' is DBNull.", e);
                }
            }
            set {
                this[this.tableStudentReg.FNameColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string MName {
            get {
                try {
                    return ((string)(this[this.tableStudentReg.MNameColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'MName\' in table \'StudentReg\' is DBNull.", e);
                }
            }
            set {
                this[this.tableStudentReg.MNameColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public string LName {
            get {
                try {
                    return ((string)(this[this.tableStudentReg.LNameColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'LName\' in table \'StudentReg\' is DBNull.", e);
                }
            }
            set {
                this[this.tableStudentReg.LNameColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public short Gender {
            get {
                try {
                    return ((short)(this[this.tableStudentReg.GenderColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'Gender\' in table \'StudentReg\' is DBNull.", e);
                }
            }
            set {
                this[this.tableStudentReg.GenderColumn] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public System.DateTime DOB {
            get {
                try {
                    return ((global::System.DateTime)(this[this.tableStudentReg.DOBColumn]));
                }
                catch (global::System.InvalidCastException e) {
                    throw new global::System.Data.StrongTypingException("The value for column \'DOB\' in table \'StudentReg\' is DBNull.", e);
                }
            }
            set {
                this[this.tableStudentReg.DOBColumn] = value;
            }
        }
    }
}
}
