namespace VELLENO.Reports.RptReports {
    using System;
    
    
    public partial class myDataSet : global::System.Data.DataSet {
        
        public partial class StudentSearchRow : global::System.Data.DataRow {
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSubjectNull() {
                this[this.tableStudentSearch.SubjectColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCityNull() {
                return this.IsNull(this.tableStudentSearch.CityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCityNull() {
                this[this.tableStudentSearch.CityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPincodeNull() {
                return this.IsNull(this.tableStudentSearch.PincodeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPincodeNull() {
                this[this.tableStudentSearch.PincodeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStateNull() {
                return this.IsNull(this.tableStudentSearch.StateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStateNull() {
                this[this.tableStudentSearch.StateColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
            ///Represents strongly named DataRow class.
            ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class EnquirySourceRow : global::System.Data.DataRow {
            
            private EnquirySourceDataTable tableEnquirySource;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal EnquirySourceRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableEnquirySource = ((EnquirySourceDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string EnquirySource {
                get {
                    try {
                        return ((string)(this[this.tableEnquirySource.EnquirySourceColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EnquirySource\' in table \'EnquirySource\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableEnquirySource.EnquirySourceColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Counts {
                get {
                    try {
                        return ((int)(this[this.tableEnquirySource.CountsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Counts\' in table \'EnquirySource\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableEnquirySource.CountsColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int RegCounts {
                get {
                    try {
                        return ((int)(this[this.tableEnquirySource.RegCountsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegCounts\' in table \'EnquirySource\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableEnquirySource.RegCountsColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEnquirySourceNull() {
                return this.IsNull(this.tableEnquirySource.EnquirySourceColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEnquirySourceNull() {
                this[this.tableEnquirySource.EnquirySourceColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCountsNull() {
                return this.IsNull(this.tableEnquirySource.CountsColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCountsNull() {
                this[this.tableEnquirySource.CountsColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRegCountsNull() {
                return this.IsNull(this.tableEnquirySource.RegCountsColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRegCountsNull() {
                this[this.tableEnquirySource.RegCountsColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
            ///Represents strongly named DataRow class.
            ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class Staff_SalaryRow : global::System.Data.DataRow {
            
            private Staff_SalaryDataTable tableStaff_Salary;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal Staff_SalaryRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStaff_Salary = ((Staff_SalaryDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PayId {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.PayIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayId\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.PayIdColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TrainerId {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.TrainerIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TrainerId\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.TrainerIdColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string F_Name {
                get {
                    try {
                        return ((string)(this[this.tableStaff_Salary.F_NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'F_Name\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.F_NameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string M_Name {
                get {
                    try {
                        return ((string)(this[this.tableStaff_Salary.M_NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'M_Name\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.M_NameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string L_Name {
                get {
                    try {
                        return ((string)(this[this.tableStaff_Salary.L_NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'L_Name\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.L_NameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string RegistrationNo {
                get {
                    try {
                        return ((string)(this[this.tableStaff_Salary.RegistrationNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegistrationNo\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.RegistrationNoColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime PaymentDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStaff_Salary.PaymentDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PaymentDate\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.PaymentDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TotalAmount {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.TotalAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TotalAmount\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.TotalAmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TDS {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.TDSColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TDS\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.TDSColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int NetPayment {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.NetPaymentColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'NetPayment\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.NetPaymentColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool Cheque {
                get {
                    try {
                        return ((bool)(this[this.tableStaff_Salary.ChequeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Cheque\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.ChequeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ChequeNo {
                get {
                    try {
                        return ((string)(this[this.tableStaff_Salary.ChequeNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ChequeNo\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.ChequeNoColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BankName {
                get {
                    try {
                        return ((string)(this[this.tableStaff_Salary.BankNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BankName\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.BankNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BankAddress {
                get {
                    try {
                        return ((string)(this[this.tableStaff_Salary.BankAddressColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BankAddress\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.BankAddressColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime ChequeDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStaff_Salary.ChequeDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ChequeDate\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.ChequeDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Remarks {
                get {
                    try {
                        return ((string)(this[this.tableStaff_Salary.RemarksColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Remarks\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.RemarksColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TrainerSalID {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.TrainerSalIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TrainerSalID\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.TrainerSalIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Months {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.MonthsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Months\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.MonthsColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Years {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.YearsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Years\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.YearsColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PayableAmt {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.PayableAmtColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayableAmt\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.PayableAmtColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int AdvSalary {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.AdvSalaryColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AdvSalary\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.AdvSalaryColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int AbsentDed {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.AbsentDedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AbsentDed\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.AbsentDedColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PT {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.PTColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PT\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.PTColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PF {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.PFColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PF\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.PFColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int ESIC {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.ESICColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ESIC\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.ESICColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int MobileExp {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.MobileExpColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MobileExp\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.MobileExpColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int NetTotal {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.NetTotalColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'NetTotal\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.NetTotalColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PaymentType {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.PaymentTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PaymentType\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.PaymentTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BatchName {
                get {
                    try {
                        return ((string)(this[this.tableStaff_Salary.BatchNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BatchName\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.BatchNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Amount {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.AmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Amount\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.AmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public short basicSalary {
                get {
                    try {
                        return ((short)(this[this.tableStaff_Salary.basicSalaryColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'basicSalary\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.basicSalaryColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int HRA {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.HRAColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'HRA\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.HRAColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int CCA {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.CCAColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CCA\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.CCAColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Conveyance {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.ConveyanceColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Conveyance\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.ConveyanceColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int SplAllowance {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.SplAllowanceColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SplAllowance\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.SplAllowanceColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TotalPayment {
                get {
                    try {
                        return ((int)(this[this.tableStaff_Salary.TotalPaymentColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TotalPayment\' in table \'Staff_Salary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaff_Salary.TotalPaymentColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayIdNull() {
                return this.IsNull(this.tableStaff_Salary.PayIdColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayIdNull() {
                this[this.tableStaff_Salary.PayIdColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTrainerIdNull() {
                return this.IsNull(this.tableStaff_Salary.TrainerIdColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTrainerIdNull() {
                this[this.tableStaff_Salary.TrainerIdColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsF_NameNull() {
                return this.IsNull(this.tableStaff_Salary.F_NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetF_NameNull() {
                this[this.tableStaff_Salary.F_NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsM_NameNull() {
                return this.IsNull(this.tableStaff_Salary.M_NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetM_NameNull() {
                this[this.tableStaff_Salary.M_NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsL_NameNull() {
                return this.IsNull(this.tableStaff_Salary.L_NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetL_NameNull() {
                this[this.tableStaff_Salary.L_NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRegistrationNoNull() {
                return this.IsNull(this.tableStaff_Salary.RegistrationNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRegistrationNoNull() {
                this[this.tableStaff_Salary.RegistrationNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPaymentDateNull() {
                return this.IsNull(this.tableStaff_Salary.PaymentDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPaymentDateNull() {
                this[this.tableStaff_Salary.PaymentDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTotalAmountNull() {
                return this.IsNull(this.tableStaff_Salary.TotalAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTotalAmountNull() {
                this[this.tableStaff_Salary.TotalAmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTDSNull() {
                return this.IsNull(this.tableStaff_Salary.TDSColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTDSNull() {
                this[this.tableStaff_Salary.TDSColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNetPaymentNull() {
                return this.IsNull(this.tableStaff_Salary.NetPaymentColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNetPaymentNull() {
                this[this.tableStaff_Salary.NetPaymentColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsChequeNull() {
                return this.IsNull(this.tableStaff_Salary.ChequeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetChequeNull() {
                this[this.tableStaff_Salary.ChequeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsChequeNoNull() {
                return this.IsNull(this.tableStaff_Salary.ChequeNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetChequeNoNull() {
                this[this.tableStaff_Salary.ChequeNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBankNameNull() {
                return this.IsNull(this.tableStaff_Salary.BankNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBankNameNull() {
                this[this.tableStaff_Salary.BankNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBankAddressNull() {
                return this.IsNull(this.tableStaff_Salary.BankAddressColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBankAddressNull() {
                this[this.tableStaff_Salary.BankAddressColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsChequeDateNull() {
                return this.IsNull(this.tableStaff_Salary.ChequeDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetChequeDateNull() {
                this[this.tableStaff_Salary.ChequeDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRemarksNull() {
                return this.IsNull(this.tableStaff_Salary.RemarksColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRemarksNull() {
                this[this.tableStaff_Salary.RemarksColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTrainerSalIDNull() {
                return this.IsNull(this.tableStaff_Salary.TrainerSalIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTrainerSalIDNull() {
                this[this.tableStaff_Salary.TrainerSalIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsMonthsNull() {
                return this.IsNull(this.tableStaff_Salary.MonthsColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetMonthsNull() {
                this[this.tableStaff_Salary.MonthsColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsYearsNull() {
                return this.IsNull(this.tableStaff_Salary.YearsColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetYearsNull() {
                this[this.tableStaff_Salary.YearsColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayableAmtNull() {
                return this.IsNull(this.tableStaff_Salary.PayableAmtColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayableAmtNull() {
                this[this.tableStaff_Salary.PayableAmtColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAdvSalaryNull() {
                return this.IsNull(this.tableStaff_Salary.AdvSalaryColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAdvSalaryNull() {
                this[this.tableStaff_Salary.AdvSalaryColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAbsentDedNull() {
                return this.IsNull(this.tableStaff_Salary.AbsentDedColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAbsentDedNull() {
                this[this.tableStaff_Salary.AbsentDedColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPTNull() {
                return this.IsNull(this.tableStaff_Salary.PTColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPTNull() {
                this[this.tableStaff_Salary.PTColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPFNull() {
                return this.IsNull(this.tableStaff_Salary.PFColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPFNull() {
                this[this.tableStaff_Salary.PFColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsESICNull() {
                return this.IsNull(this.tableStaff_Salary.ESICColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetESICNull() {
                this[this.tableStaff_Salary.ESICColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsMobileExpNull() {
                return this.IsNull(this.tableStaff_Salary.MobileExpColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetMobileExpNull() {
                this[this.tableStaff_Salary.MobileExpColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNetTotalNull() {
                return this.IsNull(this.tableStaff_Salary.NetTotalColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNetTotalNull() {
                this[this.tableStaff_Salary.NetTotalColumn] = global::System.Convert.DBNull;
            }
        }
    }
}

#pragma warning restore 1591
