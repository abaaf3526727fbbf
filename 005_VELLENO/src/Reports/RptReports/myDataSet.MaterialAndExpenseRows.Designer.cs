namespace VELLENO.Reports.RptReports {
    using System;
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class myDataSet : global::System.Data.DataSet {
        public partial class StudentIssuedMaterialsRow : global::System.Data.DataRow {

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int ID {
                get {
                    try {
                        return ((int)(this[this.tableStudentIssuedMaterials.IDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ID\' in table \'StudentIssuedMaterials\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentIssuedMaterials.IDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableStudentIssuedMaterials.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'StudentIssuedMaterials\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentIssuedMaterials.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int MaterialID {
                get {
                    try {
                        return ((int)(this[this.tableStudentIssuedMaterials.MaterialIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MaterialID\' in table \'StudentIssuedMaterials\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentIssuedMaterials.MaterialIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime IssueDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStudentIssuedMaterials.IssueDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IssueDate\' in table \'StudentIssuedMaterials\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentIssuedMaterials.IssueDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int IssueBy {
                get {
                    try {
                        return ((int)(this[this.tableStudentIssuedMaterials.IssueByColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IssueBy\' in table \'StudentIssuedMaterials\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentIssuedMaterials.IssueByColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Remarks {
                get {
                    try {
                        return ((string)(this[this.tableStudentIssuedMaterials.RemarksColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Remarks\' in table \'StudentIssuedMaterials\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentIssuedMaterials.RemarksColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int IssueQuantity {
                get {
                    try {
                        return ((int)(this[this.tableStudentIssuedMaterials.IssueQuantityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IssueQuantity\' in table \'StudentIssuedMaterials\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentIssuedMaterials.IssueQuantityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsIDNull() {
                return this.IsNull(this.tableStudentIssuedMaterials.IDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetIDNull() {
                this[this.tableStudentIssuedMaterials.IDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableStudentIssuedMaterials.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIDNull() {
                this[this.tableStudentIssuedMaterials.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsMaterialIDNull() {
                return this.IsNull(this.tableStudentIssuedMaterials.MaterialIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetMaterialIDNull() {
                this[this.tableStudentIssuedMaterials.MaterialIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsIssueDateNull() {
                return this.IsNull(this.tableStudentIssuedMaterials.IssueDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetIssueDateNull() {
                this[this.tableStudentIssuedMaterials.IssueDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsIssueByNull() {
                return this.IsNull(this.tableStudentIssuedMaterials.IssueByColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetIssueByNull() {
                this[this.tableStudentIssuedMaterials.IssueByColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRemarksNull() {
                return this.IsNull(this.tableStudentIssuedMaterials.RemarksColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRemarksNull() {
                this[this.tableStudentIssuedMaterials.RemarksColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsIssueQuantityNull() {
                return this.IsNull(this.tableStudentIssuedMaterials.IssueQuantityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetIssueQuantityNull() {
                this[this.tableStudentIssuedMaterials.IssueQuantityColumn] = global::System.Convert.DBNull;
            }
        }
        
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class IssueMaterialRow : global::System.Data.DataRow {
            
            private IssueMaterialDataTable tableIssueMaterial;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal IssueMaterialRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableIssueMaterial = ((IssueMaterialDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int ID {
                get {
                    try {
                        return ((int)(this[this.tableIssueMaterial.IDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ID\' in table \'IssueMaterial\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableIssueMaterial.IDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableIssueMaterial.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'IssueMaterial\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableIssueMaterial.NameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Details {
                get {
                    try {
                        return ((string)(this[this.tableIssueMaterial.DetailsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Details\' in table \'IssueMaterial\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableIssueMaterial.DetailsColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsIDNull() {
                return this.IsNull(this.tableIssueMaterial.IDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetIDNull() {
                this[this.tableIssueMaterial.IDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNameNull() {
                return this.IsNull(this.tableIssueMaterial.NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNameNull() {
                this[this.tableIssueMaterial.NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDetailsNull() {
                return this.IsNull(this.tableIssueMaterial.DetailsColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDetailsNull() {
                this[this.tableIssueMaterial.DetailsColumn] = global::System.Convert.DBNull;
            }
        }
        
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class ExpensesRow : global::System.Data.DataRow {
            
            private ExpensesDataTable tableExpenses;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal ExpensesRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableExpenses = ((ExpensesDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int ID {
                get {
                    try {
                        return ((int)(this[this.tableExpenses.IDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ID\' in table \'Expenses\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableExpenses.IDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int ExpenseTypeID {
                get {
                    try {
                        return ((int)(this[this.tableExpenses.ExpenseTypeIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ExpenseTypeID\' in table \'Expenses\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableExpenses.ExpenseTypeIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Amount {
                get {
                    try {
                        return ((string)(this[this.tableExpenses.AmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Amount\' in table \'Expenses\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableExpenses.AmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime ExpenseDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableExpenses.ExpenseDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ExpenseDate\' in table \'Expenses\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableExpenses.ExpenseDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int UserID {
                get {
                    try {
                        return ((int)(this[this.tableExpenses.UserIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UserID\' in table \'Expenses\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableExpenses.UserIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Remarks {
                get {
                    try {
                        return ((string)(this[this.tableExpenses.RemarksColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Remarks\' in table \'Expenses\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableExpenses.RemarksColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsIDNull() {
                return this.IsNull(this.tableExpenses.IDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetIDNull() {
                this[this.tableExpenses.IDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsExpenseTypeIDNull() {
                return this.IsNull(this.tableExpenses.ExpenseTypeIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetExpenseTypeIDNull() {
                this[this.tableExpenses.ExpenseTypeIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAmountNull() {
                return this.IsNull(this.tableExpenses.AmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAmountNull() {
                this[this.tableExpenses.AmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsExpenseDateNull() {
                return this.IsNull(this.tableExpenses.ExpenseDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetExpenseDateNull() {
                this[this.tableExpenses.ExpenseDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsUserIDNull() {
                return this.IsNull(this.tableExpenses.UserIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetUserIDNull() {
                this[this.tableExpenses.UserIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRemarksNull() {
                return this.IsNull(this.tableExpenses.RemarksColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRemarksNull() {
                this[this.tableExpenses.RemarksColumn] = global::System.Convert.DBNull;
            }
        }
        
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class ExpenseTypesRow : global::System.Data.DataRow {
            
            private ExpenseTypesDataTable tableExpenseTypes;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal ExpenseTypesRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableExpenseTypes = ((ExpenseTypesDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int ID {
                get {
                    try {
                        return ((int)(this[this.tableExpenseTypes.IDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ID\' in table \'ExpenseTypes\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableExpenseTypes.IDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Type {
                get {
                    try {
                        return ((string)(this[this.tableExpenseTypes.TypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Type\' in table \'ExpenseTypes\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableExpenseTypes.TypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsIDNull() {
                return this.IsNull(this.tableExpenseTypes.IDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetIDNull() {
                this[this.tableExpenseTypes.IDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTypeNull() {
                return this.IsNull(this.tableExpenseTypes.TypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTypeNull() {
                this[this.tableExpenseTypes.TypeColumn] = global::System.Convert.DBNull;
            }
        }
        
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class CourseRow : global::System.Data.DataRow {
            private CourseDataTable tableCourse;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal CourseRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCourse = ((CourseDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int CourseID {
                get {
                    try {
                        return ((int)(this[this.tableCourse.CourseIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CourseID\' in table \'Course\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCourse.CourseIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tableCourse.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'Course\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCourse.NameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCourseIDNull() {
                return this.IsNull(this.tableCourse.CourseIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCourseIDNull() {
                this[this.tableCourse.CourseIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNameNull() {
                return this.IsNull(this.tableCourse.NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNameNull() {
                this[this.tableCourse.NameColumn] = global::System.Convert.DBNull;
            }
        }
        
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class SubjectWisePaymentDistrinbutionRow : global::System.Data.DataRow {
            
            private SubjectWisePaymentDistrinbutionDataTable tableSubjectWisePaymentDistrinbution;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal SubjectWisePaymentDistrinbutionRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableSubjectWisePaymentDistrinbution = ((SubjectWisePaymentDistrinbutionDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int InstID {
                get {
                    try {
                        return ((int)(this[this.tableSubjectWisePaymentDistrinbution.InstIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InstID\' in table \'SubjectWisePaymentDistrinbution\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSubjectWisePaymentDistrinbution.InstIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int SubjectID {
                get {
                    try {
                        return ((int)(this[this.tableSubjectWisePaymentDistrinbution.SubjectIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SubjectID\' in table \'SubjectWisePaymentDistrinbution\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableSubjectWisePaymentDistrinbution.SubjectIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int RemainingAmount {
                get {
                    try {
                        return ((int)(this[this.tableSubjectWisePaymentDistrinbution.RemainingAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RemainingAmount\' in table \'SubjectWisePaymentDistrinbution\' is DB" +
                                "Null.", e);
                    }
                }
                set {
                    this[this.tableSubjectWisePaymentDistrinbution.RemainingAmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PaidAmount {
                get {
                    try {
                        return ((int)(this[this.tableSubjectWisePaymentDistrinbution.PaidAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PaidAmount\' in table \'SubjectWisePaymentDistrinbution\' is DBNul" +
                                "l.", e);
                    }
                }
                set {
                    this[this.tableSubjectWisePaymentDistrinbution.PaidAmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInstIDNull() {
                return this.IsNull(this.tableSubjectWisePaymentDistrinbution.InstIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInstIDNull() {
                this[this.tableSubjectWisePaymentDistrinbution.InstIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSubjectIDNull() {
                return this.IsNull(this.tableSubjectWisePaymentDistrinbution.SubjectIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSubjectIDNull() {
                this[this.tableSubjectWisePaymentDistrinbution.SubjectIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsRemainingAmountNull() {
                return this.IsNull(this.tableSubjectWisePaymentDistrinbution.RemainingAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetRemainingAmountNull() {
                this[this.tableSubjectWisePaymentDistrinbution.RemainingAmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPaidAmountNull() {
                return this.IsNull(this.tableSubjectWisePaymentDistrinbution.PaidAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPaidAmountNull() {
                this[this.tableSubjectWisePaymentDistrinbution.PaidAmountColumn] = global::System.Convert.DBNull;
            }
        }
        
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class StudentsOtherFeesRow : global::System.Data.DataRow {
            
            private StudentsOtherFeesDataTable tableStudentsOtherFees;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal StudentsOtherFeesRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStudentsOtherFees = ((StudentsOtherFeesDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableStudentsOtherFees.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'StudentsOtherFees\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentsOtherFees.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int OtherFeesID {
                get {
                    try {
                        return ((int)(this[this.tableStudentsOtherFees.OtherFeesIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'OtherFeesID\' in table \'StudentsOtherFees\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentsOtherFees.OtherFeesIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int istallmentID {
                get {
                    try {
                        return ((int)(this[this.tableStudentsOtherFees.istallmentIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'istallmentID\' in table \'StudentsOtherFees\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentsOtherFees.istallmentIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime payDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStudentsOtherFees.payDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'payDate\' in table \'StudentsOtherFees\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentsOtherFees.payDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PAyID {
                get {
                    try {
                        return ((int)(this[this.tableStudentsOtherFees.PAyIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PAyID\' in table \'StudentsOtherFees\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentsOtherFees.PAyIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Amount {
                get {
                    try {
                        return ((int)(this[this.tableStudentsOtherFees.AmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Amount\' in table \'StudentsOtherFees\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentsOtherFees.AmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableStudentsOtherFees.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStudIDNull() {
                this[this.tableStudentsOtherFees.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsOtherFeesIDNull() {
                return this.IsNull(this.tableStudentsOtherFees.OtherFeesIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetOtherFeesIDNull() {
                this[this.tableStudentsOtherFees.OtherFeesIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsistallmentIDNull() {
                return this.IsNull(this.tableStudentsOtherFees.istallmentIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetistallmentIDNull() {
                this[this.tableStudentsOtherFees.istallmentIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IspayDateNull() {
                return this.IsNull(this.tableStudentsOtherFees.payDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetpayDateNull() {
                this[this.tableStudentsOtherFees.payDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPAyIDNull() {
                return this.IsNull(this.tableStudentsOtherFees.PAyIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPAyIDNull() {
                this[this.tableStudentsOtherFees.PAyIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAmountNull() {
                return this.IsNull(this.tableStudentsOtherFees.AmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAmountNull() {
                this[this.tableStudentsOtherFees.AmountColumn] = global::System.Convert.DBNull;
            }
        }
        
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class OptionalFeesRow : global::System.Data.DataRow {
            
            private OptionalFeesDataTable tableOptionalFees;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal OptionalFeesRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableOptionalFees = ((OptionalFeesDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int FeesID {
                get {
                    try {
                        return ((int)(this[this.tableOptionalFees.FeesIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FeesID\' in table \'OptionalFees\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOptionalFees.FeesIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Discription {
                get {
                    try {
                        return ((string)(this[this.tableOptionalFees.DiscriptionColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Discription\' in table \'OptionalFees\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOptionalFees.DiscriptionColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Amount {
                get {
                    try {
                        return ((int)(this[this.tableOptionalFees.AmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Amount\' in table \'OptionalFees\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableOptionalFees.AmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFeesIDNull() {
                return this.IsNull(this.tableOptionalFees.FeesIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFeesIDNull() {
                this[this.tableOptionalFees.FeesIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDiscriptionNull() {
                return this.IsNull(this.tableOptionalFees.DiscriptionColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDiscriptionNull() {
                this[this.tableOptionalFees.DiscriptionColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAmountNull() {
                return this.IsNull(this.tableOptionalFees.AmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAmountNull() {
                this[this.tableOptionalFees.AmountColumn] = global::System.Convert.DBNull;
            }
        }
    }
}
#pragma warning restore 1591
