namespace VELLENO.Reports.RptReports {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class myDataSet : global::System.Data.DataSet {
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class SubjectPaymentRow : global::System.Data.DataRow {
            
            private SubjectPaymentDataTable tableSubjectPayment;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal SubjectPaymentRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableSubjectPayment = ((SubjectPaymentDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableSubjectPayment.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'SubjectPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSubjectPayment.NameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Amount {
                get {
                    try {
                        return ((int)(this[this.tableSubjectPayment.AmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Amount\' in table \'SubjectPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSubjectPayment.AmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Discount {
                get {
                    try {
                        return ((int)(this[this.tableSubjectPayment.DiscountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Discount\' in table \'SubjectPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSubjectPayment.DiscountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNameNull() {
                return this.IsNull(this.tableSubjectPayment.NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNameNull() {
                this[this.tableSubjectPayment.NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAmountNull() {
                return this.IsNull(this.tableSubjectPayment.AmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAmountNull() {
                this[this.tableSubjectPayment.AmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDiscountNull() {
                return this.IsNull(this.tableSubjectPayment.DiscountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDiscountNull() {
                this[this.tableSubjectPayment.DiscountColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class Table2Row : global::System.Data.DataRow {
            
            private Table2DataTable tableTable2;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal Table2Row(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTable2 = ((Table2DataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string tid {
                get {
                    try {
                        return ((string)(this[this.tableTable2.tidColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'tid\' in table \'Table2\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTable2.tidColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string test {
                get {
                    try {
                        return ((string)(this[this.tableTable2.testColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'test\' in table \'Table2\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTable2.testColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string stud {
                get {
                    try {
                        return ((string)(this[this.tableTable2.studColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'stud\' in table \'Table2\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTable2.studColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public double markobtained {
                get {
                    try {
                        return ((double)(this[this.tableTable2.markobtainedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'markobtained\' in table \'Table2\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTable2.markobtainedColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int highest {
                get {
                    try {
                        return ((int)(this[this.tableTable2.highestColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'highest\' in table \'Table2\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTable2.highestColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int average {
                get {
                    try {
                        return ((int)(this[this.tableTable2.averageColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'average\' in table \'Table2\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTable2.averageColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int maximum {
                get {
                    try {
                        return ((int)(this[this.tableTable2.maximumColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'maximum\' in table \'Table2\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTable2.maximumColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime TestDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTable2.TestDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TestDate\' in table \'Table2\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTable2.TestDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IstidNull() {
                return this.IsNull(this.tableTable2.tidColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SettidNull() {
                this[this.tableTable2.tidColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IstestNull() {
                return this.IsNull(this.tableTable2.testColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SettestNull() {
                this[this.tableTable2.testColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsstudNull() {
                return this.IsNull(this.tableTable2.studColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetstudNull() {
                this[this.tableTable2.studColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsmarkobtainedNull() {
                return this.IsNull(this.tableTable2.markobtainedColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetmarkobtainedNull() {
                this[this.tableTable2.markobtainedColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IshighestNull() {
                return this.IsNull(this.tableTable2.highestColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SethighestNull() {
                this[this.tableTable2.highestColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsaverageNull() {
                return this.IsNull(this.tableTable2.averageColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetaverageNull() {
                this[this.tableTable2.averageColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsmaximumNull() {
                return this.IsNull(this.tableTable2.maximumColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetmaximumNull() {
                this[this.tableTable2.maximumColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTestDateNull() {
                return this.IsNull(this.tableTable2.TestDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTestDateNull() {
                this[this.tableTable2.TestDateColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class TotalAttendanceRow : global::System.Data.DataRow {
            
            private TotalAttendanceDataTable tableTotalAttendance;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TotalAttendanceRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTotalAttendance = ((TotalAttendanceDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int BatchID {
                get {
                    try {
                        return ((int)(this[this.tableTotalAttendance.BatchIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BatchID\' in table \'TotalAttendance\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTotalAttendance.BatchIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Attended {
                get {
                    try {
                        return ((int)(this[this.tableTotalAttendance.AttendedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Attended\' in table \'TotalAttendance\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTotalAttendance.AttendedColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBatchIDNull() {
                return this.IsNull(this.tableTotalAttendance.BatchIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBatchIDNull() {
                this[this.tableTotalAttendance.BatchIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAttendedNull() {
                return this.IsNull(this.tableTotalAttendance.AttendedColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAttendedNull() {
                this[this.tableTotalAttendance.AttendedColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class TestRankRow : global::System.Data.DataRow {
            
            private TestRankDataTable tableTestRank;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TestRankRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTestRank = ((TestRankDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TestID {
                get {
                    try {
                        return ((int)(this[this.tableTestRank.TestIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TestID\' in table \'TestRank\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTestRank.TestIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Rank {
                get {
                    try {
                        return ((int)(this[this.tableTestRank.RankColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Rank\' in table \'TestRank\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTestRank.RankColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTestIDNull() {
                return this.IsNull(this.tableTestRank.TestIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTestIDNull() {
                this[this.tableTestRank.TestIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRankNull() {
                return this.IsNull(this.tableTestRank.RankColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRankNull() {
                this[this.tableTestRank.RankColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class StudTestRankRow : global::System.Data.DataRow {
            
            private StudTestRankDataTable tableStudTestRank;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal StudTestRankRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStudTestRank = ((StudTestRankDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Rank {
                get {
                    try {
                        return ((string)(this[this.tableStudTestRank.RankColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Rank\' in table \'StudTestRank\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudTestRank.RankColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableStudTestRank.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'StudTestRank\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudTestRank.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRankNull() {
                return this.IsNull(this.tableStudTestRank.RankColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRankNull() {
                this[this.tableStudTestRank.RankColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableStudTestRank.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIDNull() {
                this[this.tableStudTestRank.StudIDColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class StaffAttendanceRow : global::System.Data.DataRow {
            
            private StaffAttendanceDataTable tableStaffAttendance;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal StaffAttendanceRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStaffAttendance = ((StaffAttendanceDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TrainerID {
                get {
                    try {
                        return ((int)(this[this.tableStaffAttendance.TrainerIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TrainerID\' in table \'StaffAttendance\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffAttendance.TrainerIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime AttendanceDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStaffAttendance.AttendanceDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AttendanceDate\' in table \'StaffAttendance\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffAttendance.AttendanceDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Duration {
                get {
                    try {
                        return ((int)(this[this.tableStaffAttendance.DurationColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Duration\' in table \'StaffAttendance\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffAttendance.DurationColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Present {
                get {
                    try {
                        return ((string)(this[this.tableStaffAttendance.PresentColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Present\' in table \'StaffAttendance\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffAttendance.PresentColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTrainerIDNull() {
                return this.IsNull(this.tableStaffAttendance.TrainerIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTrainerIDNull() {
                this[this.tableStaffAttendance.TrainerIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAttendanceDateNull() {
                return this.IsNull(this.tableStaffAttendance.AttendanceDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAttendanceDateNull() {
                this[this.tableStaffAttendance.AttendanceDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDurationNull() {
                return this.IsNull(this.tableStaffAttendance.DurationColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDurationNull() {
                this[this.tableStaffAttendance.DurationColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPresentNull() {
                return this.IsNull(this.tableStaffAttendance.PresentColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPresentNull() {
                this[this.tableStaffAttendance.PresentColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class StaffPaymentTableRow : global::System.Data.DataRow {
            
            private StaffPaymentTableDataTable tableStaffPaymentTable;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal StaffPaymentTableRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStaffPaymentTable = ((StaffPaymentTableDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PayID {
                get {
                    try {
                        return ((int)(this[this.tableStaffPaymentTable.PayIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayID\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.PayIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TrainerID {
                get {
                    try {
                        return ((int)(this[this.tableStaffPaymentTable.TrainerIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TrainerID\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.TrainerIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime PaymentDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStaffPaymentTable.PaymentDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PaymentDate\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.PaymentDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TotalAmount {
                get {
                    try {
                        return ((int)(this[this.tableStaffPaymentTable.TotalAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TotalAmount\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.TotalAmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string TDS {
                get {
                    try {
                        return ((string)(this[this.tableStaffPaymentTable.TDSColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TDS\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.TDSColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int NetPayment {
                get {
                    try {
                        return ((int)(this[this.tableStaffPaymentTable.NetPaymentColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'NetPayment\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.NetPaymentColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool Cheque {
                get {
                    try {
                        return ((bool)(this[this.tableStaffPaymentTable.ChequeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Cheque\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.ChequeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ChequeNo {
                get {
                    try {
                        return ((string)(this[this.tableStaffPaymentTable.ChequeNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ChequeNo\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.ChequeNoColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BankName {
                get {
                    try {
                        return ((string)(this[this.tableStaffPaymentTable.BankNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BankName\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.BankNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BankAddress {
                get {
                    try {
                        return ((string)(this[this.tableStaffPaymentTable.BankAddressColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BankAddress\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.BankAddressColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime ChequeDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStaffPaymentTable.ChequeDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ChequeDate\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.ChequeDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string F_Name {
                get {
                    try {
                        return ((string)(this[this.tableStaffPaymentTable.F_NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'F_Name\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.F_NameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string L_Name {
                get {
                    try {
                        return ((string)(this[this.tableStaffPaymentTable.L_NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'L_Name\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.L_NameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string RegistrationNo {
                get {
                    try {
                        return ((string)(this[this.tableStaffPaymentTable.RegistrationNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegistrationNo\' in table \'StaffPaymentTable\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffPaymentTable.RegistrationNoColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayIDNull() {
                return this.IsNull(this.tableStaffPaymentTable.PayIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayIDNull() {
                this[this.tableStaffPaymentTable.PayIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTrainerIDNull() {
                return this.IsNull(this.tableStaffPaymentTable.TrainerIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTrainerIDNull() {
                this[this.tableStaffPaymentTable.TrainerIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPaymentDateNull() {
                return this.IsNull(this.tableStaffPaymentTable.PaymentDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPaymentDateNull() {
                this[this.tableStaffPaymentTable.PaymentDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTotalAmountNull() {
                return this.IsNull(this.tableStaffPaymentTable.TotalAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTotalAmountNull() {
                this[this.tableStaffPaymentTable.TotalAmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTDSNull() {
                return this.IsNull(this.tableStaffPaymentTable.TDSColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTDSNull() {
                this[this.tableStaffPaymentTable.TDSColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNetPaymentNull() {
                return this.IsNull(this.tableStaffPaymentTable.NetPaymentColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNetPaymentNull() {
                this[this.tableStaffPaymentTable.NetPaymentColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsChequeNull() {
                return this.IsNull(this.tableStaffPaymentTable.ChequeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetChequeNull() {
                this[this.tableStaffPaymentTable.ChequeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsChequeNoNull() {
                return this.IsNull(this.tableStaffPaymentTable.ChequeNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetChequeNoNull() {
                this[this.tableStaffPaymentTable.ChequeNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBankNameNull() {
                return this.IsNull(this.tableStaffPaymentTable.BankNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBankNameNull() {
                this[this.tableStaffPaymentTable.BankNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBankAddressNull() {
                return this.IsNull(this.tableStaffPaymentTable.BankAddressColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBankAddressNull() {
                this[this.tableStaffPaymentTable.BankAddressColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsChequeDateNull() {
                return this.IsNull(this.tableStaffPaymentTable.ChequeDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetChequeDateNull() {
                this[this.tableStaffPaymentTable.ChequeDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsF_NameNull() {
                return this.IsNull(this.tableStaffPaymentTable.F_NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetF_NameNull() {
                this[this.tableStaffPaymentTable.F_NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsL_NameNull() {
                return this.IsNull(this.tableStaffPaymentTable.L_NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetL_NameNull() {
                this[this.tableStaffPaymentTable.L_NameColumn] = global::System.Convert.DBNull;
            }
        }
    }
}

#pragma warning restore 1591
