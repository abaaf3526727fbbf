/*
 * Gives typed, column-by-column access to the rows of several report tables held in the myDataSet
 * DataSet. Each nested row class wraps a DataRow and exposes one property per column. Row
 * constructors are internal and take a DataRowBuilder; they cast this.Table once to the matching
 * typed table and keep it in a private field, and every accessor takes its DataColumn object from
 * that field. Getters unbox the stored cell to the property type and turn the InvalidCastException
 * from a DBNull cell into a StrongTypingException, while setters write through the DataRow
 * indexer. Callers test IsXNull before reading X, and use SetXNull to store a null, because the
 * value-type properties cannot carry one.
 */
namespace VELLENO.Reports.RptReports {
    using System;
    
    
    public partial class myDataSet : global::System.Data.DataSet {
        public partial class StaffPaymentTableRow : global::System.Data.DataRow {

            /// <summary>
            /// Reports whether the RegistrationNo cell holds DBNull by calling DataRow.IsNull with
            /// the column object kept in tableStaffPaymentTable, which avoids a lookup by column
            /// name.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRegistrationNoNull() {
                return this.IsNull(this.tableStaffPaymentTable.RegistrationNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRegistrationNoNull() {
                // Stores Convert.DBNull through the DataRow indexer, so the usual column-change
                // events fire and an attached Unchanged row becomes Modified; the indexer throws
                // instead if the column is read-only or does not allow DBNull.
                this[this.tableStaffPaymentTable.RegistrationNoColumn] = global::System.Convert.DBNull;
            }
        }

        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class PaymentBatchWiseRow : global::System.Data.DataRow {
            
            /// <summary>
            /// Typed reference to the owning table, set once in the constructor and never
            /// reassigned; every property and null helper below reads its DataColumn from here.
            /// </summary>
            private PaymentBatchWiseDataTable tablePaymentBatchWise;
            
            /// <summary>
            /// Internal, so rows come only from the table's own row-building path, such as
            /// DataTable.NewRow or a fill, which supplies the DataRowBuilder that base(rb) needs.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal PaymentBatchWiseRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                // this.Table is typed as DataTable, so it is cast once here; if the row belongs to
                // a table of any other type, the cast throws InvalidCastException and the row is
                // never built.
                this.tablePaymentBatchWise = ((PaymentBatchWiseDataTable)(this.Table));
            }
            
            /// <summary>
            /// The getter unboxes the cell to int; a cell holding 42 returns 42, while a DBNull
            /// cell fails the cast and surfaces as a StrongTypingException instead.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PayID {
                get {
                    try {
                        // Unboxing needs the boxed value's exact type, so the cell must hold an
                        // Int32 for this cast to succeed.
                        return ((int)(this[this.tablePaymentBatchWise.PayIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayID\' in table \'PaymentBatchWise\' is DBNull.", e);
                    }
                }
                // The int is boxed and stored through the indexer; an int cannot express null, so
                // clearing the cell goes through SetPayIDNull instead.
                set {
                    this[this.tablePaymentBatchWise.PayIDColumn] = value;
                }
            }
            
            /// <summary>
            /// Same unbox-or-throw pattern as PayID. Worked case: after SetPaymentTypeNull,
            /// IsPaymentTypeNull returns true and reading this property throws; assigning 2
            /// afterwards makes IsPaymentTypeNull false and the getter return 2.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PaymentType {
                get {
                    try {
                        return ((int)(this[this.tablePaymentBatchWise.PaymentTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PaymentType\' in table \'PaymentBatchWise\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePaymentBatchWise.PaymentTypeColumn] = value;
                }
            }
            
            /// <summary>
            /// Guard for PayID: when this returns true, reading PayID throws StrongTypingException,
            /// so report code checks here first.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayIDNull() {
                return this.IsNull(this.tablePaymentBatchWise.PayIDColumn);
            }
            
            /// <summary>
            /// Writes Convert.DBNull into the PayID cell; a later assignment to PayID replaces it
            /// with a real value again.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayIDNull() {
                this[this.tablePaymentBatchWise.PayIDColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Returns true only for a DBNull cell; a stored 0 counts as a value and returns false.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPaymentTypeNull() {
                return this.IsNull(this.tablePaymentBatchWise.PaymentTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPaymentTypeNull() {
                this[this.tablePaymentBatchWise.PaymentTypeColumn] = global::System.Convert.DBNull;
            }
        }

        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class SmsLogRow : global::System.Data.DataRow {
            
            /// <summary>
            /// Typed reference to the SmsLog table, filled once by the constructor and used by
            /// every accessor in this class to reach its columns.
            /// </summary>
            private SmsLogDataTable tableSmsLog;
            
            /// <summary>
            /// Built only through the table's row-building path; the cast below fails for a row
            /// whose table is not an SmsLogDataTable.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal SmsLogRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableSmsLog = ((SmsLogDataTable)(this.Table));
            }
            
            /// <summary>
            /// The getter unboxes to long, so the cell must hold an Int64; a boxed Int32 in this
            /// cell would fail the cast just as DBNull does and land in the same catch.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public long SmsId {
                get {
                    try {
                        return ((long)(this[this.tableSmsLog.SmsIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SmsId\' in table \'SmsLog\' is DBNull.", e);
                    }
                }
                // Stores the long boxed as Int64, which matches the type the getter unboxes.
                set {
                    this[this.tableSmsLog.SmsIdColumn] = value;
                }
            }
            
            /// <summary>
            /// Unboxes to int; a DBNull cell throws StrongTypingException, so check IsStudIdNull
            /// before reading when the column can be empty.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudId {
                get {
                    try {
                        return ((int)(this[this.tableSmsLog.StudIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudId\' in table \'SmsLog\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSmsLog.StudIdColumn] = value;
                }
            }
            
            /// <summary>
            /// A reference cast of DBNull to string fails, so a DBNull cell throws here rather than
            /// returning null. An empty string is a real value: it returns "" and IsContactNoNull
            /// stays false.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ContactNo {
                get {
                    try {
                        return ((string)(this[this.tableSmsLog.ContactNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ContactNo\' in table \'SmsLog\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSmsLog.ContactNoColumn] = value;
                }
            }
            
            /// <summary>
            /// Same rule as ContactNo: the text comes back as stored, and only a DBNull cell throws
            /// StrongTypingException.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Sms {
                get {
                    try {
                        return ((string)(this[this.tableSmsLog.SmsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Sms\' in table \'SmsLog\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSmsLog.SmsColumn] = value;
                }
            }
            
            /// <summary>
            /// DateTime is a struct and cannot stand for DBNull, so a missing time throws here
            /// instead of returning a default value such as DateTime.MinValue.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime SmsDateTime {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableSmsLog.SmsDateTimeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SmsDateTime\' in table \'SmsLog\' is DBNull.", e);
                    }
                }
                // Stores the DateTime boxed; DateTime.MinValue is kept as an ordinary value and is
                // not treated as null.
                set {
                    this[this.tableSmsLog.SmsDateTimeColumn] = value;
                }
            }
            
            /// <summary>
            /// Returns the stored text or throws StrongTypingException on DBNull; this class does
            /// not check the text against any fixed set of values.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string SmsType {
                get {
                    try {
                        return ((string)(this[this.tableSmsLog.SmsTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SmsType\' in table \'SmsLog\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSmsLog.SmsTypeColumn] = value;
                }
            }
            
            /// <summary>
            /// Plain string accessor with the same DBNull handling; the setter writes any string it
            /// is given.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string SmsMode {
                get {
                    try {
                        return ((string)(this[this.tableSmsLog.SmsModeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SmsMode\' in table \'SmsLog\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSmsLog.SmsModeColumn] = value;
                }
            }
            
            /// <summary>
            /// Null test for SmsId; it must be true-checked first because the long getter cannot
            /// return a missing value.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSmsIdNull() {
                return this.IsNull(this.tableSmsLog.SmsIdColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSmsIdNull() {
                // Clears SmsId by storing DBNull; the indexer throws if the column does not allow
                // nulls.
                this[this.tableSmsLog.SmsIdColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIdNull() {
                // Guard before reading StudId; it returns false for any stored integer, including
                // 0.
                return this.IsNull(this.tableSmsLog.StudIdColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIdNull() {
                this[this.tableSmsLog.StudIdColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsContactNoNull() {
                // True only for DBNull, never for an empty string, so "" and null stay distinct
                // for ContactNo.
                return this.IsNull(this.tableSmsLog.ContactNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetContactNoNull() {
                // Writes DBNull instead of an empty string, so afterwards the ContactNo getter
                // throws rather than returning "".
                this[this.tableSmsLog.ContactNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSmsNull() {
                return this.IsNull(this.tableSmsLog.SmsColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSmsNull() {
                this[this.tableSmsLog.SmsColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Check this before reading SmsDateTime, since that getter has no way to report a
            /// missing value other than throwing.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSmsDateTimeNull() {
                return this.IsNull(this.tableSmsLog.SmsDateTimeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSmsDateTimeNull() {
                // The only typed way to clear SmsDateTime, because the setter accepts only a
                // non-null DateTime.
                this[this.tableSmsLog.SmsDateTimeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSmsTypeNull() {
                return this.IsNull(this.tableSmsLog.SmsTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSmsTypeNull() {
                this[this.tableSmsLog.SmsTypeColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Lets callers branch on a missing SmsMode without catching StrongTypingException from
            /// the getter.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSmsModeNull() {
                return this.IsNull(this.tableSmsLog.SmsModeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSmsModeNull() {
                this[this.tableSmsLog.SmsModeColumn] = global::System.Convert.DBNull;
            }
        }

        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class DatewiseStudentPaymentRow : global::System.Data.DataRow {
            
            /// <summary>
            /// Typed handle on the owning DatewiseStudentPayment table, set once by the constructor
            /// and used by every accessor below to reach its column objects.
            /// </summary>
            private DatewiseStudentPaymentDataTable tableDatewiseStudentPayment;
            
            /// <summary>
            /// Rows come from the table's row-building path; the cast below throws if the row's
            /// table is not a DatewiseStudentPaymentDataTable.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal DatewiseStudentPaymentRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableDatewiseStudentPayment = ((DatewiseStudentPaymentDataTable)(this.Table));
            }
            
            /// <summary>
            /// Unboxes the cell to DateTime; a DBNull cell throws StrongTypingException, so rows
            /// without a date need IsPayDateNull checked first.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime PayDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableDatewiseStudentPayment.PayDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayDate\' in table \'DatewiseStudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableDatewiseStudentPayment.PayDateColumn] = value;
                }
            }
            
            /// <summary>
            /// Unboxes to int under the same rule as the other int columns: the cell must hold an
            /// Int32 or the cast fails.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudId {
                get {
                    try {
                        return ((int)(this[this.tableDatewiseStudentPayment.StudIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudId\' in table \'DatewiseStudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableDatewiseStudentPayment.StudIdColumn] = value;
                }
            }
            
            /// <summary>
            /// Returns the stored text; an empty name is returned as "", while a DBNull name
            /// throws.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string StudentName {
                get {
                    try {
                        return ((string)(this[this.tableDatewiseStudentPayment.StudentNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudentName\' in table \'DatewiseStudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableDatewiseStudentPayment.StudentNameColumn] = value;
                }
            }
            
            /// <summary>
            /// String accessor that throws StrongTypingException on DBNull; no format is checked on
            /// read or write.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string RegNo {
                get {
                    try {
                        return ((string)(this[this.tableDatewiseStudentPayment.RegNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegNo\' in table \'DatewiseStudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableDatewiseStudentPayment.RegNoColumn] = value;
                }
            }
            
            /// <summary>
            /// The cell must hold a boxed Int32, so a stored 1500 reads back as 1500; nothing here
            /// limits the sign or range beyond int.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PaidAmount {
                get {
                    try {
                        return ((int)(this[this.tableDatewiseStudentPayment.PaidAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PaidAmount\' in table \'DatewiseStudentPayment\' is DBNull.", e);
                    }
                }
                // The value is boxed as Int32 to match the getter's unboxing cast.
                set {
                    this[this.tableDatewiseStudentPayment.PaidAmountColumn] = value;
                }
            }
            
            /// <summary>
            /// Returns the receipt text or throws on DBNull; this class does not require it to be
            /// set alongside ProvReceipt or any other column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ReceiptNo {
                get {
                    try {
                        return ((string)(this[this.tableDatewiseStudentPayment.ReceiptNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ReceiptNo\' in table \'DatewiseStudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableDatewiseStudentPayment.ReceiptNoColumn] = value;
                }
            }
            
            /// <summary>
            /// Independent string column with the same DBNull rule; setting it leaves ReceiptNo
            /// unchanged.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ProvReceipt {
                get {
                    try {
                        return ((string)(this[this.tableDatewiseStudentPayment.ProvReceiptColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ProvReceipt\' in table \'DatewiseStudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableDatewiseStudentPayment.ProvReceiptColumn] = value;
                }
            }
            
            /// <summary>
            /// Returns the stored text; use IsBatchNull before reading if the cell may be empty.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Batch {
                get {
                    try {
                        return ((string)(this[this.tableDatewiseStudentPayment.BatchColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Batch\' in table \'DatewiseStudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableDatewiseStudentPayment.BatchColumn] = value;
                }
            }
            
            /// <summary>
            /// True when PayDate holds DBNull, the one case in which the PayDate getter throws.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayDateNull() {
                return this.IsNull(this.tableDatewiseStudentPayment.PayDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayDateNull() {
                // Stores DBNull; on an attached row this goes through the indexer's change events
                // and validation like any other write.
                this[this.tableDatewiseStudentPayment.PayDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIdNull() {
                // Guard for StudId; a stored 0 is a value, so this returns false for it.
                return this.IsNull(this.tableDatewiseStudentPayment.StudIdColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIdNull() {
                this[this.tableDatewiseStudentPayment.StudIdColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudentNameNull() {
                return this.IsNull(this.tableDatewiseStudentPayment.StudentNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudentNameNull() {
                this[this.tableDatewiseStudentPayment.StudentNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRegNoNull() {
                return this.IsNull(this.tableDatewiseStudentPayment.RegNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRegNoNull() {
                this[this.tableDatewiseStudentPayment.RegNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPaidAmountNull() {
                // Check this before reading PaidAmount, since the int getter cannot return a
                // missing amount.
                return this.IsNull(this.tableDatewiseStudentPayment.PaidAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPaidAmountNull() {
                // Clears the amount to DBNull, which differs from 0: after this call, reading
                // PaidAmount throws instead of returning 0.
                this[this.tableDatewiseStudentPayment.PaidAmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsReceiptNoNull() {
                return this.IsNull(this.tableDatewiseStudentPayment.ReceiptNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetReceiptNoNull() {
                this[this.tableDatewiseStudentPayment.ReceiptNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsProvReceiptNull() {
                // Lets report code tell a missing ProvReceipt from an empty one without catching
                // exceptions.
                return this.IsNull(this.tableDatewiseStudentPayment.ProvReceiptColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetProvReceiptNull() {
                this[this.tableDatewiseStudentPayment.ProvReceiptColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBatchNull() {
                return this.IsNull(this.tableDatewiseStudentPayment.BatchColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBatchNull() {
                // Stores DBNull in Batch; the indexer throws if the column does not allow nulls.
                this[this.tableDatewiseStudentPayment.BatchColumn] = global::System.Convert.DBNull;
            }
        }

        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class StaffListRow : global::System.Data.DataRow {
            
            /// <summary>
            /// Typed reference to the StaffList table, set once in the constructor; every property
            /// here reads its DataColumn from it.
            /// </summary>
            private StaffListDataTable tableStaffList;
            
            /// <summary>
            /// Internal constructor fed a DataRowBuilder by the table; the cast below fails for a
            /// row whose table is of another type.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal StaffListRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStaffList = ((StaffListDataTable)(this.Table));
            }
            
            /// <summary>
            /// Unboxes to int; a DBNull cell throws StrongTypingException, so check IsTrainerIdNull
            /// first when the id may be missing.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TrainerId {
                get {
                    try {
                        return ((int)(this[this.tableStaffList.TrainerIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TrainerId\' in table \'StaffList\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffList.TrainerIdColumn] = value;
                }
            }
            
            /// <summary>
            /// Returns the text as stored; "" is a value, and only DBNull throws.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string F_Name {
                get {
                    try {
                        return ((string)(this[this.tableStaffList.F_NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'F_Name\' in table \'StaffList\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffList.F_NameColumn] = value;
                }
            }
            
            /// <summary>
            /// Same string rule as F_Name; the two columns are read and written independently.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string M_Name {
                get {
                    try {
                        return ((string)(this[this.tableStaffList.M_NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'M_Name\' in table \'StaffList\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffList.M_NameColumn] = value;
                }
            }
            
            /// <summary>
            /// String accessor with the same DBNull handling; nothing here joins it with F_Name or
            /// M_Name into one string.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string L_Name {
                get {
                    try {
                        return ((string)(this[this.tableStaffList.L_NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'L_Name\' in table \'StaffList\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffList.L_NameColumn] = value;
                }
            }
            
            /// <summary>
            /// Returns the stored text unchanged; the setter writes any string with no format
            /// check.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Contact {
                get {
                    try {
                        return ((string)(this[this.tableStaffList.ContactColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Contact\' in table \'StaffList\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffList.ContactColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string City {
                get {
                    try {
                        return ((string)(this[this.tableStaffList.CityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'City\' in table \'StaffList\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffList.CityColumn] = value;
                }
            }
            
            /// <summary>
            /// Plain string accessor; the setter stores any text and does no validation.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Email {
                get {
                    try {
                        return ((string)(this[this.tableStaffList.EmailColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Email\' in table \'StaffList\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffList.EmailColumn] = value;
                }
            }
            
            /// <summary>
            /// DateTime cannot hold DBNull, so an empty DOJ cell throws here; check IsDOJNull
            /// first.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime DOJ {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStaffList.DOJColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DOJ\' in table \'StaffList\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStaffList.DOJColumn] = value;
                }
            }
            
            /// <summary>
            /// Unboxes to bool, so a DBNull cell is neither true nor false: the getter throws, and
            /// IsTeachingNull is the way to detect that third state.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool Teaching {
                get {
                    try {
                        return ((bool)(this[this.tableStaffList.TeachingColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Teaching\' in table \'StaffList\' is DBNull.", e);
                    }
                }
                // Stores true or false boxed; to record that the value is unknown, call
                // SetTeachingNull instead.
                set {
                    this[this.tableStaffList.TeachingColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTrainerIdNull() {
                // Guard for TrainerId, true only when the cell holds DBNull.
                return this.IsNull(this.tableStaffList.TrainerIdColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTrainerIdNull() {
                this[this.tableStaffList.TrainerIdColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsF_NameNull() {
                return this.IsNull(this.tableStaffList.F_NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetF_NameNull() {
                // Writes DBNull rather than "", so afterwards F_Name throws on read instead of
                // returning an empty string.
                this[this.tableStaffList.F_NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsM_NameNull() {
                return this.IsNull(this.tableStaffList.M_NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetM_NameNull() {
                this[this.tableStaffList.M_NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsL_NameNull() {
                return this.IsNull(this.tableStaffList.L_NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetL_NameNull() {
                this[this.tableStaffList.L_NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsContactNull() {
                return this.IsNull(this.tableStaffList.ContactColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetContactNull() {
                this[this.tableStaffList.ContactColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCityNull() {
                return this.IsNull(this.tableStaffList.CityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCityNull() {
                this[this.tableStaffList.CityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEmailNull() {
                return this.IsNull(this.tableStaffList.EmailColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEmailNull() {
                this[this.tableStaffList.EmailColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDOJNull() {
                // Check this before reading DOJ; the DateTime getter has no way to return a
                // missing date.
                return this.IsNull(this.tableStaffList.DOJColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDOJNull() {
                this[this.tableStaffList.DOJColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTeachingNull() {
                // Returns true for DBNull only; a stored false returns false here, which keeps
                // "not teaching" apart from "unknown".
                return this.IsNull(this.tableStaffList.TeachingColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTeachingNull() {
                // Clears Teaching to DBNull, the third state that the bool property cannot
                // express.
                this[this.tableStaffList.TeachingColumn] = global::System.Convert.DBNull;
            }
        }
        
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class StudentPaymentRow : global::System.Data.DataRow {
            
            /// <summary>
            /// Typed handle on the StudentPayment table, set once by the constructor and used by
            /// every property in this class.
            /// </summary>
            private StudentPaymentDataTable tableStudentPayment;
            
            /// <summary>
            /// Built by the table from a DataRowBuilder; the cast below throws InvalidCastException
            /// if the row's table is not a StudentPaymentDataTable.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal StudentPaymentRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStudentPayment = ((StudentPaymentDataTable)(this.Table));
            }
            
            /// <summary>
            /// Returns the stored name; a DBNull cell throws StrongTypingException, and this class
            /// offers no null test to check first.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string StudentName {
                get {
                    try {
                        return ((string)(this[this.tableStudentPayment.StudentNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudentName\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.StudentNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string RegNo {
                get {
                    try {
                        return ((string)(this[this.tableStudentPayment.RegNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegNo\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.RegNoColumn] = value;
                }
            }
            
            /// <summary>
            /// Unboxes to int; the cell must hold an Int32, and DBNull throws.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudId {
                get {
                    try {
                        return ((int)(this[this.tableStudentPayment.StudIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudId\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.StudIdColumn] = value;
                }
            }
            
            /// <summary>
            /// Same int unboxing rule; the value is read and written without checking it against
            /// StudId or any other column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int InstId {
                get {
                    try {
                        return ((int)(this[this.tableStudentPayment.InstIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstId\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.InstIdColumn] = value;
                }
            }
            
            /// <summary>
            /// The cell must hold a boxed Int32; e.g. 2000 reads back as 2000, and DBNull throws.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudPay {
                get {
                    try {
                        return ((int)(this[this.tableStudentPayment.StudPayColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudPay\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.StudPayColumn] = value;
                }
            }
            
            /// <summary>
            /// Another int column with the same rules; nothing here relates D_Amount to StudPay
            /// arithmetically.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int D_Amount {
                get {
                    try {
                        return ((int)(this[this.tableStudentPayment.D_AmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'D_Amount\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.D_AmountColumn] = value;
                }
            }
            
            /// <summary>
            /// Returns the stored text or throws on DBNull.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableStudentPayment.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.SubjectColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Course {
                get {
                    try {
                        return ((string)(this[this.tableStudentPayment.CourseColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Course\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.CourseColumn] = value;
                }
            }
            
            /// <summary>
            /// Unboxes to bool; a DBNull cell throws rather than reading as false.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool ByCheque {
                get {
                    try {
                        return ((bool)(this[this.tableStudentPayment.ByChequeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ByCheque\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.ByChequeColumn] = value;
                }
            }
            
            /// <summary>
            /// Nothing here ties this column to ByCheque; either can be set while the other keeps
            /// its previous value.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ChequeNo {
                get {
                    try {
                        return ((string)(this[this.tableStudentPayment.ChequeNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ChequeNo\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.ChequeNoColumn] = value;
                }
            }
            
            /// <summary>
            /// Read and written independently of ByCheque and ChequeNo, with the same DBNull rule
            /// as the other strings.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BankName {
                get {
                    try {
                        return ((string)(this[this.tableStudentPayment.BankNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BankName\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.BankNameColumn] = value;
                }
            }
            
            /// <summary>
            /// Unboxes to DateTime; a DBNull cell throws StrongTypingException.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime PayDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStudentPayment.PayDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayDate\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.PayDateColumn] = value;
                }
            }
            
            /// <summary>
            /// Separate from PayDate; this class does not enforce any order between the two dates,
            /// so either can be set before or after the other.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime InstallmentDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStudentPayment.InstallmentDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstallmentDate\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.InstallmentDateColumn] = value;
                }
            }
            
            /// <summary>
            /// Returns the stored receipt text; a DBNull cell throws.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ReceiptNo {
                get {
                    try {
                        return ((string)(this[this.tableStudentPayment.ReceiptNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ReceiptNo\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.ReceiptNoColumn] = value;
                }
            }
            
            /// <summary>
            /// Independent of ReceiptNo; both can be set, or either left as stored.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ProvReceipt {
                get {
                    try {
                        return ((string)(this[this.tableStudentPayment.ProvReceiptColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ProvReceipt\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.ProvReceiptColumn] = value;
                }
            }
        }
    }
}
