namespace VELLENO.Reports.RptReports {
    using System;
    
    
    public partial class myDataSet : global::System.Data.DataSet {

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class lastpayInfoRow : global::System.Data.DataRow {
            
            private lastpayInfoDataTable tablelastpayInfo;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            internal lastpayInfoRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tablelastpayInfo = ((lastpayInfoDataTable)(this.Table));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tablelastpayInfo.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'lastpayInfo\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablelastpayInfo.StudIDColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int PayID {
                get {
                    try {
                        return ((int)(this[this.tablelastpayInfo.PayIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayID\' in table \'lastpayInfo\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablelastpayInfo.PayIDColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int StudPay {
                get {
                    try {
                        return ((int)(this[this.tablelastpayInfo.StudPayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudPay\' in table \'lastpayInfo\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablelastpayInfo.StudPayColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public System.DateTime PayDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tablelastpayInfo.PayDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayDate\' in table \'lastpayInfo\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablelastpayInfo.PayDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tablelastpayInfo.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetStudIDNull() {
                this[this.tablelastpayInfo.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsPayIDNull() {
                return this.IsNull(this.tablelastpayInfo.PayIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetPayIDNull() {
                this[this.tablelastpayInfo.PayIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsStudPayNull() {
                return this.IsNull(this.tablelastpayInfo.StudPayColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetStudPayNull() {
                this[this.tablelastpayInfo.StudPayColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsPayDateNull() {
                return this.IsNull(this.tablelastpayInfo.PayDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetPayDateNull() {
                this[this.tablelastpayInfo.PayDateColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class AttendanceTransactionRow : global::System.Data.DataRow {
            
            private AttendanceTransactionDataTable tableAttendanceTransaction;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            internal AttendanceTransactionRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableAttendanceTransaction = ((AttendanceTransactionDataTable)(this.Table));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int AttendanceID {
                get {
                    try {
                        return ((int)(this[this.tableAttendanceTransaction.AttendanceIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AttendanceID\' in table \'AttendanceTransaction\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableAttendanceTransaction.AttendanceIDColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int StudentID {
                get {
                    try {
                        return ((int)(this[this.tableAttendanceTransaction.StudentIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudentID\' in table \'AttendanceTransaction\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableAttendanceTransaction.StudentIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsAttendanceIDNull() {
                return this.IsNull(this.tableAttendanceTransaction.AttendanceIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetAttendanceIDNull() {
                this[this.tableAttendanceTransaction.AttendanceIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsStudentIDNull() {
                return this.IsNull(this.tableAttendanceTransaction.StudentIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetStudentIDNull() {
                this[this.tableAttendanceTransaction.StudentIDColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class PresentyRow : global::System.Data.DataRow {
            
            private PresentyDataTable tablePresenty;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            internal PresentyRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tablePresenty = ((PresentyDataTable)(this.Table));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tablePresenty.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'Presenty\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePresenty.StudIDColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string Status {
                get {
                    try {
                        return ((string)(this[this.tablePresenty.StatusColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Status\' in table \'Presenty\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePresenty.StatusColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tablePresenty.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetStudIDNull() {
                this[this.tablePresenty.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsStatusNull() {
                return this.IsNull(this.tablePresenty.StatusColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetStatusNull() {
                this[this.tablePresenty.StatusColumn] = global::System.Convert.DBNull;
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class AttendanceMasterRow : global::System.Data.DataRow {
            
            private AttendanceMasterDataTable tableAttendanceMaster;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            internal AttendanceMasterRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableAttendanceMaster = ((AttendanceMasterDataTable)(this.Table));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int AttendanceID {
                get {
                    try {
                        return ((int)(this[this.tableAttendanceMaster.AttendanceIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AttendanceID\' in table \'AttendanceMaster\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableAttendanceMaster.AttendanceIDColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int BatchId {
                get {
                    try {
                        return ((int)(this[this.tableAttendanceMaster.BatchIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BatchId\' in table \'AttendanceMaster\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableAttendanceMaster.BatchIdColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public System.DateTime AttendanceDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableAttendanceMaster.AttendanceDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AttendanceDate\' in table \'AttendanceMaster\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableAttendanceMaster.AttendanceDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsAttendanceIDNull() {
                return this.IsNull(this.tableAttendanceMaster.AttendanceIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetAttendanceIDNull() {
                this[this.tableAttendanceMaster.AttendanceIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsBatchIdNull() {
                return this.IsNull(this.tableAttendanceMaster.BatchIdColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetBatchIdNull() {
                this[this.tableAttendanceMaster.BatchIdColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsAttendanceDateNull() {
                return this.IsNull(this.tableAttendanceMaster.AttendanceDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetAttendanceDateNull() {
                this[this.tableAttendanceMaster.AttendanceDateColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class TrainerDetailsRow : global::System.Data.DataRow {
            
            private TrainerDetailsDataTable tableTrainerDetails;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            internal TrainerDetailsRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTrainerDetails = ((TrainerDetailsDataTable)(this.Table));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int TrainerID {
                get {
                    try {
                        return ((int)(this[this.tableTrainerDetails.TrainerIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TrainerID\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.TrainerIDColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string F_Name {
                get {
                    try {
                        return ((string)(this[this.tableTrainerDetails.F_NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'F_Name\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.F_NameColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string L_Name {
                get {
                    try {
                        return ((string)(this[this.tableTrainerDetails.L_NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'L_Name\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.L_NameColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string EMail {
                get {
                    try {
                        return ((string)(this[this.tableTrainerDetails.EMailColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EMail\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.EMailColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string Address {
                get {
                    try {
                        return ((string)(this[this.tableTrainerDetails.AddressColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Address\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.AddressColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string City {
                get {
                    try {
                        return ((string)(this[this.tableTrainerDetails.CityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'City\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.CityColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string Contact {
                get {
                    try {
                        return ((string)(this[this.tableTrainerDetails.ContactColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Contact\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.ContactColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public System.DateTime DOJ {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTrainerDetails.DOJColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DOJ\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.DOJColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string Qualification {
                get {
                    try {
                        return ((string)(this[this.tableTrainerDetails.QualificationColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Qualification\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.QualificationColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string Experience {
                get {
                    try {
                        return ((string)(this[this.tableTrainerDetails.ExperienceColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Experience\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.ExperienceColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string LastEmp {
                get {
                    try {
                        return ((string)(this[this.tableTrainerDetails.LastEmpColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LastEmp\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.LastEmpColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool Teaching {
                get {
                    try {
                        return ((bool)(this[this.tableTrainerDetails.TeachingColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Teaching\' in table \'TrainerDetails\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTrainerDetails.TeachingColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsTrainerIDNull() {
                return this.IsNull(this.tableTrainerDetails.TrainerIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetTrainerIDNull() {
                this[this.tableTrainerDetails.TrainerIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsF_NameNull() {
                return this.IsNull(this.tableTrainerDetails.F_NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetF_NameNull() {
                this[this.tableTrainerDetails.F_NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsL_NameNull() {
                return this.IsNull(this.tableTrainerDetails.L_NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetL_NameNull() {
                this[this.tableTrainerDetails.L_NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsEMailNull() {
                return this.IsNull(this.tableTrainerDetails.EMailColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetEMailNull() {
                this[this.tableTrainerDetails.EMailColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsAddressNull() {
                return this.IsNull(this.tableTrainerDetails.AddressColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetAddressNull() {
                this[this.tableTrainerDetails.AddressColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsCityNull() {
                return this.IsNull(this.tableTrainerDetails.CityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetCityNull() {
                this[this.tableTrainerDetails.CityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsContactNull() {
                return this.IsNull(this.tableTrainerDetails.ContactColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetContactNull() {
                this[this.tableTrainerDetails.ContactColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsDOJNull() {
                return this.IsNull(this.tableTrainerDetails.DOJColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetDOJNull() {
                this[this.tableTrainerDetails.DOJColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsQualificationNull() {
                return this.IsNull(this.tableTrainerDetails.QualificationColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetQualificationNull() {
                this[this.tableTrainerDetails.QualificationColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsExperienceNull() {
                return this.IsNull(this.tableTrainerDetails.ExperienceColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetExperienceNull() {
                this[this.tableTrainerDetails.ExperienceColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsLastEmpNull() {
                return this.IsNull(this.tableTrainerDetails.LastEmpColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetLastEmpNull() {
                this[this.tableTrainerDetails.LastEmpColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsTeachingNull() {
                return this.IsNull(this.tableTrainerDetails.TeachingColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetTeachingNull() {
                this[this.tableTrainerDetails.TeachingColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class StudentBatchRow : global::System.Data.DataRow {
            
            private StudentBatchDataTable tableStudentBatch;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            internal StudentBatchRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStudentBatch = ((StudentBatchDataTable)(this.Table));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int nStudentID {
                get {
                    try {
                        return ((int)(this[this.tableStudentBatch.nStudentIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'nStudentID\' in table \'StudentBatch\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentBatch.nStudentIDColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int nBatchID {
                get {
                    try {
                        return ((int)(this[this.tableStudentBatch.nBatchIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'nBatchID\' in table \'StudentBatch\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentBatch.nBatchIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsnStudentIDNull() {
                return this.IsNull(this.tableStudentBatch.nStudentIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetnStudentIDNull() {
                this[this.tableStudentBatch.nStudentIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsnBatchIDNull() {
                return this.IsNull(this.tableStudentBatch.nBatchIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetnBatchIDNull() {
                this[this.tableStudentBatch.nBatchIDColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class tblDateWisePaymentRow : global::System.Data.DataRow {
            
            private tblDateWisePaymentDataTable tabletblDateWisePayment;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            internal tblDateWisePaymentRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tabletblDateWisePayment = ((tblDateWisePaymentDataTable)(this.Table));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public System.DateTime PayDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tabletblDateWisePayment.PayDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayDate\' in table \'tblDateWisePayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWisePayment.PayDateColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string StudentName {
                get {
                    try {
                        return ((string)(this[this.tabletblDateWisePayment.StudentNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudentName\' in table \'tblDateWisePayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWisePayment.StudentNameColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string EnrollmentNo {
                get {
                    try {
                        return ((string)(this[this.tabletblDateWisePayment.EnrollmentNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EnrollmentNo\' in table \'tblDateWisePayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWisePayment.EnrollmentNoColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string CourseName {
                get {
                    try {
                        return ((string)(this[this.tabletblDateWisePayment.CourseNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CourseName\' in table \'tblDateWisePayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWisePayment.CourseNameColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string BatchName {
                get {
                    try {
                        return ((string)(this[this.tabletblDateWisePayment.BatchNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BatchName\' in table \'tblDateWisePayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWisePayment.BatchNameColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public int PaidAmount {
                get {
                    try {
                        return ((int)(this[this.tabletblDateWisePayment.PaidAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PaidAmount\' in table \'tblDateWisePayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWisePayment.PaidAmountColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string ReceiptNo {
                get {
                    try {
                        return ((string)(this[this.tabletblDateWisePayment.ReceiptNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ReceiptNo\' in table \'tblDateWisePayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWisePayment.ReceiptNoColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsPayDateNull() {
                return this.IsNull(this.tabletblDateWisePayment.PayDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetPayDateNull() {
                this[this.tabletblDateWisePayment.PayDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsStudentNameNull() {
                return this.IsNull(this.tabletblDateWisePayment.StudentNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetStudentNameNull() {
                this[this.tabletblDateWisePayment.StudentNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsEnrollmentNoNull() {
                return this.IsNull(this.tabletblDateWisePayment.EnrollmentNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetEnrollmentNoNull() {
                this[this.tabletblDateWisePayment.EnrollmentNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsCourseNameNull() {
                return this.IsNull(this.tabletblDateWisePayment.CourseNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetCourseNameNull() {
                this[this.tabletblDateWisePayment.CourseNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsBatchNameNull() {
                return this.IsNull(this.tabletblDateWisePayment.BatchNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetBatchNameNull() {
                this[this.tabletblDateWisePayment.BatchNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsPaidAmountNull() {
                return this.IsNull(this.tabletblDateWisePayment.PaidAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetPaidAmountNull() {
                this[this.tabletblDateWisePayment.PaidAmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public bool IsReceiptNoNull() {
                return this.IsNull(this.tabletblDateWisePayment.ReceiptNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public void SetReceiptNoNull() {
                this[this.tabletblDateWisePayment.ReceiptNoColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class tblDateWiseOutstandingRow : global::System.Data.DataRow {
            
            private tblDateWiseOutstandingDataTable tabletblDateWiseOutstanding;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            internal tblDateWiseOutstandingRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tabletblDateWiseOutstanding = ((tblDateWiseOutstandingDataTable)(this.Table));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
            public string StudentName {
                get {
                    try {
                        return ((string)(this[this.tabletblDateWiseOutstanding.StudentNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudentName\' in table \'tblDateWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tabletblDateWiseOutstanding.StudentNameColumn] = value;
                }
            }
        }
    }
}
