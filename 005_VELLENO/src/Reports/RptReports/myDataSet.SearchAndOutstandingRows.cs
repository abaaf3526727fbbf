/*
 * Adds strongly typed row classes to the myDataSet dataset for four tables: a student search
 * result, an outstanding summary, a subject-wise outstanding listing and a student payment. Each
 * row keeps a typed reference to its owning table and reads or writes cells through the DataColumn
 * objects that table exposes, so cells are addressed by column object rather than by name string.
 * Getters unbox the stored object to the declared type and turn a failed cast, most often from a
 * DBNull cell, into a StrongTypingException that keeps the original exception inside. Callers are
 * expected to test the matching Is...Null method before reading a column that may be empty, and
 * the Set...Null methods are the way to empty a cell again.
 */
namespace VELLENO.Reports.RptReports {
    using System;
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.ComponentModel.ToolboxItem(true)]
    [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema")]
    [global::System.Xml.Serialization.XmlRootAttribute("myDataSet")]
    [global::System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public partial class myDataSet : global::System.Data.DataSet {
        
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class StudentSearchRow : global::System.Data.DataRow {
            
            /// <summary>
            /// Typed reference to the owning StudentSearch table, assigned once in the constructor
            /// and never changed afterwards. Every property and null helper below takes its
            /// DataColumn from here, so a cell is always addressed through this table's own column
            /// objects.
            /// </summary>
            private StudentSearchDataTable tableStudentSearch;
            
            /// <summary>
            /// Internal constructor that takes a DataRowBuilder, which DataTable hands out only
            /// while it is creating a row. Code outside the assembly therefore gets
            /// StudentSearchRow instances from the table, not with new. The base call attaches the
            /// row to its table before Table is read below.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal StudentSearchRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                // Casting Table once here spares every accessor its own cast. If the builder came
                // from a table that is not a StudentSearchDataTable, this cast throws
                // InvalidCastException and no row is created.
                this.tableStudentSearch = ((StudentSearchDataTable)(this.Table));
            }
            
            /// <summary>
            /// StudId is an int, a value type, so it cannot carry null. An empty cell shows up only
            /// through IsStudIdNull or through the exception thrown by this getter.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudId {
                get {
                    try {
                        // The column indexer returns the current value as object, and the cast
                        // unboxes it, which in C# succeeds only for a boxed Int32. On a deleted
                        // row the indexer itself throws DeletedRowInaccessibleException, which
                        // this catch does not intercept.
                        return ((int)(this[this.tableStudentSearch.StudIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        // Any InvalidCastException is wrapped here, with the original kept as the
                        // inner exception. Example: after SetStudIdNull the cell holds
                        // DBNull.Value, so the unboxing cast fails and the caller receives this
                        // StrongTypingException rather than a bare cast error.
                        throw new global::System.Data.StrongTypingException("The value for column \'StudId\' in table \'StudentSearch\' is DBNull.", e);
                    }
                }
                set {
                    // The DataRow indexer converts the value to the column type and, for an
                    // attached unchanged row outside an edit, moves RowState to Modified. Because
                    // an int can never be null, SetStudIdNull is the only way back to an empty
                    // cell.
                    this[this.tableStudentSearch.StudIdColumn] = value;
                }
            }
            
            /// <summary>
            /// Name is read with a reference cast, and DBNull.Value is not a string. An empty cell
            /// therefore never comes back as null or as an empty string: it throws, so test
            /// IsNameNull first.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableStudentSearch.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'StudentSearch\' is DBNull.", e);
                    }
                }
                set {
                    // Writing replaces the Name cell as given. This row class does no trimming or
                    // validation of its own.
                    this[this.tableStudentSearch.NameColumn] = value;
                }
            }
            
            /// <summary>
            /// RegNo and the Reg column further down are separate cells with separate accessors.
            /// Nothing here copies a value between them, so each is set and read on its own.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string RegNo {
                get {
                    try {
                        return ((string)(this[this.tableStudentSearch.RegNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegNo\' in table \'StudentSearch\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentSearch.RegNoColumn] = value;
                }
            }
            
            /// <summary>
            /// Date unboxes to DateTime, a value type. A missing date is never returned as
            /// DateTime.MinValue or any other default: the getter throws instead, so callers must
            /// check IsDateNull first.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime Date {
                get {
                    try {
                        // The DateTime returned is the stored object unboxed as it is; this
                        // accessor does no time zone or date-only conversion of its own.
                        return ((global::System.DateTime)(this[this.tableStudentSearch.DateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Date\' in table \'StudentSearch\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentSearch.DateColumn] = value;
                }
            }
            
            /// <summary>
            /// Contact is kept as text, so values with spaces, plus signs or leading zeros are
            /// returned exactly as stored.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Contact {
                get {
                    try {
                        return ((string)(this[this.tableStudentSearch.ContactColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Contact\' in table \'StudentSearch\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentSearch.ContactColumn] = value;
                }
            }
            
            /// <summary>
            /// Address follows the same read path as the other strings: indexer, string cast, and a
            /// StrongTypingException naming Address when the cell is DBNull.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Address {
                get {
                    try {
                        return ((string)(this[this.tableStudentSearch.AddressColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Address\' in table \'StudentSearch\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentSearch.AddressColumn] = value;
                }
            }
            
            /// <summary>
            /// Reg is its own string column, independent of RegNo; reading it while it holds DBNull
            /// throws just as the other getters do.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Reg {
                get {
                    try {
                        return ((string)(this[this.tableStudentSearch.RegColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Reg\' in table \'StudentSearch\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentSearch.RegColumn] = value;
                }
            }
            
            /// <summary>
            /// Pair this getter with IsSubjectNull, the last method of this class, before reading.
            /// The getter throws on a DBNull cell rather than returning null.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableStudentSearch.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'StudentSearch\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentSearch.SubjectColumn] = value;
                }
            }
            
            /// <summary>
            /// City is read through the same cast-and-wrap path as the other strings, so a DBNull
            /// cell throws a StrongTypingException that names City.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string City {
                get {
                    try {
                        return ((string)(this[this.tableStudentSearch.CityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'City\' in table \'StudentSearch\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentSearch.CityColumn] = value;
                }
            }
            
            /// <summary>
            /// Pincode is held as a string, so a code with leading zeros keeps them; nothing here
            /// parses it as a number.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Pincode {
                get {
                    try {
                        return ((string)(this[this.tableStudentSearch.PincodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Pincode\' in table \'StudentSearch\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentSearch.PincodeColumn] = value;
                }
            }
            
            /// <summary>
            /// State follows the same path. Assigning it changes only the State cell and, for an
            /// attached row, possibly the row state.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State {
                get {
                    try {
                        return ((string)(this[this.tableStudentSearch.StateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'State\' in table \'StudentSearch\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentSearch.StateColumn] = value;
                }
            }
            
            /// <summary>
            /// IsNull on the column object returns true when the cell holds DBNull.Value. Testing
            /// it first is how callers avoid the StrongTypingException from the StudId getter.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIdNull() {
                return this.IsNull(this.tableStudentSearch.StudIdColumn);
            }
            
            /// <summary>
            /// Convert.DBNull is the same singleton as DBNull.Value, so after this call
            /// IsStudIdNull returns true and reading StudId throws until a new int is assigned.
            /// Where the column's AllowDBNull is false, the DataRow rejects this value with
            /// NoNullAllowedException.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIdNull() {
                this[this.tableStudentSearch.StudIdColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Returns true for a DBNull Name cell only. A cell holding an empty string is not null
            /// and returns false.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNameNull() {
                return this.IsNull(this.tableStudentSearch.NameColumn);
            }
            
            /// <summary>
            /// Clears Name to DBNull, which report code can tell apart from an empty string through
            /// IsNameNull.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNameNull() {
                this[this.tableStudentSearch.NameColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tests only RegNo; the Reg column has its own IsRegNull further down.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRegNoNull() {
                return this.IsNull(this.tableStudentSearch.RegNoColumn);
            }
            
            /// <summary>
            /// Clears RegNo only; the Reg column is left as it was.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRegNoNull() {
                this[this.tableStudentSearch.RegNoColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Because Date is a value type, this check is the only way to tell an absent date from
            /// a real one without catching an exception.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDateNull() {
                return this.IsNull(this.tableStudentSearch.DateColumn);
            }
            
            /// <summary>
            /// Writes DBNull into Date. Assigning any DateTime through the Date setter afterwards
            /// replaces it.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDateNull() {
                this[this.tableStudentSearch.DateColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Returns true only for DBNull; a Contact of zero characters counts as present.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsContactNull() {
                return this.IsNull(this.tableStudentSearch.ContactColumn);
            }
            
            /// <summary>
            /// Clears Contact; the address fields keep their values.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetContactNull() {
                this[this.tableStudentSearch.ContactColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// True when Address holds DBNull, the case in which the Address getter throws.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAddressNull() {
                return this.IsNull(this.tableStudentSearch.AddressColumn);
            }
            
            /// <summary>
            /// Setting Address to DBNull does not alter City, Pincode or State.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAddressNull() {
                this[this.tableStudentSearch.AddressColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Checks the Reg column, which is distinct from the RegNo check above.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRegNull() {
                return this.IsNull(this.tableStudentSearch.RegColumn);
            }
            
            /// <summary>
            /// Clears Reg only; RegNo is untouched.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRegNull() {
                this[this.tableStudentSearch.RegColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Call this before reading Subject: it returns true exactly when that getter would
            /// fail on a DBNull cell.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSubjectNull() {
                return this.IsNull(this.tableStudentSearch.SubjectColumn);
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class OutstandingSummaryRow : global::System.Data.DataRow {
            
            /// <summary>
            /// Typed reference to the OutstandingSummary table, fixed at construction. The
            /// accessors take FeesColumn, TaxColumn and the other columns from it.
            /// </summary>
            private OutstandingSummaryDataTable tableOutstandingSummary;
            
            /// <summary>
            /// Rows are created only through the table's row builder. The base constructor links
            /// the row to its table, so the cast below sees the right Table.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal OutstandingSummaryRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                // This cast fails with InvalidCastException if the row is built for any table
                // other than an OutstandingSummaryDataTable.
                this.tableOutstandingSummary = ((OutstandingSummaryDataTable)(this.Table));
            }
            
            /// <summary>
            /// This StudId belongs to the OutstandingSummary table and is read through that table's
            /// StudIdColumn, not the search table's.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudId {
                get {
                    try {
                        // Unboxing needs a boxed Int32. DBNull, or a boxed value of any other
                        // type, fails the cast and is rewrapped below.
                        return ((int)(this[this.tableOutstandingSummary.StudIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudId\' in table \'OutstandingSummary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOutstandingSummary.StudIdColumn] = value;
                }
            }
            
            /// <summary>
            /// Name and RegNo mirror the search row's string accessors, with messages that name the
            /// OutstandingSummary table.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableOutstandingSummary.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'OutstandingSummary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOutstandingSummary.NameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string RegNo {
                get {
                    try {
                        return ((string)(this[this.tableOutstandingSummary.RegNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegNo\' in table \'OutstandingSummary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOutstandingSummary.RegNoColumn] = value;
                }
            }
            
            /// <summary>
            /// Fees is an int. Example: assigning 12000 stores it in the Fees cell and reading
            /// returns 12000. After SetFeesNull, IsFeesNull is true and this getter throws a
            /// StrongTypingException whose inner exception is the InvalidCastException from
            /// unboxing DBNull.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Fees {
                get {
                    try {
                        return ((int)(this[this.tableOutstandingSummary.FeesColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Fees\' in table \'OutstandingSummary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOutstandingSummary.FeesColumn] = value;
                }
            }
            
            /// <summary>
            /// Tax is stored and read as its own int cell; nothing in this row computes it from
            /// Fees.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Tax {
                get {
                    try {
                        return ((int)(this[this.tableOutstandingSummary.TaxColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Tax\' in table \'OutstandingSummary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOutstandingSummary.TaxColumn] = value;
                }
            }
            
            /// <summary>
            /// Discount is another independent int cell. A zero or negative value is stored as
            /// given, since this setter adds no range check.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Discount {
                get {
                    try {
                        return ((int)(this[this.tableOutstandingSummary.DiscountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Discount\' in table \'OutstandingSummary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOutstandingSummary.DiscountColumn] = value;
                }
            }
            
            /// <summary>
            /// PayAmount is written and read as given; the row does not subtract it from anything.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PayAmount {
                get {
                    try {
                        return ((int)(this[this.tableOutstandingSummary.PayAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayAmount\' in table \'OutstandingSummary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOutstandingSummary.PayAmountColumn] = value;
                }
            }
            
            /// <summary>
            /// Refund is an int cell with no derived logic. The setter stores whatever int it
            /// receives, including zero.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Refund {
                get {
                    try {
                        return ((int)(this[this.tableOutstandingSummary.RefundColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Refund\' in table \'OutstandingSummary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOutstandingSummary.RefundColumn] = value;
                }
            }
            
            /// <summary>
            /// Outstanding is stored, not computed. This class never derives it from Fees, Tax,
            /// Discount, PayAmount or Refund, so changing Fees leaves Outstanding as it was until
            /// it is set explicitly.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Outstanding {
                get {
                    try {
                        return ((int)(this[this.tableOutstandingSummary.OutstandingColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Outstanding\' in table \'OutstandingSummary\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOutstandingSummary.OutstandingColumn] = value;
                }
            }
            
            /// <summary>
            /// Each Is...Null method below tests one cell with DataRow.IsNull, and each Set...Null
            /// method writes Convert.DBNull into that same cell. Together they let report code skip
            /// absent amounts instead of catching exceptions.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIdNull() {
                return this.IsNull(this.tableOutstandingSummary.StudIdColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIdNull() {
                this[this.tableOutstandingSummary.StudIdColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tests only this table's Name cell; an empty string counts as present.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNameNull() {
                return this.IsNull(this.tableOutstandingSummary.NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNameNull() {
                this[this.tableOutstandingSummary.NameColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// True when RegNo holds DBNull, the one case where the RegNo getter would throw for a
            /// missing value.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRegNoNull() {
                return this.IsNull(this.tableOutstandingSummary.RegNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRegNoNull() {
                this[this.tableOutstandingSummary.RegNoColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Check this before reading Fees when adding amounts up, since a DBNull cell throws
            /// rather than counting as zero.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFeesNull() {
                return this.IsNull(this.tableOutstandingSummary.FeesColumn);
            }
            
            /// <summary>
            /// Only Fees becomes DBNull; the other amount cells keep their values.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFeesNull() {
                this[this.tableOutstandingSummary.FeesColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// An absent Tax is DBNull, not zero, and this returns true only in the DBNull case.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTaxNull() {
                return this.IsNull(this.tableOutstandingSummary.TaxColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTaxNull() {
                this[this.tableOutstandingSummary.TaxColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// A Discount of 0 and an absent Discount differ: only the absent one makes this return
            /// true.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDiscountNull() {
                return this.IsNull(this.tableOutstandingSummary.DiscountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDiscountNull() {
                this[this.tableOutstandingSummary.DiscountColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// True when PayAmount holds DBNull, the case in which the PayAmount getter throws.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayAmountNull() {
                return this.IsNull(this.tableOutstandingSummary.PayAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayAmountNull() {
                this[this.tableOutstandingSummary.PayAmountColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Refund test; a stored 0 returns false.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRefundNull() {
                return this.IsNull(this.tableOutstandingSummary.RefundColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRefundNull() {
                this[this.tableOutstandingSummary.RefundColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Outstanding test. Since Outstanding is not derived, it can be DBNull even when every
            /// amount above holds a number.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsOutstandingNull() {
                return this.IsNull(this.tableOutstandingSummary.OutstandingColumn);
            }
            
            /// <summary>
            /// After this call the Outstanding getter throws until a value is assigned again.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetOutstandingNull() {
                this[this.tableOutstandingSummary.OutstandingColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class NewSubjectWiseOutstandingRow : global::System.Data.DataRow {
            
            /// <summary>
            /// Typed reference to the NewSubjectWiseOutstanding table, set in the constructor and
            /// used by every accessor below to get its column objects.
            /// </summary>
            private NewSubjectWiseOutstandingDataTable tableNewSubjectWiseOutstanding;
            
            /// <summary>
            /// Built only through the table's DataRowBuilder. The row must belong to a
            /// NewSubjectWiseOutstandingDataTable, or the cast below throws.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal NewSubjectWiseOutstandingRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableNewSubjectWiseOutstanding = ((NewSubjectWiseOutstandingDataTable)(this.Table));
            }
            
            /// <summary>
            /// RegNo is read as a string; a DBNull cell throws a StrongTypingException naming this
            /// table.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string RegNo {
                get {
                    try {
                        return ((string)(this[this.tableNewSubjectWiseOutstanding.RegNoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegNo\' in table \'NewSubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableNewSubjectWiseOutstanding.RegNoColumn] = value;
                }
            }
            
            /// <summary>
            /// StudentName is a string cell; test IsStudentNameNull before reading it.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string StudentName {
                get {
                    try {
                        return ((string)(this[this.tableNewSubjectWiseOutstanding.StudentNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudentName\' in table \'NewSubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableNewSubjectWiseOutstanding.StudentNameColumn] = value;
                }
            }
            
            /// <summary>
            /// Contact is read the same way as in the search row, but through this table's
            /// ContactColumn, so the two rows never share a cell.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Contact {
                get {
                    try {
                        return ((string)(this[this.tableNewSubjectWiseOutstanding.ContactColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Contact\' in table \'NewSubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableNewSubjectWiseOutstanding.ContactColumn] = value;
                }
            }
            
            /// <summary>
            /// InstAmount is an int. Example: after InstAmount = 2500, reading returns 2500. After
            /// SetInstAmountNull the getter throws and IsInstAmountNull returns true.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int InstAmount {
                get {
                    try {
                        return ((int)(this[this.tableNewSubjectWiseOutstanding.InstAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstAmount\' in table \'NewSubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableNewSubjectWiseOutstanding.InstAmountColumn] = value;
                }
            }
            
            /// <summary>
            /// InstDate unboxes to DateTime and cannot be null, so an empty cell surfaces as a
            /// StrongTypingException naming InstDate.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime InstDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableNewSubjectWiseOutstanding.InstDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstDate\' in table \'NewSubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableNewSubjectWiseOutstanding.InstDateColumn] = value;
                }
            }
            
            /// <summary>
            /// Subject is a string cell of this table, independent of the Subject columns of the
            /// search and payment tables.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Subject {
                get {
                    try {
                        return ((string)(this[this.tableNewSubjectWiseOutstanding.SubjectColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Subject\' in table \'NewSubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableNewSubjectWiseOutstanding.SubjectColumn] = value;
                }
            }
            
            /// <summary>
            /// RemainInst is an int stored as given; the row does not count or decrement it.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int RemainInst {
                get {
                    try {
                        return ((int)(this[this.tableNewSubjectWiseOutstanding.RemainInstColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RemainInst\' in table \'NewSubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableNewSubjectWiseOutstanding.RemainInstColumn] = value;
                }
            }
            
            /// <summary>
            /// Outstanding here is stored per row, not computed from InstAmount or RemainInst in
            /// this class.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Outstanding {
                get {
                    try {
                        return ((int)(this[this.tableNewSubjectWiseOutstanding.OutstandingColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Outstanding\' in table \'NewSubjectWiseOutstanding\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableNewSubjectWiseOutstanding.OutstandingColumn] = value;
                }
            }
            
            /// <summary>
            /// As in the other row classes, each Is...Null method here tests one column with
            /// DataRow.IsNull, and each Set...Null method stores Convert.DBNull in it.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRegNoNull() {
                return this.IsNull(this.tableNewSubjectWiseOutstanding.RegNoColumn);
            }
            
            /// <summary>
            /// Clears RegNo in this table's row only; rows of other tables with the same RegNo are
            /// not affected.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRegNoNull() {
                this[this.tableNewSubjectWiseOutstanding.RegNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudentNameNull() {
                return this.IsNull(this.tableNewSubjectWiseOutstanding.StudentNameColumn);
            }
            
            /// <summary>
            /// After this, StudentName throws on read until a string is assigned.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudentNameNull() {
                this[this.tableNewSubjectWiseOutstanding.StudentNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsContactNull() {
                return this.IsNull(this.tableNewSubjectWiseOutstanding.ContactColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetContactNull() {
                this[this.tableNewSubjectWiseOutstanding.ContactColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tells an absent InstAmount apart from an amount of 0, which the int getter alone
            /// cannot do.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstAmountNull() {
                return this.IsNull(this.tableNewSubjectWiseOutstanding.InstAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstAmountNull() {
                this[this.tableNewSubjectWiseOutstanding.InstAmountColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// True when InstDate holds DBNull; reading InstDate in that state throws.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstDateNull() {
                return this.IsNull(this.tableNewSubjectWiseOutstanding.InstDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstDateNull() {
                this[this.tableNewSubjectWiseOutstanding.InstDateColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Check this before reading Subject, whose getter throws on a DBNull cell.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSubjectNull() {
                return this.IsNull(this.tableNewSubjectWiseOutstanding.SubjectColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSubjectNull() {
                this[this.tableNewSubjectWiseOutstanding.SubjectColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// An absent RemainInst is DBNull, not 0, so this returns false for a stored 0.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRemainInstNull() {
                return this.IsNull(this.tableNewSubjectWiseOutstanding.RemainInstColumn);
            }
            
            /// <summary>
            /// Clears RemainInst only; Outstanding and InstAmount keep their values.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRemainInstNull() {
                this[this.tableNewSubjectWiseOutstanding.RemainInstColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Check this before adding Outstanding up across rows, since a DBNull cell throws when
            /// read.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsOutstandingNull() {
                return this.IsNull(this.tableNewSubjectWiseOutstanding.OutstandingColumn);
            }
            
            /// <summary>
            /// Clears only this row's Outstanding cell.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetOutstandingNull() {
                this[this.tableNewSubjectWiseOutstanding.OutstandingColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class StudentPaymentRow : global::System.Data.DataRow {
            
            
            /// <summary>
            /// TaxAmount reads through tableStudentPayment, the typed table reference this row
            /// class uses for every column. It is an int cell, so DBNull throws rather than
            /// returning 0.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TaxAmount {
                get {
                    try {
                        return ((int)(this[this.tableStudentPayment.TaxAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TaxAmount\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.TaxAmountColumn] = value;
                }
            }
            
            /// <summary>
            /// Discount in the payment table is its own int cell, separate from Discount in
            /// OutstandingSummary.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Discount {
                get {
                    try {
                        return ((int)(this[this.tableStudentPayment.DiscountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Discount\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.DiscountColumn] = value;
                }
            }
            
            /// <summary>
            /// ChequeDate unboxes to DateTime. A payment row whose cheque date holds DBNull makes
            /// this getter throw, so check IsChequeDateNull first.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime ChequeDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStudentPayment.ChequeDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ChequeDate\' in table \'StudentPayment\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentPayment.ChequeDateColumn] = value;
                }
            }
            
            /// <summary>
            /// Each Is...Null and Set...Null pair below tests or writes DBNull for one column of
            /// the payment table, through DataRow.IsNull and the indexer.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudentNameNull() {
                return this.IsNull(this.tableStudentPayment.StudentNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudentNameNull() {
                this[this.tableStudentPayment.StudentNameColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tests RegNo of the payment table only; the same student's RegNo in other tables is a
            /// different cell.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRegNoNull() {
                return this.IsNull(this.tableStudentPayment.RegNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRegNoNull() {
                this[this.tableStudentPayment.RegNoColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tests StudId of the payment table, read through this table's column object rather
            /// than another table's.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIdNull() {
                return this.IsNull(this.tableStudentPayment.StudIdColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIdNull() {
                this[this.tableStudentPayment.StudIdColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstIdNull() {
                return this.IsNull(this.tableStudentPayment.InstIdColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstIdNull() {
                this[this.tableStudentPayment.InstIdColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tests the StudPay cell. Setting it to DBNull leaves D_Amount and the other amount
            /// cells as they were.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudPayNull() {
                return this.IsNull(this.tableStudentPayment.StudPayColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudPayNull() {
                this[this.tableStudentPayment.StudPayColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// D_Amount has its own null test, independent of StudPay.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsD_AmountNull() {
                return this.IsNull(this.tableStudentPayment.D_AmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetD_AmountNull() {
                this[this.tableStudentPayment.D_AmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSubjectNull() {
                return this.IsNull(this.tableStudentPayment.SubjectColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSubjectNull() {
                this[this.tableStudentPayment.SubjectColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Course and Subject are separate cells, each with its own null state.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCourseNull() {
                return this.IsNull(this.tableStudentPayment.CourseColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCourseNull() {
                this[this.tableStudentPayment.CourseColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// ByCheque, ChequeNo, BankName and ChequeDate each have a separate null state;
            /// clearing one does not clear the others.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsByChequeNull() {
                return this.IsNull(this.tableStudentPayment.ByChequeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetByChequeNull() {
                this[this.tableStudentPayment.ByChequeColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// True when ChequeNo holds DBNull, whatever the ByCheque cell contains.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsChequeNoNull() {
                return this.IsNull(this.tableStudentPayment.ChequeNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetChequeNoNull() {
                this[this.tableStudentPayment.ChequeNoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBankNameNull() {
                return this.IsNull(this.tableStudentPayment.BankNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBankNameNull() {
                this[this.tableStudentPayment.BankNameColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// PayDate and InstallmentDate are separate cells; a DBNull in one says nothing about
            /// the other.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayDateNull() {
                return this.IsNull(this.tableStudentPayment.PayDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayDateNull() {
                this[this.tableStudentPayment.PayDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstallmentDateNull() {
                return this.IsNull(this.tableStudentPayment.InstallmentDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstallmentDateNull() {
                this[this.tableStudentPayment.InstallmentDateColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// ReceiptNo and ProvReceipt are tested separately, and either can be DBNull while the
            /// other holds a value.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsReceiptNoNull() {
                return this.IsNull(this.tableStudentPayment.ReceiptNoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetReceiptNoNull() {
                this[this.tableStudentPayment.ReceiptNoColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tests ProvReceipt alone; ReceiptNo keeps its own state.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsProvReceiptNull() {
                return this.IsNull(this.tableStudentPayment.ProvReceiptColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetProvReceiptNull() {
                this[this.tableStudentPayment.ProvReceiptColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Returns true in exactly the DBNull case where the TaxAmount getter above would
            /// throw.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTaxAmountNull() {
                return this.IsNull(this.tableStudentPayment.TaxAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTaxAmountNull() {
                this[this.tableStudentPayment.TaxAmountColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Lets callers treat an absent Discount differently from a stored 0.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDiscountNull() {
                return this.IsNull(this.tableStudentPayment.DiscountColumn);
            }
            
            /// <summary>
            /// Clears Discount only; TaxAmount is left unchanged.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDiscountNull() {
                this[this.tableStudentPayment.DiscountColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Check this before reading ChequeDate, since no DateTime value stands for an empty
            /// cheque date here.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsChequeDateNull() {
                return this.IsNull(this.tableStudentPayment.ChequeDateColumn);
            }
            
            /// <summary>
            /// After this call ChequeDate throws on read until a DateTime is assigned through its
            /// setter.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetChequeDateNull() {
                this[this.tableStudentPayment.ChequeDateColumn] = global::System.Convert.DBNull;
            }
        }
    }
}
#pragma warning restore 1591
