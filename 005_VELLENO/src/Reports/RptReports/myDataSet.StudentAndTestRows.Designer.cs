namespace VELLENO.Reports.RptReports {
    using System;
    
    
    public partial class myDataSet : System.Data.DataSet {
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class StudentRegRow : global::System.Data.DataRow {

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string Address {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.AddressColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Address\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.AddressColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string City {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.CityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'City\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.CityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string Contact {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.ContactColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Contact\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.ContactColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string FMob {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.FMobColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FMob\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.FMobColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string MMob {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.MMobColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MMob\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.MMobColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string Home {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.HomeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Home\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.HomeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string EmailID {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.EmailIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EmailID\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.EmailIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public int CollegeID {
                get {
                    try {
                        return ((int)(this[this.tableStudentReg.CollegeIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CollegeID\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.CollegeIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string Stream {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.StreamColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Stream\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.StreamColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string _class {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.classColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'class\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.classColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public short Reg {
                get {
                    try {
                        return ((short)(this[this.tableStudentReg.RegColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Reg\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.RegColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string RegistrationNumber {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.RegistrationNumberColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'RegistrationNumber\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.RegistrationNumberColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public System.DateTime JoinDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableStudentReg.JoinDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'JoinDate\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.JoinDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string Semester {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.SemesterColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Semester\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.SemesterColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string F_FName {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.F_FNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'F_FName\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.F_FNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string F_MName {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.F_MNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'F_MName\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.F_MNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string F_LName {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.F_LNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'F_LName\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.F_LNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string M_FName {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.M_FNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'M_FName\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.M_FNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string M_MName {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.M_MNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'M_MName\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.M_MNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string M_LName {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.M_LNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'M_LName\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.M_LNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string State {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.StateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'State\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.StateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string Pincode {
                get {
                    try {
                        return ((string)(this[this.tableStudentReg.PincodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Pincode\' in table \'StudentReg\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentReg.PincodeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableStudentReg.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetStudIDNull() {
                this[this.tableStudentReg.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsFNameNull() {
                return this.IsNull(this.tableStudentReg.FNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetFNameNull() {
                this[this.tableStudentReg.FNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsMNameNull() {
                return this.IsNull(this.tableStudentReg.MNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetMNameNull() {
                this[this.tableStudentReg.MNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsLNameNull() {
                return this.IsNull(this.tableStudentReg.LNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetLNameNull() {
                this[this.tableStudentReg.LNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsGenderNull() {
                return this.IsNull(this.tableStudentReg.GenderColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetGenderNull() {
                this[this.tableStudentReg.GenderColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsDOBNull() {
                return this.IsNull(this.tableStudentReg.DOBColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetDOBNull() {
                this[this.tableStudentReg.DOBColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsAddressNull() {
                return this.IsNull(this.tableStudentReg.AddressColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetAddressNull() {
                this[this.tableStudentReg.AddressColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsCityNull() {
                return this.IsNull(this.tableStudentReg.CityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetCityNull() {
                this[this.tableStudentReg.CityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsContactNull() {
                return this.IsNull(this.tableStudentReg.ContactColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetContactNull() {
                this[this.tableStudentReg.ContactColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsFMobNull() {
                return this.IsNull(this.tableStudentReg.FMobColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetFMobNull() {
                this[this.tableStudentReg.FMobColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsMMobNull() {
                return this.IsNull(this.tableStudentReg.MMobColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetMMobNull() {
                this[this.tableStudentReg.MMobColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsHomeNull() {
                return this.IsNull(this.tableStudentReg.HomeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetHomeNull() {
                this[this.tableStudentReg.HomeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsEmailIDNull() {
                return this.IsNull(this.tableStudentReg.EmailIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetEmailIDNull() {
                this[this.tableStudentReg.EmailIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsCollegeIDNull() {
                return this.IsNull(this.tableStudentReg.CollegeIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetCollegeIDNull() {
                this[this.tableStudentReg.CollegeIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsStreamNull() {
                return this.IsNull(this.tableStudentReg.StreamColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetStreamNull() {
                this[this.tableStudentReg.StreamColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool Is_classNull() {
                return this.IsNull(this.tableStudentReg.classColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void Set_classNull() {
                this[this.tableStudentReg.classColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsRegNull() {
                return this.IsNull(this.tableStudentReg.RegColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetRegNull() {
                this[this.tableStudentReg.RegColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsRegistrationNumberNull() {
                return this.IsNull(this.tableStudentReg.RegistrationNumberColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetRegistrationNumberNull() {
                this[this.tableStudentReg.RegistrationNumberColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsJoinDateNull() {
                return this.IsNull(this.tableStudentReg.JoinDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetJoinDateNull() {
                this[this.tableStudentReg.JoinDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsSemesterNull() {
                return this.IsNull(this.tableStudentReg.SemesterColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetSemesterNull() {
                this[this.tableStudentReg.SemesterColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsF_FNameNull() {
                return this.IsNull(this.tableStudentReg.F_FNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetF_FNameNull() {
                this[this.tableStudentReg.F_FNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsF_MNameNull() {
                return this.IsNull(this.tableStudentReg.F_MNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetF_MNameNull() {
                this[this.tableStudentReg.F_MNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsF_LNameNull() {
                return this.IsNull(this.tableStudentReg.F_LNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetF_LNameNull() {
                this[this.tableStudentReg.F_LNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsM_FNameNull() {
                return this.IsNull(this.tableStudentReg.M_FNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetM_FNameNull() {
                this[this.tableStudentReg.M_FNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsM_MNameNull() {
                return this.IsNull(this.tableStudentReg.M_MNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetM_MNameNull() {
                this[this.tableStudentReg.M_MNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsM_LNameNull() {
                return this.IsNull(this.tableStudentReg.M_LNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetM_LNameNull() {
                this[this.tableStudentReg.M_LNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsStateNull() {
                return this.IsNull(this.tableStudentReg.StateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetStateNull() {
                this[this.tableStudentReg.StateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsPincodeNull() {
                return this.IsNull(this.tableStudentReg.PincodeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetPincodeNull() {
                this[this.tableStudentReg.PincodeColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class StudentCourseRow : global::System.Data.DataRow {
            private StudentCourseDataTable tableStudentCourse;

            [global::System.Diagnostics.DebuggerNonUserCode()]
            internal StudentCourseRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableStudentCourse = ((StudentCourseDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableStudentCourse.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'StudentCourse\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentCourse.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public int CourseID {
                get {
                    try {
                        return ((int)(this[this.tableStudentCourse.CourseIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CourseID\' in table \'StudentCourse\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableStudentCourse.CourseIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableStudentCourse.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetStudIDNull() {
                this[this.tableStudentCourse.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsCourseIDNull() {
                return this.IsNull(this.tableStudentCourse.CourseIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetCourseIDNull() {
                this[this.tableStudentCourse.CourseIDColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TestResultsRow : global::System.Data.DataRow {
            private TestResultsDataTable tableTestResults;

            [global::System.Diagnostics.DebuggerNonUserCode()]
            internal TestResultsRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTestResults = ((TestResultsDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public int TestID {
                get {
                    try {
                        return ((int)(this[this.tableTestResults.TestIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TestID\' in table \'TestResults\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTestResults.TestIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public int BatchID {
                get {
                    try {
                        return ((int)(this[this.tableTestResults.BatchIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BatchID\' in table \'TestResults\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTestResults.BatchIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public System.DateTime TestDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTestResults.TestDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TestDate\' in table \'TestResults\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTestResults.TestDateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public int StudID {
                get {
                    try {
                        return ((int)(this[this.tableTestResults.StudIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'StudID\' in table \'TestResults\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTestResults.StudIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public int MarksObtained {
                get {
                    try {
                        return ((int)(this[this.tableTestResults.MarksObtainedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MarksObtained\' in table \'TestResults\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTestResults.MarksObtainedColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsTestIDNull() {
                return this.IsNull(this.tableTestResults.TestIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetTestIDNull() {
                this[this.tableTestResults.TestIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsBatchIDNull() {
                return this.IsNull(this.tableTestResults.BatchIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetBatchIDNull() {
                this[this.tableTestResults.BatchIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsTestDateNull() {
                return this.IsNull(this.tableTestResults.TestDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetTestDateNull() {
                this[this.tableTestResults.TestDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsStudIDNull() {
                return this.IsNull(this.tableTestResults.StudIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetStudIDNull() {
                this[this.tableTestResults.StudIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsMarksObtainedNull() {
                return this.IsNull(this.tableTestResults.MarksObtainedColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetMarksObtainedNull() {
                this[this.tableTestResults.MarksObtainedColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TestsRow : global::System.Data.DataRow {
            private TestsDataTable tableTests;

            [global::System.Diagnostics.DebuggerNonUserCode()]
            internal TestsRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTests = ((TestsDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public int TestID {
                get {
                    try {
                        return ((int)(this[this.tableTests.TestIDColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TestID\' in table \'Tests\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTests.TestIDColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string TestName {
                get {
                    try {
                        return ((string)(this[this.tableTests.TestNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TestName\' in table \'Tests\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTests.TestNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public int MaximumMarks {
                get {
                    try {
                        return ((int)(this[this.tableTests.MaximumMarksColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MaximumMarks\' in table \'Tests\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTests.MaximumMarksColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsTestIDNull() {
                return this.IsNull(this.tableTests.TestIDColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetTestIDNull() {
                this[this.tableTests.TestIDColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsTestNameNull() {
                return this.IsNull(this.tableTests.TestNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetTestNameNull() {
                this[this.tableTests.TestNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsMaximumMarksNull() {
                return this.IsNull(this.tableTests.MaximumMarksColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetMaximumMarksNull() {
                this[this.tableTests.MaximumMarksColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class ImagesRow : global::System.Data.DataRow {
            private ImagesDataTable tableImages;

            [global::System.Diagnostics.DebuggerNonUserCode()]
            internal ImagesRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableImages = ((ImagesDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public byte[] img {
                get {
                    try {
                        return ((byte[])(this[this.tableImages.imgColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'img\' in table \'Images\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableImages.imgColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public byte[] img1 {
                get {
                    try {
                        return ((byte[])(this[this.tableImages.img1Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'img1\' in table \'Images\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableImages.img1Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public int studId {
                get {
                    try {
                        return ((int)(this[this.tableImages.studIdColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'studId\' in table \'Images\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableImages.studIdColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsimgNull() {
                return this.IsNull(this.tableImages.imgColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetimgNull() {
                this[this.tableImages.imgColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool Isimg1Null() {
                return this.IsNull(this.tableImages.img1Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void Setimg1Null() {
                this[this.tableImages.img1Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsstudIdNull() {
                return this.IsNull(this.tableImages.studIdColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetstudIdNull() {
                this[this.tableImages.studIdColumn] = global::System.Convert.DBNull;
            }
        }
    }
}

#pragma warning restore 1591
