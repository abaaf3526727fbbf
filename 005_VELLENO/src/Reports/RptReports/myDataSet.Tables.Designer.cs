// The DataSet body and the DataTables of myDataSet, written in the typed-DataSet style for the Row classes that
// myDataSet.cs and the myDataSet.N.Designer.cs pieces hold (their columns and types come from those rows).
namespace VELLENO.Reports.RptReports {
    using System;

    public partial class myDataSet : global::System.Data.DataSet {
        private SubjectCourseDataTable tableSubjectCourse;
        private PaymentDetailsDataTable tablePaymentDetails;
        private InstallmentDetailsDataTable tableInstallmentDetails;
        private StudFeeDetailsDataTable tableStudFeeDetails;
        private StudentRegDataTable tableStudentReg;
        private StudentSearchDataTable tableStudentSearch;
        private OutstandingSummaryDataTable tableOutstandingSummary;
        private NewSubjectWiseOutstandingDataTable tableNewSubjectWiseOutstanding;
        private StudentPaymentDataTable tableStudentPayment;
        private StudentCourseDataTable tableStudentCourse;
        private TestResultsDataTable tableTestResults;
        private TestsDataTable tableTests;
        private ImagesDataTable tableImages;
        private lastpayInfoDataTable tablelastpayInfo;
        private AttendanceTransactionDataTable tableAttendanceTransaction;
        private PresentyDataTable tablePresenty;
        private AttendanceMasterDataTable tableAttendanceMaster;
        private TrainerDetailsDataTable tableTrainerDetails;
        private StudentBatchDataTable tableStudentBatch;
        private tblDateWisePaymentDataTable tabletblDateWisePayment;
        private tblDateWiseOutstandingDataTable tabletblDateWiseOutstanding;
        private tblBatchWiseOutstandingDataTable tabletblBatchWiseOutstanding;
        private studentpresentyDataTable tablestudentpresenty;
        private StudentSubjectDataTable tableStudentSubject;
        private StudentWisePaymentsDataTable tableStudentWisePayments;
        private SubjectWiseOutstandingDataTable tableSubjectWiseOutstanding;
        private CourseWiseOutstandingDataTable tableCourseWiseOutstanding;
        private FollowupDetailsDataTable tableFollowupDetails;
        private FollowupStatusDataTable tableFollowupStatus;
        private UsersDataTable tableUsers;
        private IsMultiSubjectPayDataTable tableIsMultiSubjectPay;
        private StudentOutstandingsDataTable tableStudentOutstandings;
        private RefundDataTable tableRefund;
        private StudentIssuedMaterialsDataTable tableStudentIssuedMaterials;
        private IssueMaterialDataTable tableIssueMaterial;
        private ExpensesDataTable tableExpenses;
        private ExpenseTypesDataTable tableExpenseTypes;
        private CourseDataTable tableCourse;
        private SubjectWisePaymentDistrinbutionDataTable tableSubjectWisePaymentDistrinbution;
        private StudentsOtherFeesDataTable tableStudentsOtherFees;
        private OptionalFeesDataTable tableOptionalFees;
        private SubjectPaymentDataTable tableSubjectPayment;
        private Table2DataTable tableTable2;
        private TotalAttendanceDataTable tableTotalAttendance;
        private TestRankDataTable tableTestRank;
        private StudTestRankDataTable tableStudTestRank;
        private StaffAttendanceDataTable tableStaffAttendance;
        private StaffPaymentTableDataTable tableStaffPaymentTable;
        private EnquirySourceDataTable tableEnquirySource;
        private Staff_SalaryDataTable tableStaff_Salary;
        private PaymentBatchWiseDataTable tablePaymentBatchWise;
        private SmsLogDataTable tableSmsLog;
        private DatewiseStudentPaymentDataTable tableDatewiseStudentPayment;
        private StaffListDataTable tableStaffList;

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public myDataSet() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        [global::System.ComponentModel.Browsable(false)]
        public SubjectCourseDataTable SubjectCourse { get { return this.tableSubjectCourse; } }
        [global::System.ComponentModel.Browsable(false)]
        public PaymentDetailsDataTable PaymentDetails { get { return this.tablePaymentDetails; } }
        [global::System.ComponentModel.Browsable(false)]
        public InstallmentDetailsDataTable InstallmentDetails { get { return this.tableInstallmentDetails; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudFeeDetailsDataTable StudFeeDetails { get { return this.tableStudFeeDetails; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudentRegDataTable StudentReg { get { return this.tableStudentReg; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudentSearchDataTable StudentSearch { get { return this.tableStudentSearch; } }
        [global::System.ComponentModel.Browsable(false)]
        public OutstandingSummaryDataTable OutstandingSummary { get { return this.tableOutstandingSummary; } }
        [global::System.ComponentModel.Browsable(false)]
        public NewSubjectWiseOutstandingDataTable NewSubjectWiseOutstanding { get { return this.tableNewSubjectWiseOutstanding; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudentPaymentDataTable StudentPayment { get { return this.tableStudentPayment; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudentCourseDataTable StudentCourse { get { return this.tableStudentCourse; } }
        [global::System.ComponentModel.Browsable(false)]
        public TestResultsDataTable TestResults { get { return this.tableTestResults; } }
        [global::System.ComponentModel.Browsable(false)]
        public TestsDataTable Tests { get { return this.tableTests; } }
        [global::System.ComponentModel.Browsable(false)]
        public ImagesDataTable Images { get { return this.tableImages; } }
        [global::System.ComponentModel.Browsable(false)]
        public lastpayInfoDataTable lastpayInfo { get { return this.tablelastpayInfo; } }
        [global::System.ComponentModel.Browsable(false)]
        public AttendanceTransactionDataTable AttendanceTransaction { get { return this.tableAttendanceTransaction; } }
        [global::System.ComponentModel.Browsable(false)]
        public PresentyDataTable Presenty { get { return this.tablePresenty; } }
        [global::System.ComponentModel.Browsable(false)]
        public AttendanceMasterDataTable AttendanceMaster { get { return this.tableAttendanceMaster; } }
        [global::System.ComponentModel.Browsable(false)]
        public TrainerDetailsDataTable TrainerDetails { get { return this.tableTrainerDetails; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudentBatchDataTable StudentBatch { get { return this.tableStudentBatch; } }
        [global::System.ComponentModel.Browsable(false)]
        public tblDateWisePaymentDataTable tblDateWisePayment { get { return this.tabletblDateWisePayment; } }
        [global::System.ComponentModel.Browsable(false)]
        public tblDateWiseOutstandingDataTable tblDateWiseOutstanding { get { return this.tabletblDateWiseOutstanding; } }
        [global::System.ComponentModel.Browsable(false)]
        public tblBatchWiseOutstandingDataTable tblBatchWiseOutstanding { get { return this.tabletblBatchWiseOutstanding; } }
        [global::System.ComponentModel.Browsable(false)]
        public studentpresentyDataTable studentpresenty { get { return this.tablestudentpresenty; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudentSubjectDataTable StudentSubject { get { return this.tableStudentSubject; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudentWisePaymentsDataTable StudentWisePayments { get { return this.tableStudentWisePayments; } }
        [global::System.ComponentModel.Browsable(false)]
        public SubjectWiseOutstandingDataTable SubjectWiseOutstanding { get { return this.tableSubjectWiseOutstanding; } }
        [global::System.ComponentModel.Browsable(false)]
        public CourseWiseOutstandingDataTable CourseWiseOutstanding { get { return this.tableCourseWiseOutstanding; } }
        [global::System.ComponentModel.Browsable(false)]
        public FollowupDetailsDataTable FollowupDetails { get { return this.tableFollowupDetails; } }
        [global::System.ComponentModel.Browsable(false)]
        public FollowupStatusDataTable FollowupStatus { get { return this.tableFollowupStatus; } }
        [global::System.ComponentModel.Browsable(false)]
        public UsersDataTable Users { get { return this.tableUsers; } }
        [global::System.ComponentModel.Browsable(false)]
        public IsMultiSubjectPayDataTable IsMultiSubjectPay { get { return this.tableIsMultiSubjectPay; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudentOutstandingsDataTable StudentOutstandings { get { return this.tableStudentOutstandings; } }
        [global::System.ComponentModel.Browsable(false)]
        public RefundDataTable Refund { get { return this.tableRefund; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudentIssuedMaterialsDataTable StudentIssuedMaterials { get { return this.tableStudentIssuedMaterials; } }
        [global::System.ComponentModel.Browsable(false)]
        public IssueMaterialDataTable IssueMaterial { get { return this.tableIssueMaterial; } }
        [global::System.ComponentModel.Browsable(false)]
        public ExpensesDataTable Expenses { get { return this.tableExpenses; } }
        [global::System.ComponentModel.Browsable(false)]
        public ExpenseTypesDataTable ExpenseTypes { get { return this.tableExpenseTypes; } }
        [global::System.ComponentModel.Browsable(false)]
        public CourseDataTable Course { get { return this.tableCourse; } }
        [global::System.ComponentModel.Browsable(false)]
        public SubjectWisePaymentDistrinbutionDataTable SubjectWisePaymentDistrinbution { get { return this.tableSubjectWisePaymentDistrinbution; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudentsOtherFeesDataTable StudentsOtherFees { get { return this.tableStudentsOtherFees; } }
        [global::System.ComponentModel.Browsable(false)]
        public OptionalFeesDataTable OptionalFees { get { return this.tableOptionalFees; } }
        [global::System.ComponentModel.Browsable(false)]
        public SubjectPaymentDataTable SubjectPayment { get { return this.tableSubjectPayment; } }
        [global::System.ComponentModel.Browsable(false)]
        public Table2DataTable Table2 { get { return this.tableTable2; } }
        [global::System.ComponentModel.Browsable(false)]
        public TotalAttendanceDataTable TotalAttendance { get { return this.tableTotalAttendance; } }
        [global::System.ComponentModel.Browsable(false)]
        public TestRankDataTable TestRank { get { return this.tableTestRank; } }
        [global::System.ComponentModel.Browsable(false)]
        public StudTestRankDataTable StudTestRank { get { return this.tableStudTestRank; } }
        [global::System.ComponentModel.Browsable(false)]
        public StaffAttendanceDataTable StaffAttendance { get { return this.tableStaffAttendance; } }
        [global::System.ComponentModel.Browsable(false)]
        public StaffPaymentTableDataTable StaffPaymentTable { get { return this.tableStaffPaymentTable; } }
        [global::System.ComponentModel.Browsable(false)]
        public EnquirySourceDataTable EnquirySource { get { return this.tableEnquirySource; } }
        [global::System.ComponentModel.Browsable(false)]
        public Staff_SalaryDataTable Staff_Salary { get { return this.tableStaff_Salary; } }
        [global::System.ComponentModel.Browsable(false)]
        public PaymentBatchWiseDataTable PaymentBatchWise { get { return this.tablePaymentBatchWise; } }
        [global::System.ComponentModel.Browsable(false)]
        public SmsLogDataTable SmsLog { get { return this.tableSmsLog; } }
        [global::System.ComponentModel.Browsable(false)]
        public DatewiseStudentPaymentDataTable DatewiseStudentPayment { get { return this.tableDatewiseStudentPayment; } }
        [global::System.ComponentModel.Browsable(false)]
        public StaffListDataTable StaffList { get { return this.tableStaffList; } }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override global::System.Data.DataSet Clone() {
            myDataSet cln = ((myDataSet)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        internal void InitVars() {
            this.tableSubjectCourse = ((SubjectCourseDataTable)(base.Tables["SubjectCourse"]));
            if ((this.tableSubjectCourse != null)) { this.tableSubjectCourse.InitVars(); }
            this.tablePaymentDetails = ((PaymentDetailsDataTable)(base.Tables["PaymentDetails"]));
            if ((this.tablePaymentDetails != null)) { this.tablePaymentDetails.InitVars(); }
            this.tableInstallmentDetails = ((InstallmentDetailsDataTable)(base.Tables["InstallmentDetails"]));
            if ((this.tableInstallmentDetails != null)) { this.tableInstallmentDetails.InitVars(); }
            this.tableStudFeeDetails = ((StudFeeDetailsDataTable)(base.Tables["StudFeeDetails"]));
            if ((this.tableStudFeeDetails != null)) { this.tableStudFeeDetails.InitVars(); }
            this.tableStudentReg = ((StudentRegDataTable)(base.Tables["StudentReg"]));
            if ((this.tableStudentReg != null)) { this.tableStudentReg.InitVars(); }
            this.tableStudentSearch = ((StudentSearchDataTable)(base.Tables["StudentSearch"]));
            if ((this.tableStudentSearch != null)) { this.tableStudentSearch.InitVars(); }
            this.tableOutstandingSummary = ((OutstandingSummaryDataTable)(base.Tables["OutstandingSummary"]));
            if ((this.tableOutstandingSummary != null)) { this.tableOutstandingSummary.InitVars(); }
            this.tableNewSubjectWiseOutstanding = ((NewSubjectWiseOutstandingDataTable)(base.Tables["NewSubjectWiseOutstanding"]));
            if ((this.tableNewSubjectWiseOutstanding != null)) { this.tableNewSubjectWiseOutstanding.InitVars(); }
            this.tableStudentPayment = ((StudentPaymentDataTable)(base.Tables["StudentPayment"]));
            if ((this.tableStudentPayment != null)) { this.tableStudentPayment.InitVars(); }
            this.tableStudentCourse = ((StudentCourseDataTable)(base.Tables["StudentCourse"]));
            if ((this.tableStudentCourse != null)) { this.tableStudentCourse.InitVars(); }
            this.tableTestResults = ((TestResultsDataTable)(base.Tables["TestResults"]));
            if ((this.tableTestResults != null)) { this.tableTestResults.InitVars(); }
            this.tableTests = ((TestsDataTable)(base.Tables["Tests"]));
            if ((this.tableTests != null)) { this.tableTests.InitVars(); }
            this.tableImages = ((ImagesDataTable)(base.Tables["Images"]));
            if ((this.tableImages != null)) { this.tableImages.InitVars(); }
            this.tablelastpayInfo = ((lastpayInfoDataTable)(base.Tables["lastpayInfo"]));
            if ((this.tablelastpayInfo != null)) { this.tablelastpayInfo.InitVars(); }
            this.tableAttendanceTransaction = ((AttendanceTransactionDataTable)(base.Tables["AttendanceTransaction"]));
            if ((this.tableAttendanceTransaction != null)) { this.tableAttendanceTransaction.InitVars(); }
            this.tablePresenty = ((PresentyDataTable)(base.Tables["Presenty"]));
            if ((this.tablePresenty != null)) { this.tablePresenty.InitVars(); }
            this.tableAttendanceMaster = ((AttendanceMasterDataTable)(base.Tables["AttendanceMaster"]));
            if ((this.tableAttendanceMaster != null)) { this.tableAttendanceMaster.InitVars(); }
            this.tableTrainerDetails = ((TrainerDetailsDataTable)(base.Tables["TrainerDetails"]));
            if ((this.tableTrainerDetails != null)) { this.tableTrainerDetails.InitVars(); }
            this.tableStudentBatch = ((StudentBatchDataTable)(base.Tables["StudentBatch"]));
            if ((this.tableStudentBatch != null)) { this.tableStudentBatch.InitVars(); }
            this.tabletblDateWisePayment = ((tblDateWisePaymentDataTable)(base.Tables["tblDateWisePayment"]));
            if ((this.tabletblDateWisePayment != null)) { this.tabletblDateWisePayment.InitVars(); }
            this.tabletblDateWiseOutstanding = ((tblDateWiseOutstandingDataTable)(base.Tables["tblDateWiseOutstanding"]));
            if ((this.tabletblDateWiseOutstanding != null)) { this.tabletblDateWiseOutstanding.InitVars(); }
            this.tabletblBatchWiseOutstanding = ((tblBatchWiseOutstandingDataTable)(base.Tables["tblBatchWiseOutstanding"]));
            if ((this.tabletblBatchWiseOutstanding != null)) { this.tabletblBatchWiseOutstanding.InitVars(); }
            this.tablestudentpresenty = ((studentpresentyDataTable)(base.Tables["studentpresenty"]));
            if ((this.tablestudentpresenty != null)) { this.tablestudentpresenty.InitVars(); }
            this.tableStudentSubject = ((StudentSubjectDataTable)(base.Tables["StudentSubject"]));
            if ((this.tableStudentSubject != null)) { this.tableStudentSubject.InitVars(); }
            this.tableStudentWisePayments = ((StudentWisePaymentsDataTable)(base.Tables["StudentWisePayments"]));
            if ((this.tableStudentWisePayments != null)) { this.tableStudentWisePayments.InitVars(); }
            this.tableSubjectWiseOutstanding = ((SubjectWiseOutstandingDataTable)(base.Tables["SubjectWiseOutstanding"]));
            if ((this.tableSubjectWiseOutstanding != null)) { this.tableSubjectWiseOutstanding.InitVars(); }
            this.tableCourseWiseOutstanding = ((CourseWiseOutstandingDataTable)(base.Tables["CourseWiseOutstanding"]));
            if ((this.tableCourseWiseOutstanding != null)) { this.tableCourseWiseOutstanding.InitVars(); }
            this.tableFollowupDetails = ((FollowupDetailsDataTable)(base.Tables["FollowupDetails"]));
            if ((this.tableFollowupDetails != null)) { this.tableFollowupDetails.InitVars(); }
            this.tableFollowupStatus = ((FollowupStatusDataTable)(base.Tables["FollowupStatus"]));
            if ((this.tableFollowupStatus != null)) { this.tableFollowupStatus.InitVars(); }
            this.tableUsers = ((UsersDataTable)(base.Tables["Users"]));
            if ((this.tableUsers != null)) { this.tableUsers.InitVars(); }
            this.tableIsMultiSubjectPay = ((IsMultiSubjectPayDataTable)(base.Tables["IsMultiSubjectPay"]));
            if ((this.tableIsMultiSubjectPay != null)) { this.tableIsMultiSubjectPay.InitVars(); }
            this.tableStudentOutstandings = ((StudentOutstandingsDataTable)(base.Tables["StudentOutstandings"]));
            if ((this.tableStudentOutstandings != null)) { this.tableStudentOutstandings.InitVars(); }
            this.tableRefund = ((RefundDataTable)(base.Tables["Refund"]));
            if ((this.tableRefund != null)) { this.tableRefund.InitVars(); }
            this.tableStudentIssuedMaterials = ((StudentIssuedMaterialsDataTable)(base.Tables["StudentIssuedMaterials"]));
            if ((this.tableStudentIssuedMaterials != null)) { this.tableStudentIssuedMaterials.InitVars(); }
            this.tableIssueMaterial = ((IssueMaterialDataTable)(base.Tables["IssueMaterial"]));
            if ((this.tableIssueMaterial != null)) { this.tableIssueMaterial.InitVars(); }
            this.tableExpenses = ((ExpensesDataTable)(base.Tables["Expenses"]));
            if ((this.tableExpenses != null)) { this.tableExpenses.InitVars(); }
            this.tableExpenseTypes = ((ExpenseTypesDataTable)(base.Tables["ExpenseTypes"]));
            if ((this.tableExpenseTypes != null)) { this.tableExpenseTypes.InitVars(); }
            this.tableCourse = ((CourseDataTable)(base.Tables["Course"]));
            if ((this.tableCourse != null)) { this.tableCourse.InitVars(); }
            this.tableSubjectWisePaymentDistrinbution = ((SubjectWisePaymentDistrinbutionDataTable)(base.Tables["SubjectWisePaymentDistrinbution"]));
            if ((this.tableSubjectWisePaymentDistrinbution != null)) { this.tableSubjectWisePaymentDistrinbution.InitVars(); }
            this.tableStudentsOtherFees = ((StudentsOtherFeesDataTable)(base.Tables["StudentsOtherFees"]));
            if ((this.tableStudentsOtherFees != null)) { this.tableStudentsOtherFees.InitVars(); }
            this.tableOptionalFees = ((OptionalFeesDataTable)(base.Tables["OptionalFees"]));
            if ((this.tableOptionalFees != null)) { this.tableOptionalFees.InitVars(); }
            this.tableSubjectPayment = ((SubjectPaymentDataTable)(base.Tables["SubjectPayment"]));
            if ((this.tableSubjectPayment != null)) { this.tableSubjectPayment.InitVars(); }
            this.tableTable2 = ((Table2DataTable)(base.Tables["Table2"]));
            if ((this.tableTable2 != null)) { this.tableTable2.InitVars(); }
            this.tableTotalAttendance = ((TotalAttendanceDataTable)(base.Tables["TotalAttendance"]));
            if ((this.tableTotalAttendance != null)) { this.tableTotalAttendance.InitVars(); }
            this.tableTestRank = ((TestRankDataTable)(base.Tables["TestRank"]));
            if ((this.tableTestRank != null)) { this.tableTestRank.InitVars(); }
            this.tableStudTestRank = ((StudTestRankDataTable)(base.Tables["StudTestRank"]));
            if ((this.tableStudTestRank != null)) { this.tableStudTestRank.InitVars(); }
            this.tableStaffAttendance = ((StaffAttendanceDataTable)(base.Tables["StaffAttendance"]));
            if ((this.tableStaffAttendance != null)) { this.tableStaffAttendance.InitVars(); }
            this.tableStaffPaymentTable = ((StaffPaymentTableDataTable)(base.Tables["StaffPaymentTable"]));
            if ((this.tableStaffPaymentTable != null)) { this.tableStaffPaymentTable.InitVars(); }
            this.tableEnquirySource = ((EnquirySourceDataTable)(base.Tables["EnquirySource"]));
            if ((this.tableEnquirySource != null)) { this.tableEnquirySource.InitVars(); }
            this.tableStaff_Salary = ((Staff_SalaryDataTable)(base.Tables["Staff_Salary"]));
            if ((this.tableStaff_Salary != null)) { this.tableStaff_Salary.InitVars(); }
            this.tablePaymentBatchWise = ((PaymentBatchWiseDataTable)(base.Tables["PaymentBatchWise"]));
            if ((this.tablePaymentBatchWise != null)) { this.tablePaymentBatchWise.InitVars(); }
            this.tableSmsLog = ((SmsLogDataTable)(base.Tables["SmsLog"]));
            if ((this.tableSmsLog != null)) { this.tableSmsLog.InitVars(); }
            this.tableDatewiseStudentPayment = ((DatewiseStudentPaymentDataTable)(base.Tables["DatewiseStudentPayment"]));
            if ((this.tableDatewiseStudentPayment != null)) { this.tableDatewiseStudentPayment.InitVars(); }
            this.tableStaffList = ((StaffListDataTable)(base.Tables["StaffList"]));
            if ((this.tableStaffList != null)) { this.tableStaffList.InitVars(); }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void InitClass() {
            this.DataSetName = "myDataSet";
            this.Namespace = "http://tempuri.org/myDataSet.xsd";
            this.EnforceConstraints = true;
            this.tableSubjectCourse = new SubjectCourseDataTable();
            base.Tables.Add(this.tableSubjectCourse);
            this.tablePaymentDetails = new PaymentDetailsDataTable();
            base.Tables.Add(this.tablePaymentDetails);
            this.tableInstallmentDetails = new InstallmentDetailsDataTable();
            base.Tables.Add(this.tableInstallmentDetails);
            this.tableStudFeeDetails = new StudFeeDetailsDataTable();
            base.Tables.Add(this.tableStudFeeDetails);
            this.tableStudentReg = new StudentRegDataTable();
            base.Tables.Add(this.tableStudentReg);
            this.tableStudentSearch = new StudentSearchDataTable();
            base.Tables.Add(this.tableStudentSearch);
            this.tableOutstandingSummary = new OutstandingSummaryDataTable();
            base.Tables.Add(this.tableOutstandingSummary);
            this.tableNewSubjectWiseOutstanding = new NewSubjectWiseOutstandingDataTable();
            base.Tables.Add(this.tableNewSubjectWiseOutstanding);
            this.tableStudentPayment = new StudentPaymentDataTable();
            base.Tables.Add(this.tableStudentPayment);
            this.tableStudentCourse = new StudentCourseDataTable();
            base.Tables.Add(this.tableStudentCourse);
            this.tableTestResults = new TestResultsDataTable();
            base.Tables.Add(this.tableTestResults);
            this.tableTests = new TestsDataTable();
            base.Tables.Add(this.tableTests);
            this.tableImages = new ImagesDataTable();
            base.Tables.Add(this.tableImages);
            this.tablelastpayInfo = new lastpayInfoDataTable();
            base.Tables.Add(this.tablelastpayInfo);
            this.tableAttendanceTransaction = new AttendanceTransactionDataTable();
            base.Tables.Add(this.tableAttendanceTransaction);
            this.tablePresenty = new PresentyDataTable();
            base.Tables.Add(this.tablePresenty);
            this.tableAttendanceMaster = new AttendanceMasterDataTable();
            base.Tables.Add(this.tableAttendanceMaster);
            this.tableTrainerDetails = new TrainerDetailsDataTable();
            base.Tables.Add(this.tableTrainerDetails);
            this.tableStudentBatch = new StudentBatchDataTable();
            base.Tables.Add(this.tableStudentBatch);
            this.tabletblDateWisePayment = new tblDateWisePaymentDataTable();
            base.Tables.Add(this.tabletblDateWisePayment);
            this.tabletblDateWiseOutstanding = new tblDateWiseOutstandingDataTable();
            base.Tables.Add(this.tabletblDateWiseOutstanding);
            this.tabletblBatchWiseOutstanding = new tblBatchWiseOutstandingDataTable();
            base.Tables.Add(this.tabletblBatchWiseOutstanding);
            this.tablestudentpresenty = new studentpresentyDataTable();
            base.Tables.Add(this.tablestudentpresenty);
            this.tableStudentSubject = new StudentSubjectDataTable();
            base.Tables.Add(this.tableStudentSubject);
            this.tableStudentWisePayments = new StudentWisePaymentsDataTable();
            base.Tables.Add(this.tableStudentWisePayments);
            this.tableSubjectWiseOutstanding = new SubjectWiseOutstandingDataTable();
            base.Tables.Add(this.tableSubjectWiseOutstanding);
            this.tableCourseWiseOutstanding = new CourseWiseOutstandingDataTable();
            base.Tables.Add(this.tableCourseWiseOutstanding);
            this.tableFollowupDetails = new FollowupDetailsDataTable();
            base.Tables.Add(this.tableFollowupDetails);
            this.tableFollowupStatus = new FollowupStatusDataTable();
            base.Tables.Add(this.tableFollowupStatus);
            this.tableUsers = new UsersDataTable();
            base.Tables.Add(this.tableUsers);
            this.tableIsMultiSubjectPay = new IsMultiSubjectPayDataTable();
            base.Tables.Add(this.tableIsMultiSubjectPay);
            this.tableStudentOutstandings = new StudentOutstandingsDataTable();
            base.Tables.Add(this.tableStudentOutstandings);
            this.tableRefund = new RefundDataTable();
            base.Tables.Add(this.tableRefund);
            this.tableStudentIssuedMaterials = new StudentIssuedMaterialsDataTable();
            base.Tables.Add(this.tableStudentIssuedMaterials);
            this.tableIssueMaterial = new IssueMaterialDataTable();
            base.Tables.Add(this.tableIssueMaterial);
            this.tableExpenses = new ExpensesDataTable();
            base.Tables.Add(this.tableExpenses);
            this.tableExpenseTypes = new ExpenseTypesDataTable();
            base.Tables.Add(this.tableExpenseTypes);
            this.tableCourse = new CourseDataTable();
            base.Tables.Add(this.tableCourse);
            this.tableSubjectWisePaymentDistrinbution = new SubjectWisePaymentDistrinbutionDataTable();
            base.Tables.Add(this.tableSubjectWisePaymentDistrinbution);
            this.tableStudentsOtherFees = new StudentsOtherFeesDataTable();
            base.Tables.Add(this.tableStudentsOtherFees);
            this.tableOptionalFees = new OptionalFeesDataTable();
            base.Tables.Add(this.tableOptionalFees);
            this.tableSubjectPayment = new SubjectPaymentDataTable();
            base.Tables.Add(this.tableSubjectPayment);
            this.tableTable2 = new Table2DataTable();
            base.Tables.Add(this.tableTable2);
            this.tableTotalAttendance = new TotalAttendanceDataTable();
            base.Tables.Add(this.tableTotalAttendance);
            this.tableTestRank = new TestRankDataTable();
            base.Tables.Add(this.tableTestRank);
            this.tableStudTestRank = new StudTestRankDataTable();
            base.Tables.Add(this.tableStudTestRank);
            this.tableStaffAttendance = new StaffAttendanceDataTable();
            base.Tables.Add(this.tableStaffAttendance);
            this.tableStaffPaymentTable = new StaffPaymentTableDataTable();
            base.Tables.Add(this.tableStaffPaymentTable);
            this.tableEnquirySource = new EnquirySourceDataTable();
            base.Tables.Add(this.tableEnquirySource);
            this.tableStaff_Salary = new Staff_SalaryDataTable();
            base.Tables.Add(this.tableStaff_Salary);
            this.tablePaymentBatchWise = new PaymentBatchWiseDataTable();
            base.Tables.Add(this.tablePaymentBatchWise);
            this.tableSmsLog = new SmsLogDataTable();
            base.Tables.Add(this.tableSmsLog);
            this.tableDatewiseStudentPayment = new DatewiseStudentPaymentDataTable();
            base.Tables.Add(this.tableDatewiseStudentPayment);
            this.tableStaffList = new StaffListDataTable();
            base.Tables.Add(this.tableStaffList);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedDataSetSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
            myDataSet ds = new myDataSet();
            global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
            global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
            global::System.Xml.Schema.XmlSchemaAny any = new global::System.Xml.Schema.XmlSchemaAny();
            any.Namespace = ds.Namespace;
            sequence.Items.Add(any);
            type.Particle = sequence;
            global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
            if (!xs.Contains(dsSchema.TargetNamespace)) { xs.Add(dsSchema); }
            return type;
        }

        public delegate void SubjectCourseRowChangeEventHandler(object sender, SubjectCourseRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class SubjectCourseDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnFees;
            private global::System.Data.DataColumn columnDuration;
            private global::System.Data.DataColumn columnCourse;

            public SubjectCourseDataTable() {
                this.TableName = "SubjectCourse";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn FeesColumn { get { return this.columnFees; } }
            public global::System.Data.DataColumn DurationColumn { get { return this.columnDuration; } }
            public global::System.Data.DataColumn CourseColumn { get { return this.columnCourse; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public SubjectCourseRow this[int index] { get { return ((SubjectCourseRow)(this.Rows[index])); } }

            public event SubjectCourseRowChangeEventHandler SubjectCourseRowChanging;
            public event SubjectCourseRowChangeEventHandler SubjectCourseRowChanged;
            public event SubjectCourseRowChangeEventHandler SubjectCourseRowDeleting;
            public event SubjectCourseRowChangeEventHandler SubjectCourseRowDeleted;

            public void AddSubjectCourseRow(SubjectCourseRow row) { this.Rows.Add(row); }

            public SubjectCourseRow NewSubjectCourseRow() { return ((SubjectCourseRow)(this.NewRow())); }

            public void RemoveSubjectCourseRow(SubjectCourseRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                SubjectCourseDataTable cln = ((SubjectCourseDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new SubjectCourseDataTable(); }

            internal void InitVars() {
                this.columnName = base.Columns["Name"];
                this.columnFees = base.Columns["Fees"];
                this.columnDuration = base.Columns["Duration"];
                this.columnCourse = base.Columns["Course"];
            }

            private void InitClass() {
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnFees = new global::System.Data.DataColumn("Fees", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFees);
                this.columnDuration = new global::System.Data.DataColumn("Duration", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDuration);
                this.columnCourse = new global::System.Data.DataColumn("Course", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCourse);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new SubjectCourseRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(SubjectCourseRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.SubjectCourseRowChanged != null)) { this.SubjectCourseRowChanged(this, new SubjectCourseRowChangeEvent(((SubjectCourseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.SubjectCourseRowChanging != null)) { this.SubjectCourseRowChanging(this, new SubjectCourseRowChangeEvent(((SubjectCourseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.SubjectCourseRowDeleted != null)) { this.SubjectCourseRowDeleted(this, new SubjectCourseRowChangeEvent(((SubjectCourseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.SubjectCourseRowDeleting != null)) { this.SubjectCourseRowDeleting(this, new SubjectCourseRowChangeEvent(((SubjectCourseRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class SubjectCourseRowChangeEvent : global::System.EventArgs {
            private SubjectCourseRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public SubjectCourseRowChangeEvent(SubjectCourseRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public SubjectCourseRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void PaymentDetailsRowChangeEventHandler(object sender, PaymentDetailsRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class PaymentDetailsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnPayID;
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnCourseID;
            private global::System.Data.DataColumn columnFees;
            private global::System.Data.DataColumn columnNoOfInst;
            private global::System.Data.DataColumn columnCompleted;
            private global::System.Data.DataColumn columnBatchID;

            public PaymentDetailsDataTable() {
                this.TableName = "PaymentDetails";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn PayIDColumn { get { return this.columnPayID; } }
            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn CourseIDColumn { get { return this.columnCourseID; } }
            public global::System.Data.DataColumn FeesColumn { get { return this.columnFees; } }
            public global::System.Data.DataColumn NoOfInstColumn { get { return this.columnNoOfInst; } }
            public global::System.Data.DataColumn CompletedColumn { get { return this.columnCompleted; } }
            public global::System.Data.DataColumn BatchIDColumn { get { return this.columnBatchID; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public PaymentDetailsRow this[int index] { get { return ((PaymentDetailsRow)(this.Rows[index])); } }

            public event PaymentDetailsRowChangeEventHandler PaymentDetailsRowChanging;
            public event PaymentDetailsRowChangeEventHandler PaymentDetailsRowChanged;
            public event PaymentDetailsRowChangeEventHandler PaymentDetailsRowDeleting;
            public event PaymentDetailsRowChangeEventHandler PaymentDetailsRowDeleted;

            public void AddPaymentDetailsRow(PaymentDetailsRow row) { this.Rows.Add(row); }

            public PaymentDetailsRow NewPaymentDetailsRow() { return ((PaymentDetailsRow)(this.NewRow())); }

            public void RemovePaymentDetailsRow(PaymentDetailsRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                PaymentDetailsDataTable cln = ((PaymentDetailsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new PaymentDetailsDataTable(); }

            internal void InitVars() {
                this.columnPayID = base.Columns["PayID"];
                this.columnStudID = base.Columns["StudID"];
                this.columnCourseID = base.Columns["CourseID"];
                this.columnFees = base.Columns["Fees"];
                this.columnNoOfInst = base.Columns["NoOfInst"];
                this.columnCompleted = base.Columns["Completed"];
                this.columnBatchID = base.Columns["BatchID"];
            }

            private void InitClass() {
                this.columnPayID = new global::System.Data.DataColumn("PayID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayID);
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnCourseID = new global::System.Data.DataColumn("CourseID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCourseID);
                this.columnFees = new global::System.Data.DataColumn("Fees", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFees);
                this.columnNoOfInst = new global::System.Data.DataColumn("NoOfInst", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNoOfInst);
                this.columnCompleted = new global::System.Data.DataColumn("Completed", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompleted);
                this.columnBatchID = new global::System.Data.DataColumn("BatchID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBatchID);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new PaymentDetailsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(PaymentDetailsRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.PaymentDetailsRowChanged != null)) { this.PaymentDetailsRowChanged(this, new PaymentDetailsRowChangeEvent(((PaymentDetailsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.PaymentDetailsRowChanging != null)) { this.PaymentDetailsRowChanging(this, new PaymentDetailsRowChangeEvent(((PaymentDetailsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.PaymentDetailsRowDeleted != null)) { this.PaymentDetailsRowDeleted(this, new PaymentDetailsRowChangeEvent(((PaymentDetailsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.PaymentDetailsRowDeleting != null)) { this.PaymentDetailsRowDeleting(this, new PaymentDetailsRowChangeEvent(((PaymentDetailsRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class PaymentDetailsRowChangeEvent : global::System.EventArgs {
            private PaymentDetailsRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public PaymentDetailsRowChangeEvent(PaymentDetailsRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public PaymentDetailsRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void InstallmentDetailsRowChangeEventHandler(object sender, InstallmentDetailsRowChangeEvent e);

        public partial class InstallmentDetailsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnInstID;
            private global::System.Data.DataColumn columnPayID;
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnStudPay;
            private global::System.Data.DataColumn columnInstallmentAmount;
            private global::System.Data.DataColumn columnInstalmentNo;
            private global::System.Data.DataColumn columnByCheque;
            private global::System.Data.DataColumn columnChequeNo;
            private global::System.Data.DataColumn columnBankName;
            private global::System.Data.DataColumn columnBankAddress;
            private global::System.Data.DataColumn columnPayDate;
            private global::System.Data.DataColumn columncurrentInstallment;
            private global::System.Data.DataColumn columnInstallmentDate;
            private global::System.Data.DataColumn columnReceiptNo;
            private global::System.Data.DataColumn columntaxAmount;
            private global::System.Data.DataColumn columnprovReceipt;
            private global::System.Data.DataColumn columnDiscount;
            private global::System.Data.DataColumn columnChequeDate;
            private InstallmentDetailsRowChangeEventHandler aa;
            private InstallmentDetailsRowChangeEventHandler z;
            private InstallmentDetailsRowChangeEventHandler ac;
            private InstallmentDetailsRowChangeEventHandler ab;

            public InstallmentDetailsDataTable() {
                this.TableName = "InstallmentDetails";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn InstIDColumn { get { return this.columnInstID; } }
            public global::System.Data.DataColumn PayIDColumn { get { return this.columnPayID; } }
            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn StudPayColumn { get { return this.columnStudPay; } }
            public global::System.Data.DataColumn InstallmentAmountColumn { get { return this.columnInstallmentAmount; } }
            public global::System.Data.DataColumn InstalmentNoColumn { get { return this.columnInstalmentNo; } }
            public global::System.Data.DataColumn ByChequeColumn { get { return this.columnByCheque; } }
            public global::System.Data.DataColumn ChequeNoColumn { get { return this.columnChequeNo; } }
            public global::System.Data.DataColumn BankNameColumn { get { return this.columnBankName; } }
            public global::System.Data.DataColumn BankAddressColumn { get { return this.columnBankAddress; } }
            public global::System.Data.DataColumn PayDateColumn { get { return this.columnPayDate; } }
            public global::System.Data.DataColumn currentInstallmentColumn { get { return this.columncurrentInstallment; } }
            public global::System.Data.DataColumn InstallmentDateColumn { get { return this.columnInstallmentDate; } }
            public global::System.Data.DataColumn ReceiptNoColumn { get { return this.columnReceiptNo; } }
            public global::System.Data.DataColumn taxAmountColumn { get { return this.columntaxAmount; } }
            public global::System.Data.DataColumn provReceiptColumn { get { return this.columnprovReceipt; } }
            public global::System.Data.DataColumn DiscountColumn { get { return this.columnDiscount; } }
            public global::System.Data.DataColumn ChequeDateColumn { get { return this.columnChequeDate; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public InstallmentDetailsRow this[int index] { get { return ((InstallmentDetailsRow)(this.Rows[index])); } }

            public event InstallmentDetailsRowChangeEventHandler InstallmentDetailsRowChanging { add { this.z += value; } remove { this.z -= value; } }
            public event InstallmentDetailsRowChangeEventHandler InstallmentDetailsRowChanged { add { this.aa += value; } remove { this.aa -= value; } }
            public event InstallmentDetailsRowChangeEventHandler InstallmentDetailsRowDeleting { add { this.ab += value; } remove { this.ab -= value; } }
            public event InstallmentDetailsRowChangeEventHandler InstallmentDetailsRowDeleted { add { this.ac += value; } remove { this.ac -= value; } }

        }

        public class InstallmentDetailsRowChangeEvent : global::System.EventArgs {
            private InstallmentDetailsRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public InstallmentDetailsRowChangeEvent(InstallmentDetailsRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public InstallmentDetailsRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudFeeDetailsRowChangeEventHandler(object sender, StudFeeDetailsRowChangeEvent e);

        public partial class StudFeeDetailsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {



        }

        public class StudFeeDetailsRowChangeEvent : global::System.EventArgs {
            private StudFeeDetailsRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudFeeDetailsRowChangeEvent(StudFeeDetailsRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudFeeDetailsRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudentRegRowChangeEventHandler(object sender, StudentRegRowChangeEvent e);

        public partial class StudentRegDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {

            public global::System.Data.DataColumn F_FNameColumn { get { return this.columnF_FName; } }
            public global::System.Data.DataColumn F_MNameColumn { get { return this.columnF_MName; } }
            public global::System.Data.DataColumn F_LNameColumn { get { return this.columnF_LName; } }
            public global::System.Data.DataColumn M_FNameColumn { get { return this.columnM_FName; } }
            public global::System.Data.DataColumn M_MNameColumn { get { return this.columnM_MName; } }
            public global::System.Data.DataColumn M_LNameColumn { get { return this.columnM_LName; } }
            public global::System.Data.DataColumn StateColumn { get { return this.columnState; } }
            public global::System.Data.DataColumn PincodeColumn { get { return this.columnPincode; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StudentRegRow this[int index] { get { return ((StudentRegRow)(this.Rows[index])); } }

            public event StudentRegRowChangeEventHandler StudentRegRowChanging { add { this.studentRegRowChangingHandler += value; } remove { this.studentRegRowChangingHandler -= value; } }
            public event StudentRegRowChangeEventHandler StudentRegRowChanged { add { this.studentRegRowChangedHandler += value; } remove { this.studentRegRowChangedHandler -= value; } }
            public event StudentRegRowChangeEventHandler StudentRegRowDeleting { add { this.studentRegRowDeletingHandler += value; } remove { this.studentRegRowDeletingHandler -= value; } }
            public event StudentRegRowChangeEventHandler StudentRegRowDeleted { add { this.studentRegRowDeletedHandler += value; } remove { this.studentRegRowDeletedHandler -= value; } }

            public void AddStudentRegRow(StudentRegRow row) { this.Rows.Add(row); }

            public StudentRegRow NewStudentRegRow() { return ((StudentRegRow)(this.NewRow())); }

            public void RemoveStudentRegRow(StudentRegRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StudentRegDataTable cln = ((StudentRegDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StudentRegDataTable(); }

            internal void InitVars() {
                this.columnStudID = base.Columns["StudID"];
                this.columnFName = base.Columns["FName"];
                this.columnMName = base.Columns["MName"];
                this.columnLName = base.Columns["LName"];
                this.columnGender = base.Columns["Gender"];
                this.columnDOB = base.Columns["DOB"];
                this.columnAddress = base.Columns["Address"];
                this.columnCity = base.Columns["City"];
                this.columnContact = base.Columns["Contact"];
                this.columnFMob = base.Columns["FMob"];
                this.columnMMob = base.Columns["MMob"];
                this.columnHome = base.Columns["Home"];
                this.columnEmailID = base.Columns["EmailID"];
                this.columnCollegeID = base.Columns["CollegeID"];
                this.columnStream = base.Columns["Stream"];
                this.columnclass = base.Columns["class"];
                this.columnReg = base.Columns["Reg"];
                this.columnRegistrationNumber = base.Columns["RegistrationNumber"];
                this.columnJoinDate = base.Columns["JoinDate"];
                this.columnSemester = base.Columns["Semester"];
                this.columnF_FName = base.Columns["F_FName"];
                this.columnF_MName = base.Columns["F_MName"];
                this.columnF_LName = base.Columns["F_LName"];
                this.columnM_FName = base.Columns["M_FName"];
                this.columnM_MName = base.Columns["M_MName"];
                this.columnM_LName = base.Columns["M_LName"];
                this.columnState = base.Columns["State"];
                this.columnPincode = base.Columns["Pincode"];
            }

            private void InitClass() {
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnFName = new global::System.Data.DataColumn("FName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFName);
                this.columnMName = new global::System.Data.DataColumn("MName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMName);
                this.columnLName = new global::System.Data.DataColumn("LName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLName);
                this.columnGender = new global::System.Data.DataColumn("Gender", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnGender);
                this.columnDOB = new global::System.Data.DataColumn("DOB", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDOB);
                this.columnAddress = new global::System.Data.DataColumn("Address", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress);
                this.columnCity = new global::System.Data.DataColumn("City", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCity);
                this.columnContact = new global::System.Data.DataColumn("Contact", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnContact);
                this.columnFMob = new global::System.Data.DataColumn("FMob", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFMob);
                this.columnMMob = new global::System.Data.DataColumn("MMob", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMMob);
                this.columnHome = new global::System.Data.DataColumn("Home", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHome);
                this.columnEmailID = new global::System.Data.DataColumn("EmailID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEmailID);
                this.columnCollegeID = new global::System.Data.DataColumn("CollegeID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCollegeID);
                this.columnStream = new global::System.Data.DataColumn("Stream", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStream);
                this.columnclass = new global::System.Data.DataColumn("class", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnclass);
                this.columnReg = new global::System.Data.DataColumn("Reg", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnReg);
                this.columnRegistrationNumber = new global::System.Data.DataColumn("RegistrationNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegistrationNumber);
                this.columnJoinDate = new global::System.Data.DataColumn("JoinDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJoinDate);
                this.columnSemester = new global::System.Data.DataColumn("Semester", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSemester);
                this.columnF_FName = new global::System.Data.DataColumn("F_FName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnF_FName);
                this.columnF_MName = new global::System.Data.DataColumn("F_MName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnF_MName);
                this.columnF_LName = new global::System.Data.DataColumn("F_LName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnF_LName);
                this.columnM_FName = new global::System.Data.DataColumn("M_FName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnM_FName);
                this.columnM_MName = new global::System.Data.DataColumn("M_MName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnM_MName);
                this.columnM_LName = new global::System.Data.DataColumn("M_LName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnM_LName);
                this.columnState = new global::System.Data.DataColumn("State", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState);
                this.columnPincode = new global::System.Data.DataColumn("Pincode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPincode);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StudentRegRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StudentRegRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.studentRegRowChangedHandler != null)) { this.studentRegRowChangedHandler(this, new StudentRegRowChangeEvent(((StudentRegRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.studentRegRowChangingHandler != null)) { this.studentRegRowChangingHandler(this, new StudentRegRowChangeEvent(((StudentRegRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.studentRegRowDeletedHandler != null)) { this.studentRegRowDeletedHandler(this, new StudentRegRowChangeEvent(((StudentRegRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.studentRegRowDeletingHandler != null)) { this.studentRegRowDeletingHandler(this, new StudentRegRowChangeEvent(((StudentRegRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StudentRegRowChangeEvent : global::System.EventArgs {
            private StudentRegRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudentRegRowChangeEvent(StudentRegRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudentRegRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudentSearchRowChangeEventHandler(object sender, StudentSearchRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudentSearchDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnStudId;
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnRegNo;
            private global::System.Data.DataColumn columnDate;
            private global::System.Data.DataColumn columnContact;
            private global::System.Data.DataColumn columnAddress;
            private global::System.Data.DataColumn columnReg;
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnCity;
            private global::System.Data.DataColumn columnPincode;
            private global::System.Data.DataColumn columnState;

            public StudentSearchDataTable() {
                this.TableName = "StudentSearch";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn StudIdColumn { get { return this.columnStudId; } }
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn RegNoColumn { get { return this.columnRegNo; } }
            public global::System.Data.DataColumn DateColumn { get { return this.columnDate; } }
            public global::System.Data.DataColumn ContactColumn { get { return this.columnContact; } }
            public global::System.Data.DataColumn AddressColumn { get { return this.columnAddress; } }
            public global::System.Data.DataColumn RegColumn { get { return this.columnReg; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn CityColumn { get { return this.columnCity; } }
            public global::System.Data.DataColumn PincodeColumn { get { return this.columnPincode; } }
            public global::System.Data.DataColumn StateColumn { get { return this.columnState; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StudentSearchRow this[int index] { get { return ((StudentSearchRow)(this.Rows[index])); } }

            public event StudentSearchRowChangeEventHandler StudentSearchRowChanging;
            public event StudentSearchRowChangeEventHandler StudentSearchRowChanged;
            public event StudentSearchRowChangeEventHandler StudentSearchRowDeleting;
            public event StudentSearchRowChangeEventHandler StudentSearchRowDeleted;

            public void AddStudentSearchRow(StudentSearchRow row) { this.Rows.Add(row); }

            public StudentSearchRow NewStudentSearchRow() { return ((StudentSearchRow)(this.NewRow())); }

            public void RemoveStudentSearchRow(StudentSearchRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StudentSearchDataTable cln = ((StudentSearchDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StudentSearchDataTable(); }

            internal void InitVars() {
                this.columnStudId = base.Columns["StudId"];
                this.columnName = base.Columns["Name"];
                this.columnRegNo = base.Columns["RegNo"];
                this.columnDate = base.Columns["Date"];
                this.columnContact = base.Columns["Contact"];
                this.columnAddress = base.Columns["Address"];
                this.columnReg = base.Columns["Reg"];
                this.columnSubject = base.Columns["Subject"];
                this.columnCity = base.Columns["City"];
                this.columnPincode = base.Columns["Pincode"];
                this.columnState = base.Columns["State"];
            }

            private void InitClass() {
                this.columnStudId = new global::System.Data.DataColumn("StudId", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudId);
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnRegNo = new global::System.Data.DataColumn("RegNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegNo);
                this.columnDate = new global::System.Data.DataColumn("Date", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnContact = new global::System.Data.DataColumn("Contact", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnContact);
                this.columnAddress = new global::System.Data.DataColumn("Address", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress);
                this.columnReg = new global::System.Data.DataColumn("Reg", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnReg);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnCity = new global::System.Data.DataColumn("City", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCity);
                this.columnPincode = new global::System.Data.DataColumn("Pincode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPincode);
                this.columnState = new global::System.Data.DataColumn("State", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StudentSearchRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StudentSearchRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StudentSearchRowChanged != null)) { this.StudentSearchRowChanged(this, new StudentSearchRowChangeEvent(((StudentSearchRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StudentSearchRowChanging != null)) { this.StudentSearchRowChanging(this, new StudentSearchRowChangeEvent(((StudentSearchRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StudentSearchRowDeleted != null)) { this.StudentSearchRowDeleted(this, new StudentSearchRowChangeEvent(((StudentSearchRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StudentSearchRowDeleting != null)) { this.StudentSearchRowDeleting(this, new StudentSearchRowChangeEvent(((StudentSearchRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StudentSearchRowChangeEvent : global::System.EventArgs {
            private StudentSearchRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudentSearchRowChangeEvent(StudentSearchRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudentSearchRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void OutstandingSummaryRowChangeEventHandler(object sender, OutstandingSummaryRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class OutstandingSummaryDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnStudId;
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnRegNo;
            private global::System.Data.DataColumn columnFees;
            private global::System.Data.DataColumn columnTax;
            private global::System.Data.DataColumn columnDiscount;
            private global::System.Data.DataColumn columnPayAmount;
            private global::System.Data.DataColumn columnRefund;
            private global::System.Data.DataColumn columnOutstanding;

            public OutstandingSummaryDataTable() {
                this.TableName = "OutstandingSummary";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn StudIdColumn { get { return this.columnStudId; } }
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn RegNoColumn { get { return this.columnRegNo; } }
            public global::System.Data.DataColumn FeesColumn { get { return this.columnFees; } }
            public global::System.Data.DataColumn TaxColumn { get { return this.columnTax; } }
            public global::System.Data.DataColumn DiscountColumn { get { return this.columnDiscount; } }
            public global::System.Data.DataColumn PayAmountColumn { get { return this.columnPayAmount; } }
            public global::System.Data.DataColumn RefundColumn { get { return this.columnRefund; } }
            public global::System.Data.DataColumn OutstandingColumn { get { return this.columnOutstanding; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public OutstandingSummaryRow this[int index] { get { return ((OutstandingSummaryRow)(this.Rows[index])); } }

            public event OutstandingSummaryRowChangeEventHandler OutstandingSummaryRowChanging;
            public event OutstandingSummaryRowChangeEventHandler OutstandingSummaryRowChanged;
            public event OutstandingSummaryRowChangeEventHandler OutstandingSummaryRowDeleting;
            public event OutstandingSummaryRowChangeEventHandler OutstandingSummaryRowDeleted;

            public void AddOutstandingSummaryRow(OutstandingSummaryRow row) { this.Rows.Add(row); }

            public OutstandingSummaryRow NewOutstandingSummaryRow() { return ((OutstandingSummaryRow)(this.NewRow())); }

            public void RemoveOutstandingSummaryRow(OutstandingSummaryRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                OutstandingSummaryDataTable cln = ((OutstandingSummaryDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new OutstandingSummaryDataTable(); }

            internal void InitVars() {
                this.columnStudId = base.Columns["StudId"];
                this.columnName = base.Columns["Name"];
                this.columnRegNo = base.Columns["RegNo"];
                this.columnFees = base.Columns["Fees"];
                this.columnTax = base.Columns["Tax"];
                this.columnDiscount = base.Columns["Discount"];
                this.columnPayAmount = base.Columns["PayAmount"];
                this.columnRefund = base.Columns["Refund"];
                this.columnOutstanding = base.Columns["Outstanding"];
            }

            private void InitClass() {
                this.columnStudId = new global::System.Data.DataColumn("StudId", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudId);
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnRegNo = new global::System.Data.DataColumn("RegNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegNo);
                this.columnFees = new global::System.Data.DataColumn("Fees", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFees);
                this.columnTax = new global::System.Data.DataColumn("Tax", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTax);
                this.columnDiscount = new global::System.Data.DataColumn("Discount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDiscount);
                this.columnPayAmount = new global::System.Data.DataColumn("PayAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayAmount);
                this.columnRefund = new global::System.Data.DataColumn("Refund", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRefund);
                this.columnOutstanding = new global::System.Data.DataColumn("Outstanding", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOutstanding);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new OutstandingSummaryRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(OutstandingSummaryRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.OutstandingSummaryRowChanged != null)) { this.OutstandingSummaryRowChanged(this, new OutstandingSummaryRowChangeEvent(((OutstandingSummaryRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.OutstandingSummaryRowChanging != null)) { this.OutstandingSummaryRowChanging(this, new OutstandingSummaryRowChangeEvent(((OutstandingSummaryRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.OutstandingSummaryRowDeleted != null)) { this.OutstandingSummaryRowDeleted(this, new OutstandingSummaryRowChangeEvent(((OutstandingSummaryRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.OutstandingSummaryRowDeleting != null)) { this.OutstandingSummaryRowDeleting(this, new OutstandingSummaryRowChangeEvent(((OutstandingSummaryRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class OutstandingSummaryRowChangeEvent : global::System.EventArgs {
            private OutstandingSummaryRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public OutstandingSummaryRowChangeEvent(OutstandingSummaryRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public OutstandingSummaryRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void NewSubjectWiseOutstandingRowChangeEventHandler(object sender, NewSubjectWiseOutstandingRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class NewSubjectWiseOutstandingDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnRegNo;
            private global::System.Data.DataColumn columnStudentName;
            private global::System.Data.DataColumn columnContact;
            private global::System.Data.DataColumn columnInstAmount;
            private global::System.Data.DataColumn columnInstDate;
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnRemainInst;
            private global::System.Data.DataColumn columnOutstanding;

            public NewSubjectWiseOutstandingDataTable() {
                this.TableName = "NewSubjectWiseOutstanding";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn RegNoColumn { get { return this.columnRegNo; } }
            public global::System.Data.DataColumn StudentNameColumn { get { return this.columnStudentName; } }
            public global::System.Data.DataColumn ContactColumn { get { return this.columnContact; } }
            public global::System.Data.DataColumn InstAmountColumn { get { return this.columnInstAmount; } }
            public global::System.Data.DataColumn InstDateColumn { get { return this.columnInstDate; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn RemainInstColumn { get { return this.columnRemainInst; } }
            public global::System.Data.DataColumn OutstandingColumn { get { return this.columnOutstanding; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public NewSubjectWiseOutstandingRow this[int index] { get { return ((NewSubjectWiseOutstandingRow)(this.Rows[index])); } }

            public event NewSubjectWiseOutstandingRowChangeEventHandler NewSubjectWiseOutstandingRowChanging;
            public event NewSubjectWiseOutstandingRowChangeEventHandler NewSubjectWiseOutstandingRowChanged;
            public event NewSubjectWiseOutstandingRowChangeEventHandler NewSubjectWiseOutstandingRowDeleting;
            public event NewSubjectWiseOutstandingRowChangeEventHandler NewSubjectWiseOutstandingRowDeleted;

            public void AddNewSubjectWiseOutstandingRow(NewSubjectWiseOutstandingRow row) { this.Rows.Add(row); }

            public NewSubjectWiseOutstandingRow NewNewSubjectWiseOutstandingRow() { return ((NewSubjectWiseOutstandingRow)(this.NewRow())); }

            public void RemoveNewSubjectWiseOutstandingRow(NewSubjectWiseOutstandingRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                NewSubjectWiseOutstandingDataTable cln = ((NewSubjectWiseOutstandingDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new NewSubjectWiseOutstandingDataTable(); }

            internal void InitVars() {
                this.columnRegNo = base.Columns["RegNo"];
                this.columnStudentName = base.Columns["StudentName"];
                this.columnContact = base.Columns["Contact"];
                this.columnInstAmount = base.Columns["InstAmount"];
                this.columnInstDate = base.Columns["InstDate"];
                this.columnSubject = base.Columns["Subject"];
                this.columnRemainInst = base.Columns["RemainInst"];
                this.columnOutstanding = base.Columns["Outstanding"];
            }

            private void InitClass() {
                this.columnRegNo = new global::System.Data.DataColumn("RegNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegNo);
                this.columnStudentName = new global::System.Data.DataColumn("StudentName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudentName);
                this.columnContact = new global::System.Data.DataColumn("Contact", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnContact);
                this.columnInstAmount = new global::System.Data.DataColumn("InstAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstAmount);
                this.columnInstDate = new global::System.Data.DataColumn("InstDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstDate);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnRemainInst = new global::System.Data.DataColumn("RemainInst", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRemainInst);
                this.columnOutstanding = new global::System.Data.DataColumn("Outstanding", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOutstanding);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new NewSubjectWiseOutstandingRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(NewSubjectWiseOutstandingRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.NewSubjectWiseOutstandingRowChanged != null)) { this.NewSubjectWiseOutstandingRowChanged(this, new NewSubjectWiseOutstandingRowChangeEvent(((NewSubjectWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.NewSubjectWiseOutstandingRowChanging != null)) { this.NewSubjectWiseOutstandingRowChanging(this, new NewSubjectWiseOutstandingRowChangeEvent(((NewSubjectWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.NewSubjectWiseOutstandingRowDeleted != null)) { this.NewSubjectWiseOutstandingRowDeleted(this, new NewSubjectWiseOutstandingRowChangeEvent(((NewSubjectWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.NewSubjectWiseOutstandingRowDeleting != null)) { this.NewSubjectWiseOutstandingRowDeleting(this, new NewSubjectWiseOutstandingRowChangeEvent(((NewSubjectWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class NewSubjectWiseOutstandingRowChangeEvent : global::System.EventArgs {
            private NewSubjectWiseOutstandingRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public NewSubjectWiseOutstandingRowChangeEvent(NewSubjectWiseOutstandingRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public NewSubjectWiseOutstandingRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudentPaymentRowChangeEventHandler(object sender, StudentPaymentRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudentPaymentDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnTaxAmount;
            private global::System.Data.DataColumn columnDiscount;
            private global::System.Data.DataColumn columnChequeDate;
            private global::System.Data.DataColumn columnStudentName;
            private global::System.Data.DataColumn columnRegNo;
            private global::System.Data.DataColumn columnStudId;
            private global::System.Data.DataColumn columnInstId;
            private global::System.Data.DataColumn columnStudPay;
            private global::System.Data.DataColumn columnD_Amount;
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnCourse;
            private global::System.Data.DataColumn columnByCheque;
            private global::System.Data.DataColumn columnChequeNo;
            private global::System.Data.DataColumn columnBankName;
            private global::System.Data.DataColumn columnPayDate;
            private global::System.Data.DataColumn columnInstallmentDate;
            private global::System.Data.DataColumn columnReceiptNo;
            private global::System.Data.DataColumn columnProvReceipt;

            public StudentPaymentDataTable() {
                this.TableName = "StudentPayment";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn TaxAmountColumn { get { return this.columnTaxAmount; } }
            public global::System.Data.DataColumn DiscountColumn { get { return this.columnDiscount; } }
            public global::System.Data.DataColumn ChequeDateColumn { get { return this.columnChequeDate; } }
            public global::System.Data.DataColumn StudentNameColumn { get { return this.columnStudentName; } }
            public global::System.Data.DataColumn RegNoColumn { get { return this.columnRegNo; } }
            public global::System.Data.DataColumn StudIdColumn { get { return this.columnStudId; } }
            public global::System.Data.DataColumn InstIdColumn { get { return this.columnInstId; } }
            public global::System.Data.DataColumn StudPayColumn { get { return this.columnStudPay; } }
            public global::System.Data.DataColumn D_AmountColumn { get { return this.columnD_Amount; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn CourseColumn { get { return this.columnCourse; } }
            public global::System.Data.DataColumn ByChequeColumn { get { return this.columnByCheque; } }
            public global::System.Data.DataColumn ChequeNoColumn { get { return this.columnChequeNo; } }
            public global::System.Data.DataColumn BankNameColumn { get { return this.columnBankName; } }
            public global::System.Data.DataColumn PayDateColumn { get { return this.columnPayDate; } }
            public global::System.Data.DataColumn InstallmentDateColumn { get { return this.columnInstallmentDate; } }
            public global::System.Data.DataColumn ReceiptNoColumn { get { return this.columnReceiptNo; } }
            public global::System.Data.DataColumn ProvReceiptColumn { get { return this.columnProvReceipt; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StudentPaymentRow this[int index] { get { return ((StudentPaymentRow)(this.Rows[index])); } }

            public event StudentPaymentRowChangeEventHandler StudentPaymentRowChanging;
            public event StudentPaymentRowChangeEventHandler StudentPaymentRowChanged;
            public event StudentPaymentRowChangeEventHandler StudentPaymentRowDeleting;
            public event StudentPaymentRowChangeEventHandler StudentPaymentRowDeleted;

            public void AddStudentPaymentRow(StudentPaymentRow row) { this.Rows.Add(row); }

            public StudentPaymentRow NewStudentPaymentRow() { return ((StudentPaymentRow)(this.NewRow())); }

            public void RemoveStudentPaymentRow(StudentPaymentRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StudentPaymentDataTable cln = ((StudentPaymentDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StudentPaymentDataTable(); }

            internal void InitVars() {
                this.columnTaxAmount = base.Columns["TaxAmount"];
                this.columnDiscount = base.Columns["Discount"];
                this.columnChequeDate = base.Columns["ChequeDate"];
                this.columnStudentName = base.Columns["StudentName"];
                this.columnRegNo = base.Columns["RegNo"];
                this.columnStudId = base.Columns["StudId"];
                this.columnInstId = base.Columns["InstId"];
                this.columnStudPay = base.Columns["StudPay"];
                this.columnD_Amount = base.Columns["D_Amount"];
                this.columnSubject = base.Columns["Subject"];
                this.columnCourse = base.Columns["Course"];
                this.columnByCheque = base.Columns["ByCheque"];
                this.columnChequeNo = base.Columns["ChequeNo"];
                this.columnBankName = base.Columns["BankName"];
                this.columnPayDate = base.Columns["PayDate"];
                this.columnInstallmentDate = base.Columns["InstallmentDate"];
                this.columnReceiptNo = base.Columns["ReceiptNo"];
                this.columnProvReceipt = base.Columns["ProvReceipt"];
            }

            private void InitClass() {
                this.columnTaxAmount = new global::System.Data.DataColumn("TaxAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTaxAmount);
                this.columnDiscount = new global::System.Data.DataColumn("Discount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDiscount);
                this.columnChequeDate = new global::System.Data.DataColumn("ChequeDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnChequeDate);
                this.columnStudentName = new global::System.Data.DataColumn("StudentName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudentName);
                this.columnRegNo = new global::System.Data.DataColumn("RegNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegNo);
                this.columnStudId = new global::System.Data.DataColumn("StudId", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudId);
                this.columnInstId = new global::System.Data.DataColumn("InstId", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstId);
                this.columnStudPay = new global::System.Data.DataColumn("StudPay", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudPay);
                this.columnD_Amount = new global::System.Data.DataColumn("D_Amount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnD_Amount);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnCourse = new global::System.Data.DataColumn("Course", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCourse);
                this.columnByCheque = new global::System.Data.DataColumn("ByCheque", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnByCheque);
                this.columnChequeNo = new global::System.Data.DataColumn("ChequeNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnChequeNo);
                this.columnBankName = new global::System.Data.DataColumn("BankName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBankName);
                this.columnPayDate = new global::System.Data.DataColumn("PayDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayDate);
                this.columnInstallmentDate = new global::System.Data.DataColumn("InstallmentDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentDate);
                this.columnReceiptNo = new global::System.Data.DataColumn("ReceiptNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnReceiptNo);
                this.columnProvReceipt = new global::System.Data.DataColumn("ProvReceipt", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnProvReceipt);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StudentPaymentRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StudentPaymentRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StudentPaymentRowChanged != null)) { this.StudentPaymentRowChanged(this, new StudentPaymentRowChangeEvent(((StudentPaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StudentPaymentRowChanging != null)) { this.StudentPaymentRowChanging(this, new StudentPaymentRowChangeEvent(((StudentPaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StudentPaymentRowDeleted != null)) { this.StudentPaymentRowDeleted(this, new StudentPaymentRowChangeEvent(((StudentPaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StudentPaymentRowDeleting != null)) { this.StudentPaymentRowDeleting(this, new StudentPaymentRowChangeEvent(((StudentPaymentRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StudentPaymentRowChangeEvent : global::System.EventArgs {
            private StudentPaymentRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudentPaymentRowChangeEvent(StudentPaymentRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudentPaymentRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudentCourseRowChangeEventHandler(object sender, StudentCourseRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudentCourseDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnCourseID;

            public StudentCourseDataTable() {
                this.TableName = "StudentCourse";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn CourseIDColumn { get { return this.columnCourseID; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StudentCourseRow this[int index] { get { return ((StudentCourseRow)(this.Rows[index])); } }

            public event StudentCourseRowChangeEventHandler StudentCourseRowChanging;
            public event StudentCourseRowChangeEventHandler StudentCourseRowChanged;
            public event StudentCourseRowChangeEventHandler StudentCourseRowDeleting;
            public event StudentCourseRowChangeEventHandler StudentCourseRowDeleted;

            public void AddStudentCourseRow(StudentCourseRow row) { this.Rows.Add(row); }

            public StudentCourseRow NewStudentCourseRow() { return ((StudentCourseRow)(this.NewRow())); }

            public void RemoveStudentCourseRow(StudentCourseRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StudentCourseDataTable cln = ((StudentCourseDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StudentCourseDataTable(); }

            internal void InitVars() {
                this.columnStudID = base.Columns["StudID"];
                this.columnCourseID = base.Columns["CourseID"];
            }

            private void InitClass() {
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnCourseID = new global::System.Data.DataColumn("CourseID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCourseID);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StudentCourseRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StudentCourseRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StudentCourseRowChanged != null)) { this.StudentCourseRowChanged(this, new StudentCourseRowChangeEvent(((StudentCourseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StudentCourseRowChanging != null)) { this.StudentCourseRowChanging(this, new StudentCourseRowChangeEvent(((StudentCourseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StudentCourseRowDeleted != null)) { this.StudentCourseRowDeleted(this, new StudentCourseRowChangeEvent(((StudentCourseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StudentCourseRowDeleting != null)) { this.StudentCourseRowDeleting(this, new StudentCourseRowChangeEvent(((StudentCourseRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StudentCourseRowChangeEvent : global::System.EventArgs {
            private StudentCourseRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudentCourseRowChangeEvent(StudentCourseRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudentCourseRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void TestResultsRowChangeEventHandler(object sender, TestResultsRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class TestResultsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnTestID;
            private global::System.Data.DataColumn columnBatchID;
            private global::System.Data.DataColumn columnTestDate;
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnMarksObtained;

            public TestResultsDataTable() {
                this.TableName = "TestResults";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn TestIDColumn { get { return this.columnTestID; } }
            public global::System.Data.DataColumn BatchIDColumn { get { return this.columnBatchID; } }
            public global::System.Data.DataColumn TestDateColumn { get { return this.columnTestDate; } }
            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn MarksObtainedColumn { get { return this.columnMarksObtained; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public TestResultsRow this[int index] { get { return ((TestResultsRow)(this.Rows[index])); } }

            public event TestResultsRowChangeEventHandler TestResultsRowChanging;
            public event TestResultsRowChangeEventHandler TestResultsRowChanged;
            public event TestResultsRowChangeEventHandler TestResultsRowDeleting;
            public event TestResultsRowChangeEventHandler TestResultsRowDeleted;

            public void AddTestResultsRow(TestResultsRow row) { this.Rows.Add(row); }

            public TestResultsRow NewTestResultsRow() { return ((TestResultsRow)(this.NewRow())); }

            public void RemoveTestResultsRow(TestResultsRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                TestResultsDataTable cln = ((TestResultsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new TestResultsDataTable(); }

            internal void InitVars() {
                this.columnTestID = base.Columns["TestID"];
                this.columnBatchID = base.Columns["BatchID"];
                this.columnTestDate = base.Columns["TestDate"];
                this.columnStudID = base.Columns["StudID"];
                this.columnMarksObtained = base.Columns["MarksObtained"];
            }

            private void InitClass() {
                this.columnTestID = new global::System.Data.DataColumn("TestID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTestID);
                this.columnBatchID = new global::System.Data.DataColumn("BatchID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBatchID);
                this.columnTestDate = new global::System.Data.DataColumn("TestDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTestDate);
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnMarksObtained = new global::System.Data.DataColumn("MarksObtained", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMarksObtained);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TestResultsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(TestResultsRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TestResultsRowChanged != null)) { this.TestResultsRowChanged(this, new TestResultsRowChangeEvent(((TestResultsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TestResultsRowChanging != null)) { this.TestResultsRowChanging(this, new TestResultsRowChangeEvent(((TestResultsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TestResultsRowDeleted != null)) { this.TestResultsRowDeleted(this, new TestResultsRowChangeEvent(((TestResultsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TestResultsRowDeleting != null)) { this.TestResultsRowDeleting(this, new TestResultsRowChangeEvent(((TestResultsRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class TestResultsRowChangeEvent : global::System.EventArgs {
            private TestResultsRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public TestResultsRowChangeEvent(TestResultsRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public TestResultsRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void TestsRowChangeEventHandler(object sender, TestsRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class TestsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnTestID;
            private global::System.Data.DataColumn columnTestName;
            private global::System.Data.DataColumn columnMaximumMarks;

            public TestsDataTable() {
                this.TableName = "Tests";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn TestIDColumn { get { return this.columnTestID; } }
            public global::System.Data.DataColumn TestNameColumn { get { return this.columnTestName; } }
            public global::System.Data.DataColumn MaximumMarksColumn { get { return this.columnMaximumMarks; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public TestsRow this[int index] { get { return ((TestsRow)(this.Rows[index])); } }

            public event TestsRowChangeEventHandler TestsRowChanging;
            public event TestsRowChangeEventHandler TestsRowChanged;
            public event TestsRowChangeEventHandler TestsRowDeleting;
            public event TestsRowChangeEventHandler TestsRowDeleted;

            public void AddTestsRow(TestsRow row) { this.Rows.Add(row); }

            public TestsRow NewTestsRow() { return ((TestsRow)(this.NewRow())); }

            public void RemoveTestsRow(TestsRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                TestsDataTable cln = ((TestsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new TestsDataTable(); }

            internal void InitVars() {
                this.columnTestID = base.Columns["TestID"];
                this.columnTestName = base.Columns["TestName"];
                this.columnMaximumMarks = base.Columns["MaximumMarks"];
            }

            private void InitClass() {
                this.columnTestID = new global::System.Data.DataColumn("TestID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTestID);
                this.columnTestName = new global::System.Data.DataColumn("TestName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTestName);
                this.columnMaximumMarks = new global::System.Data.DataColumn("MaximumMarks", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMaximumMarks);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TestsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(TestsRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TestsRowChanged != null)) { this.TestsRowChanged(this, new TestsRowChangeEvent(((TestsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TestsRowChanging != null)) { this.TestsRowChanging(this, new TestsRowChangeEvent(((TestsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TestsRowDeleted != null)) { this.TestsRowDeleted(this, new TestsRowChangeEvent(((TestsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TestsRowDeleting != null)) { this.TestsRowDeleting(this, new TestsRowChangeEvent(((TestsRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class TestsRowChangeEvent : global::System.EventArgs {
            private TestsRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public TestsRowChangeEvent(TestsRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public TestsRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void ImagesRowChangeEventHandler(object sender, ImagesRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class ImagesDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnimg;
            private global::System.Data.DataColumn columnimg1;
            private global::System.Data.DataColumn columnstudId;

            public ImagesDataTable() {
                this.TableName = "Images";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn imgColumn { get { return this.columnimg; } }
            public global::System.Data.DataColumn img1Column { get { return this.columnimg1; } }
            public global::System.Data.DataColumn studIdColumn { get { return this.columnstudId; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public ImagesRow this[int index] { get { return ((ImagesRow)(this.Rows[index])); } }

            public event ImagesRowChangeEventHandler ImagesRowChanging;
            public event ImagesRowChangeEventHandler ImagesRowChanged;
            public event ImagesRowChangeEventHandler ImagesRowDeleting;
            public event ImagesRowChangeEventHandler ImagesRowDeleted;

            public void AddImagesRow(ImagesRow row) { this.Rows.Add(row); }

            public ImagesRow NewImagesRow() { return ((ImagesRow)(this.NewRow())); }

            public void RemoveImagesRow(ImagesRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                ImagesDataTable cln = ((ImagesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new ImagesDataTable(); }

            internal void InitVars() {
                this.columnimg = base.Columns["img"];
                this.columnimg1 = base.Columns["img1"];
                this.columnstudId = base.Columns["studId"];
            }

            private void InitClass() {
                this.columnimg = new global::System.Data.DataColumn("img", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnimg);
                this.columnimg1 = new global::System.Data.DataColumn("img1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnimg1);
                this.columnstudId = new global::System.Data.DataColumn("studId", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnstudId);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new ImagesRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(ImagesRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.ImagesRowChanged != null)) { this.ImagesRowChanged(this, new ImagesRowChangeEvent(((ImagesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.ImagesRowChanging != null)) { this.ImagesRowChanging(this, new ImagesRowChangeEvent(((ImagesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.ImagesRowDeleted != null)) { this.ImagesRowDeleted(this, new ImagesRowChangeEvent(((ImagesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.ImagesRowDeleting != null)) { this.ImagesRowDeleting(this, new ImagesRowChangeEvent(((ImagesRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class ImagesRowChangeEvent : global::System.EventArgs {
            private ImagesRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public ImagesRowChangeEvent(ImagesRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public ImagesRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void lastpayInfoRowChangeEventHandler(object sender, lastpayInfoRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class lastpayInfoDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnPayID;
            private global::System.Data.DataColumn columnStudPay;
            private global::System.Data.DataColumn columnPayDate;

            public lastpayInfoDataTable() {
                this.TableName = "lastpayInfo";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn PayIDColumn { get { return this.columnPayID; } }
            public global::System.Data.DataColumn StudPayColumn { get { return this.columnStudPay; } }
            public global::System.Data.DataColumn PayDateColumn { get { return this.columnPayDate; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public lastpayInfoRow this[int index] { get { return ((lastpayInfoRow)(this.Rows[index])); } }

            public event lastpayInfoRowChangeEventHandler lastpayInfoRowChanging;
            public event lastpayInfoRowChangeEventHandler lastpayInfoRowChanged;
            public event lastpayInfoRowChangeEventHandler lastpayInfoRowDeleting;
            public event lastpayInfoRowChangeEventHandler lastpayInfoRowDeleted;

            public void AddlastpayInfoRow(lastpayInfoRow row) { this.Rows.Add(row); }

            public lastpayInfoRow NewlastpayInfoRow() { return ((lastpayInfoRow)(this.NewRow())); }

            public void RemovelastpayInfoRow(lastpayInfoRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                lastpayInfoDataTable cln = ((lastpayInfoDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new lastpayInfoDataTable(); }

            internal void InitVars() {
                this.columnStudID = base.Columns["StudID"];
                this.columnPayID = base.Columns["PayID"];
                this.columnStudPay = base.Columns["StudPay"];
                this.columnPayDate = base.Columns["PayDate"];
            }

            private void InitClass() {
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnPayID = new global::System.Data.DataColumn("PayID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayID);
                this.columnStudPay = new global::System.Data.DataColumn("StudPay", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudPay);
                this.columnPayDate = new global::System.Data.DataColumn("PayDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayDate);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new lastpayInfoRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(lastpayInfoRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.lastpayInfoRowChanged != null)) { this.lastpayInfoRowChanged(this, new lastpayInfoRowChangeEvent(((lastpayInfoRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.lastpayInfoRowChanging != null)) { this.lastpayInfoRowChanging(this, new lastpayInfoRowChangeEvent(((lastpayInfoRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.lastpayInfoRowDeleted != null)) { this.lastpayInfoRowDeleted(this, new lastpayInfoRowChangeEvent(((lastpayInfoRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.lastpayInfoRowDeleting != null)) { this.lastpayInfoRowDeleting(this, new lastpayInfoRowChangeEvent(((lastpayInfoRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class lastpayInfoRowChangeEvent : global::System.EventArgs {
            private lastpayInfoRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public lastpayInfoRowChangeEvent(lastpayInfoRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public lastpayInfoRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void AttendanceTransactionRowChangeEventHandler(object sender, AttendanceTransactionRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class AttendanceTransactionDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnAttendanceID;
            private global::System.Data.DataColumn columnStudentID;

            public AttendanceTransactionDataTable() {
                this.TableName = "AttendanceTransaction";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn AttendanceIDColumn { get { return this.columnAttendanceID; } }
            public global::System.Data.DataColumn StudentIDColumn { get { return this.columnStudentID; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public AttendanceTransactionRow this[int index] { get { return ((AttendanceTransactionRow)(this.Rows[index])); } }

            public event AttendanceTransactionRowChangeEventHandler AttendanceTransactionRowChanging;
            public event AttendanceTransactionRowChangeEventHandler AttendanceTransactionRowChanged;
            public event AttendanceTransactionRowChangeEventHandler AttendanceTransactionRowDeleting;
            public event AttendanceTransactionRowChangeEventHandler AttendanceTransactionRowDeleted;

            public void AddAttendanceTransactionRow(AttendanceTransactionRow row) { this.Rows.Add(row); }

            public AttendanceTransactionRow NewAttendanceTransactionRow() { return ((AttendanceTransactionRow)(this.NewRow())); }

            public void RemoveAttendanceTransactionRow(AttendanceTransactionRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                AttendanceTransactionDataTable cln = ((AttendanceTransactionDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new AttendanceTransactionDataTable(); }

            internal void InitVars() {
                this.columnAttendanceID = base.Columns["AttendanceID"];
                this.columnStudentID = base.Columns["StudentID"];
            }

            private void InitClass() {
                this.columnAttendanceID = new global::System.Data.DataColumn("AttendanceID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAttendanceID);
                this.columnStudentID = new global::System.Data.DataColumn("StudentID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudentID);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new AttendanceTransactionRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(AttendanceTransactionRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.AttendanceTransactionRowChanged != null)) { this.AttendanceTransactionRowChanged(this, new AttendanceTransactionRowChangeEvent(((AttendanceTransactionRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.AttendanceTransactionRowChanging != null)) { this.AttendanceTransactionRowChanging(this, new AttendanceTransactionRowChangeEvent(((AttendanceTransactionRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.AttendanceTransactionRowDeleted != null)) { this.AttendanceTransactionRowDeleted(this, new AttendanceTransactionRowChangeEvent(((AttendanceTransactionRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.AttendanceTransactionRowDeleting != null)) { this.AttendanceTransactionRowDeleting(this, new AttendanceTransactionRowChangeEvent(((AttendanceTransactionRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class AttendanceTransactionRowChangeEvent : global::System.EventArgs {
            private AttendanceTransactionRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public AttendanceTransactionRowChangeEvent(AttendanceTransactionRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public AttendanceTransactionRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void PresentyRowChangeEventHandler(object sender, PresentyRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class PresentyDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnStatus;

            public PresentyDataTable() {
                this.TableName = "Presenty";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn StatusColumn { get { return this.columnStatus; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public PresentyRow this[int index] { get { return ((PresentyRow)(this.Rows[index])); } }

            public event PresentyRowChangeEventHandler PresentyRowChanging;
            public event PresentyRowChangeEventHandler PresentyRowChanged;
            public event PresentyRowChangeEventHandler PresentyRowDeleting;
            public event PresentyRowChangeEventHandler PresentyRowDeleted;

            public void AddPresentyRow(PresentyRow row) { this.Rows.Add(row); }

            public PresentyRow NewPresentyRow() { return ((PresentyRow)(this.NewRow())); }

            public void RemovePresentyRow(PresentyRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                PresentyDataTable cln = ((PresentyDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new PresentyDataTable(); }

            internal void InitVars() {
                this.columnStudID = base.Columns["StudID"];
                this.columnStatus = base.Columns["Status"];
            }

            private void InitClass() {
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnStatus = new global::System.Data.DataColumn("Status", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStatus);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new PresentyRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(PresentyRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.PresentyRowChanged != null)) { this.PresentyRowChanged(this, new PresentyRowChangeEvent(((PresentyRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.PresentyRowChanging != null)) { this.PresentyRowChanging(this, new PresentyRowChangeEvent(((PresentyRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.PresentyRowDeleted != null)) { this.PresentyRowDeleted(this, new PresentyRowChangeEvent(((PresentyRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.PresentyRowDeleting != null)) { this.PresentyRowDeleting(this, new PresentyRowChangeEvent(((PresentyRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class PresentyRowChangeEvent : global::System.EventArgs {
            private PresentyRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public PresentyRowChangeEvent(PresentyRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public PresentyRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void AttendanceMasterRowChangeEventHandler(object sender, AttendanceMasterRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class AttendanceMasterDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnAttendanceID;
            private global::System.Data.DataColumn columnBatchId;
            private global::System.Data.DataColumn columnAttendanceDate;

            public AttendanceMasterDataTable() {
                this.TableName = "AttendanceMaster";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn AttendanceIDColumn { get { return this.columnAttendanceID; } }
            public global::System.Data.DataColumn BatchIdColumn { get { return this.columnBatchId; } }
            public global::System.Data.DataColumn AttendanceDateColumn { get { return this.columnAttendanceDate; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public AttendanceMasterRow this[int index] { get { return ((AttendanceMasterRow)(this.Rows[index])); } }

            public event AttendanceMasterRowChangeEventHandler AttendanceMasterRowChanging;
            public event AttendanceMasterRowChangeEventHandler AttendanceMasterRowChanged;
            public event AttendanceMasterRowChangeEventHandler AttendanceMasterRowDeleting;
            public event AttendanceMasterRowChangeEventHandler AttendanceMasterRowDeleted;

            public void AddAttendanceMasterRow(AttendanceMasterRow row) { this.Rows.Add(row); }

            public AttendanceMasterRow NewAttendanceMasterRow() { return ((AttendanceMasterRow)(this.NewRow())); }

            public void RemoveAttendanceMasterRow(AttendanceMasterRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                AttendanceMasterDataTable cln = ((AttendanceMasterDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new AttendanceMasterDataTable(); }

            internal void InitVars() {
                this.columnAttendanceID = base.Columns["AttendanceID"];
                this.columnBatchId = base.Columns["BatchId"];
                this.columnAttendanceDate = base.Columns["AttendanceDate"];
            }

            private void InitClass() {
                this.columnAttendanceID = new global::System.Data.DataColumn("AttendanceID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAttendanceID);
                this.columnBatchId = new global::System.Data.DataColumn("BatchId", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBatchId);
                this.columnAttendanceDate = new global::System.Data.DataColumn("AttendanceDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAttendanceDate);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new AttendanceMasterRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(AttendanceMasterRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.AttendanceMasterRowChanged != null)) { this.AttendanceMasterRowChanged(this, new AttendanceMasterRowChangeEvent(((AttendanceMasterRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.AttendanceMasterRowChanging != null)) { this.AttendanceMasterRowChanging(this, new AttendanceMasterRowChangeEvent(((AttendanceMasterRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.AttendanceMasterRowDeleted != null)) { this.AttendanceMasterRowDeleted(this, new AttendanceMasterRowChangeEvent(((AttendanceMasterRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.AttendanceMasterRowDeleting != null)) { this.AttendanceMasterRowDeleting(this, new AttendanceMasterRowChangeEvent(((AttendanceMasterRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class AttendanceMasterRowChangeEvent : global::System.EventArgs {
            private AttendanceMasterRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public AttendanceMasterRowChangeEvent(AttendanceMasterRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public AttendanceMasterRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void TrainerDetailsRowChangeEventHandler(object sender, TrainerDetailsRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class TrainerDetailsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnTrainerID;
            private global::System.Data.DataColumn columnF_Name;
            private global::System.Data.DataColumn columnL_Name;
            private global::System.Data.DataColumn columnEMail;
            private global::System.Data.DataColumn columnAddress;
            private global::System.Data.DataColumn columnCity;
            private global::System.Data.DataColumn columnContact;
            private global::System.Data.DataColumn columnDOJ;
            private global::System.Data.DataColumn columnQualification;
            private global::System.Data.DataColumn columnExperience;
            private global::System.Data.DataColumn columnLastEmp;
            private global::System.Data.DataColumn columnTeaching;

            public TrainerDetailsDataTable() {
                this.TableName = "TrainerDetails";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn TrainerIDColumn { get { return this.columnTrainerID; } }
            public global::System.Data.DataColumn F_NameColumn { get { return this.columnF_Name; } }
            public global::System.Data.DataColumn L_NameColumn { get { return this.columnL_Name; } }
            public global::System.Data.DataColumn EMailColumn { get { return this.columnEMail; } }
            public global::System.Data.DataColumn AddressColumn { get { return this.columnAddress; } }
            public global::System.Data.DataColumn CityColumn { get { return this.columnCity; } }
            public global::System.Data.DataColumn ContactColumn { get { return this.columnContact; } }
            public global::System.Data.DataColumn DOJColumn { get { return this.columnDOJ; } }
            public global::System.Data.DataColumn QualificationColumn { get { return this.columnQualification; } }
            public global::System.Data.DataColumn ExperienceColumn { get { return this.columnExperience; } }
            public global::System.Data.DataColumn LastEmpColumn { get { return this.columnLastEmp; } }
            public global::System.Data.DataColumn TeachingColumn { get { return this.columnTeaching; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public TrainerDetailsRow this[int index] { get { return ((TrainerDetailsRow)(this.Rows[index])); } }

            public event TrainerDetailsRowChangeEventHandler TrainerDetailsRowChanging;
            public event TrainerDetailsRowChangeEventHandler TrainerDetailsRowChanged;
            public event TrainerDetailsRowChangeEventHandler TrainerDetailsRowDeleting;
            public event TrainerDetailsRowChangeEventHandler TrainerDetailsRowDeleted;

            public void AddTrainerDetailsRow(TrainerDetailsRow row) { this.Rows.Add(row); }

            public TrainerDetailsRow NewTrainerDetailsRow() { return ((TrainerDetailsRow)(this.NewRow())); }

            public void RemoveTrainerDetailsRow(TrainerDetailsRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                TrainerDetailsDataTable cln = ((TrainerDetailsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new TrainerDetailsDataTable(); }

            internal void InitVars() {
                this.columnTrainerID = base.Columns["TrainerID"];
                this.columnF_Name = base.Columns["F_Name"];
                this.columnL_Name = base.Columns["L_Name"];
                this.columnEMail = base.Columns["EMail"];
                this.columnAddress = base.Columns["Address"];
                this.columnCity = base.Columns["City"];
                this.columnContact = base.Columns["Contact"];
                this.columnDOJ = base.Columns["DOJ"];
                this.columnQualification = base.Columns["Qualification"];
                this.columnExperience = base.Columns["Experience"];
                this.columnLastEmp = base.Columns["LastEmp"];
                this.columnTeaching = base.Columns["Teaching"];
            }

            private void InitClass() {
                this.columnTrainerID = new global::System.Data.DataColumn("TrainerID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTrainerID);
                this.columnF_Name = new global::System.Data.DataColumn("F_Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnF_Name);
                this.columnL_Name = new global::System.Data.DataColumn("L_Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnL_Name);
                this.columnEMail = new global::System.Data.DataColumn("EMail", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEMail);
                this.columnAddress = new global::System.Data.DataColumn("Address", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress);
                this.columnCity = new global::System.Data.DataColumn("City", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCity);
                this.columnContact = new global::System.Data.DataColumn("Contact", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnContact);
                this.columnDOJ = new global::System.Data.DataColumn("DOJ", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDOJ);
                this.columnQualification = new global::System.Data.DataColumn("Qualification", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQualification);
                this.columnExperience = new global::System.Data.DataColumn("Experience", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnExperience);
                this.columnLastEmp = new global::System.Data.DataColumn("LastEmp", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLastEmp);
                this.columnTeaching = new global::System.Data.DataColumn("Teaching", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTeaching);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TrainerDetailsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(TrainerDetailsRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TrainerDetailsRowChanged != null)) { this.TrainerDetailsRowChanged(this, new TrainerDetailsRowChangeEvent(((TrainerDetailsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TrainerDetailsRowChanging != null)) { this.TrainerDetailsRowChanging(this, new TrainerDetailsRowChangeEvent(((TrainerDetailsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TrainerDetailsRowDeleted != null)) { this.TrainerDetailsRowDeleted(this, new TrainerDetailsRowChangeEvent(((TrainerDetailsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TrainerDetailsRowDeleting != null)) { this.TrainerDetailsRowDeleting(this, new TrainerDetailsRowChangeEvent(((TrainerDetailsRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class TrainerDetailsRowChangeEvent : global::System.EventArgs {
            private TrainerDetailsRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public TrainerDetailsRowChangeEvent(TrainerDetailsRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public TrainerDetailsRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudentBatchRowChangeEventHandler(object sender, StudentBatchRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudentBatchDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnnStudentID;
            private global::System.Data.DataColumn columnnBatchID;

            public StudentBatchDataTable() {
                this.TableName = "StudentBatch";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn nStudentIDColumn { get { return this.columnnStudentID; } }
            public global::System.Data.DataColumn nBatchIDColumn { get { return this.columnnBatchID; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StudentBatchRow this[int index] { get { return ((StudentBatchRow)(this.Rows[index])); } }

            public event StudentBatchRowChangeEventHandler StudentBatchRowChanging;
            public event StudentBatchRowChangeEventHandler StudentBatchRowChanged;
            public event StudentBatchRowChangeEventHandler StudentBatchRowDeleting;
            public event StudentBatchRowChangeEventHandler StudentBatchRowDeleted;

            public void AddStudentBatchRow(StudentBatchRow row) { this.Rows.Add(row); }

            public StudentBatchRow NewStudentBatchRow() { return ((StudentBatchRow)(this.NewRow())); }

            public void RemoveStudentBatchRow(StudentBatchRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StudentBatchDataTable cln = ((StudentBatchDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StudentBatchDataTable(); }

            internal void InitVars() {
                this.columnnStudentID = base.Columns["nStudentID"];
                this.columnnBatchID = base.Columns["nBatchID"];
            }

            private void InitClass() {
                this.columnnStudentID = new global::System.Data.DataColumn("nStudentID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnnStudentID);
                this.columnnBatchID = new global::System.Data.DataColumn("nBatchID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnnBatchID);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StudentBatchRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StudentBatchRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StudentBatchRowChanged != null)) { this.StudentBatchRowChanged(this, new StudentBatchRowChangeEvent(((StudentBatchRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StudentBatchRowChanging != null)) { this.StudentBatchRowChanging(this, new StudentBatchRowChangeEvent(((StudentBatchRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StudentBatchRowDeleted != null)) { this.StudentBatchRowDeleted(this, new StudentBatchRowChangeEvent(((StudentBatchRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StudentBatchRowDeleting != null)) { this.StudentBatchRowDeleting(this, new StudentBatchRowChangeEvent(((StudentBatchRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StudentBatchRowChangeEvent : global::System.EventArgs {
            private StudentBatchRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudentBatchRowChangeEvent(StudentBatchRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudentBatchRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void tblDateWisePaymentRowChangeEventHandler(object sender, tblDateWisePaymentRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class tblDateWisePaymentDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnPayDate;
            private global::System.Data.DataColumn columnStudentName;
            private global::System.Data.DataColumn columnEnrollmentNo;
            private global::System.Data.DataColumn columnCourseName;
            private global::System.Data.DataColumn columnBatchName;
            private global::System.Data.DataColumn columnPaidAmount;
            private global::System.Data.DataColumn columnReceiptNo;

            public tblDateWisePaymentDataTable() {
                this.TableName = "tblDateWisePayment";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn PayDateColumn { get { return this.columnPayDate; } }
            public global::System.Data.DataColumn StudentNameColumn { get { return this.columnStudentName; } }
            public global::System.Data.DataColumn EnrollmentNoColumn { get { return this.columnEnrollmentNo; } }
            public global::System.Data.DataColumn CourseNameColumn { get { return this.columnCourseName; } }
            public global::System.Data.DataColumn BatchNameColumn { get { return this.columnBatchName; } }
            public global::System.Data.DataColumn PaidAmountColumn { get { return this.columnPaidAmount; } }
            public global::System.Data.DataColumn ReceiptNoColumn { get { return this.columnReceiptNo; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public tblDateWisePaymentRow this[int index] { get { return ((tblDateWisePaymentRow)(this.Rows[index])); } }

            public event tblDateWisePaymentRowChangeEventHandler tblDateWisePaymentRowChanging;
            public event tblDateWisePaymentRowChangeEventHandler tblDateWisePaymentRowChanged;
            public event tblDateWisePaymentRowChangeEventHandler tblDateWisePaymentRowDeleting;
            public event tblDateWisePaymentRowChangeEventHandler tblDateWisePaymentRowDeleted;

            public void AddtblDateWisePaymentRow(tblDateWisePaymentRow row) { this.Rows.Add(row); }

            public tblDateWisePaymentRow NewtblDateWisePaymentRow() { return ((tblDateWisePaymentRow)(this.NewRow())); }

            public void RemovetblDateWisePaymentRow(tblDateWisePaymentRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                tblDateWisePaymentDataTable cln = ((tblDateWisePaymentDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new tblDateWisePaymentDataTable(); }

            internal void InitVars() {
                this.columnPayDate = base.Columns["PayDate"];
                this.columnStudentName = base.Columns["StudentName"];
                this.columnEnrollmentNo = base.Columns["EnrollmentNo"];
                this.columnCourseName = base.Columns["CourseName"];
                this.columnBatchName = base.Columns["BatchName"];
                this.columnPaidAmount = base.Columns["PaidAmount"];
                this.columnReceiptNo = base.Columns["ReceiptNo"];
            }

            private void InitClass() {
                this.columnPayDate = new global::System.Data.DataColumn("PayDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayDate);
                this.columnStudentName = new global::System.Data.DataColumn("StudentName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudentName);
                this.columnEnrollmentNo = new global::System.Data.DataColumn("EnrollmentNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEnrollmentNo);
                this.columnCourseName = new global::System.Data.DataColumn("CourseName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCourseName);
                this.columnBatchName = new global::System.Data.DataColumn("BatchName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBatchName);
                this.columnPaidAmount = new global::System.Data.DataColumn("PaidAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPaidAmount);
                this.columnReceiptNo = new global::System.Data.DataColumn("ReceiptNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnReceiptNo);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new tblDateWisePaymentRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(tblDateWisePaymentRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.tblDateWisePaymentRowChanged != null)) { this.tblDateWisePaymentRowChanged(this, new tblDateWisePaymentRowChangeEvent(((tblDateWisePaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.tblDateWisePaymentRowChanging != null)) { this.tblDateWisePaymentRowChanging(this, new tblDateWisePaymentRowChangeEvent(((tblDateWisePaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.tblDateWisePaymentRowDeleted != null)) { this.tblDateWisePaymentRowDeleted(this, new tblDateWisePaymentRowChangeEvent(((tblDateWisePaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.tblDateWisePaymentRowDeleting != null)) { this.tblDateWisePaymentRowDeleting(this, new tblDateWisePaymentRowChangeEvent(((tblDateWisePaymentRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class tblDateWisePaymentRowChangeEvent : global::System.EventArgs {
            private tblDateWisePaymentRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public tblDateWisePaymentRowChangeEvent(tblDateWisePaymentRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public tblDateWisePaymentRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void tblDateWiseOutstandingRowChangeEventHandler(object sender, tblDateWiseOutstandingRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class tblDateWiseOutstandingDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnStudentName;
            private global::System.Data.DataColumn columnEnrollmentNo;
            private global::System.Data.DataColumn columnCourseName;
            private global::System.Data.DataColumn columnsubjectname;
            private global::System.Data.DataColumn columnInstallmentDate;
            private global::System.Data.DataColumn columnPhone;
            private global::System.Data.DataColumn columnInstallmentAmount;

            public tblDateWiseOutstandingDataTable() {
                this.TableName = "tblDateWiseOutstanding";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn StudentNameColumn { get { return this.columnStudentName; } }
            public global::System.Data.DataColumn EnrollmentNoColumn { get { return this.columnEnrollmentNo; } }
            public global::System.Data.DataColumn CourseNameColumn { get { return this.columnCourseName; } }
            public global::System.Data.DataColumn subjectnameColumn { get { return this.columnsubjectname; } }
            public global::System.Data.DataColumn InstallmentDateColumn { get { return this.columnInstallmentDate; } }
            public global::System.Data.DataColumn PhoneColumn { get { return this.columnPhone; } }
            public global::System.Data.DataColumn InstallmentAmountColumn { get { return this.columnInstallmentAmount; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public tblDateWiseOutstandingRow this[int index] { get { return ((tblDateWiseOutstandingRow)(this.Rows[index])); } }

            public event tblDateWiseOutstandingRowChangeEventHandler tblDateWiseOutstandingRowChanging;
            public event tblDateWiseOutstandingRowChangeEventHandler tblDateWiseOutstandingRowChanged;
            public event tblDateWiseOutstandingRowChangeEventHandler tblDateWiseOutstandingRowDeleting;
            public event tblDateWiseOutstandingRowChangeEventHandler tblDateWiseOutstandingRowDeleted;

            public void AddtblDateWiseOutstandingRow(tblDateWiseOutstandingRow row) { this.Rows.Add(row); }

            public tblDateWiseOutstandingRow NewtblDateWiseOutstandingRow() { return ((tblDateWiseOutstandingRow)(this.NewRow())); }

            public void RemovetblDateWiseOutstandingRow(tblDateWiseOutstandingRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                tblDateWiseOutstandingDataTable cln = ((tblDateWiseOutstandingDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new tblDateWiseOutstandingDataTable(); }

            internal void InitVars() {
                this.columnStudentName = base.Columns["StudentName"];
                this.columnEnrollmentNo = base.Columns["EnrollmentNo"];
                this.columnCourseName = base.Columns["CourseName"];
                this.columnsubjectname = base.Columns["subjectname"];
                this.columnInstallmentDate = base.Columns["InstallmentDate"];
                this.columnPhone = base.Columns["Phone"];
                this.columnInstallmentAmount = base.Columns["InstallmentAmount"];
            }

            private void InitClass() {
                this.columnStudentName = new global::System.Data.DataColumn("StudentName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudentName);
                this.columnEnrollmentNo = new global::System.Data.DataColumn("EnrollmentNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEnrollmentNo);
                this.columnCourseName = new global::System.Data.DataColumn("CourseName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCourseName);
                this.columnsubjectname = new global::System.Data.DataColumn("subjectname", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnsubjectname);
                this.columnInstallmentDate = new global::System.Data.DataColumn("InstallmentDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentDate);
                this.columnPhone = new global::System.Data.DataColumn("Phone", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPhone);
                this.columnInstallmentAmount = new global::System.Data.DataColumn("InstallmentAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentAmount);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new tblDateWiseOutstandingRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(tblDateWiseOutstandingRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.tblDateWiseOutstandingRowChanged != null)) { this.tblDateWiseOutstandingRowChanged(this, new tblDateWiseOutstandingRowChangeEvent(((tblDateWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.tblDateWiseOutstandingRowChanging != null)) { this.tblDateWiseOutstandingRowChanging(this, new tblDateWiseOutstandingRowChangeEvent(((tblDateWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.tblDateWiseOutstandingRowDeleted != null)) { this.tblDateWiseOutstandingRowDeleted(this, new tblDateWiseOutstandingRowChangeEvent(((tblDateWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.tblDateWiseOutstandingRowDeleting != null)) { this.tblDateWiseOutstandingRowDeleting(this, new tblDateWiseOutstandingRowChangeEvent(((tblDateWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class tblDateWiseOutstandingRowChangeEvent : global::System.EventArgs {
            private tblDateWiseOutstandingRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public tblDateWiseOutstandingRowChangeEvent(tblDateWiseOutstandingRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public tblDateWiseOutstandingRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void tblBatchWiseOutstandingRowChangeEventHandler(object sender, tblBatchWiseOutstandingRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class tblBatchWiseOutstandingDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnStudentName;
            private global::System.Data.DataColumn columnEnrollmentNo;
            private global::System.Data.DataColumn columnCourseName;
            private global::System.Data.DataColumn columnBatchName;
            private global::System.Data.DataColumn columnPhone;
            private global::System.Data.DataColumn columnInstallmentAmount;
            private global::System.Data.DataColumn columnInstallmentDate;
            private global::System.Data.DataColumn columnRegistrationNumber;

            public tblBatchWiseOutstandingDataTable() {
                this.TableName = "tblBatchWiseOutstanding";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn StudentNameColumn { get { return this.columnStudentName; } }
            public global::System.Data.DataColumn EnrollmentNoColumn { get { return this.columnEnrollmentNo; } }
            public global::System.Data.DataColumn CourseNameColumn { get { return this.columnCourseName; } }
            public global::System.Data.DataColumn BatchNameColumn { get { return this.columnBatchName; } }
            public global::System.Data.DataColumn PhoneColumn { get { return this.columnPhone; } }
            public global::System.Data.DataColumn InstallmentAmountColumn { get { return this.columnInstallmentAmount; } }
            public global::System.Data.DataColumn InstallmentDateColumn { get { return this.columnInstallmentDate; } }
            public global::System.Data.DataColumn RegistrationNumberColumn { get { return this.columnRegistrationNumber; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public tblBatchWiseOutstandingRow this[int index] { get { return ((tblBatchWiseOutstandingRow)(this.Rows[index])); } }

            public event tblBatchWiseOutstandingRowChangeEventHandler tblBatchWiseOutstandingRowChanging;
            public event tblBatchWiseOutstandingRowChangeEventHandler tblBatchWiseOutstandingRowChanged;
            public event tblBatchWiseOutstandingRowChangeEventHandler tblBatchWiseOutstandingRowDeleting;
            public event tblBatchWiseOutstandingRowChangeEventHandler tblBatchWiseOutstandingRowDeleted;

            public void AddtblBatchWiseOutstandingRow(tblBatchWiseOutstandingRow row) { this.Rows.Add(row); }

            public tblBatchWiseOutstandingRow NewtblBatchWiseOutstandingRow() { return ((tblBatchWiseOutstandingRow)(this.NewRow())); }

            public void RemovetblBatchWiseOutstandingRow(tblBatchWiseOutstandingRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                tblBatchWiseOutstandingDataTable cln = ((tblBatchWiseOutstandingDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new tblBatchWiseOutstandingDataTable(); }

            internal void InitVars() {
                this.columnStudentName = base.Columns["StudentName"];
                this.columnEnrollmentNo = base.Columns["EnrollmentNo"];
                this.columnCourseName = base.Columns["CourseName"];
                this.columnBatchName = base.Columns["BatchName"];
                this.columnPhone = base.Columns["Phone"];
                this.columnInstallmentAmount = base.Columns["InstallmentAmount"];
                this.columnInstallmentDate = base.Columns["InstallmentDate"];
                this.columnRegistrationNumber = base.Columns["RegistrationNumber"];
            }

            private void InitClass() {
                this.columnStudentName = new global::System.Data.DataColumn("StudentName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudentName);
                this.columnEnrollmentNo = new global::System.Data.DataColumn("EnrollmentNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEnrollmentNo);
                this.columnCourseName = new global::System.Data.DataColumn("CourseName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCourseName);
                this.columnBatchName = new global::System.Data.DataColumn("BatchName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBatchName);
                this.columnPhone = new global::System.Data.DataColumn("Phone", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPhone);
                this.columnInstallmentAmount = new global::System.Data.DataColumn("InstallmentAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentAmount);
                this.columnInstallmentDate = new global::System.Data.DataColumn("InstallmentDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentDate);
                this.columnRegistrationNumber = new global::System.Data.DataColumn("RegistrationNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegistrationNumber);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new tblBatchWiseOutstandingRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(tblBatchWiseOutstandingRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.tblBatchWiseOutstandingRowChanged != null)) { this.tblBatchWiseOutstandingRowChanged(this, new tblBatchWiseOutstandingRowChangeEvent(((tblBatchWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.tblBatchWiseOutstandingRowChanging != null)) { this.tblBatchWiseOutstandingRowChanging(this, new tblBatchWiseOutstandingRowChangeEvent(((tblBatchWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.tblBatchWiseOutstandingRowDeleted != null)) { this.tblBatchWiseOutstandingRowDeleted(this, new tblBatchWiseOutstandingRowChangeEvent(((tblBatchWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.tblBatchWiseOutstandingRowDeleting != null)) { this.tblBatchWiseOutstandingRowDeleting(this, new tblBatchWiseOutstandingRowChangeEvent(((tblBatchWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class tblBatchWiseOutstandingRowChangeEvent : global::System.EventArgs {
            private tblBatchWiseOutstandingRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public tblBatchWiseOutstandingRowChangeEvent(tblBatchWiseOutstandingRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public tblBatchWiseOutstandingRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void studentpresentyRowChangeEventHandler(object sender, studentpresentyRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class studentpresentyDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnAttendanceID;
            private global::System.Data.DataColumn columnPDate;
            private global::System.Data.DataColumn columnStatus;

            public studentpresentyDataTable() {
                this.TableName = "studentpresenty";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn AttendanceIDColumn { get { return this.columnAttendanceID; } }
            public global::System.Data.DataColumn PDateColumn { get { return this.columnPDate; } }
            public global::System.Data.DataColumn StatusColumn { get { return this.columnStatus; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public studentpresentyRow this[int index] { get { return ((studentpresentyRow)(this.Rows[index])); } }

            public event studentpresentyRowChangeEventHandler studentpresentyRowChanging;
            public event studentpresentyRowChangeEventHandler studentpresentyRowChanged;
            public event studentpresentyRowChangeEventHandler studentpresentyRowDeleting;
            public event studentpresentyRowChangeEventHandler studentpresentyRowDeleted;

            public void AddstudentpresentyRow(studentpresentyRow row) { this.Rows.Add(row); }

            public studentpresentyRow NewstudentpresentyRow() { return ((studentpresentyRow)(this.NewRow())); }

            public void RemovestudentpresentyRow(studentpresentyRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                studentpresentyDataTable cln = ((studentpresentyDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new studentpresentyDataTable(); }

            internal void InitVars() {
                this.columnAttendanceID = base.Columns["AttendanceID"];
                this.columnPDate = base.Columns["PDate"];
                this.columnStatus = base.Columns["Status"];
            }

            private void InitClass() {
                this.columnAttendanceID = new global::System.Data.DataColumn("AttendanceID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAttendanceID);
                this.columnPDate = new global::System.Data.DataColumn("PDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPDate);
                this.columnStatus = new global::System.Data.DataColumn("Status", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStatus);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new studentpresentyRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(studentpresentyRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.studentpresentyRowChanged != null)) { this.studentpresentyRowChanged(this, new studentpresentyRowChangeEvent(((studentpresentyRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.studentpresentyRowChanging != null)) { this.studentpresentyRowChanging(this, new studentpresentyRowChangeEvent(((studentpresentyRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.studentpresentyRowDeleted != null)) { this.studentpresentyRowDeleted(this, new studentpresentyRowChangeEvent(((studentpresentyRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.studentpresentyRowDeleting != null)) { this.studentpresentyRowDeleting(this, new studentpresentyRowChangeEvent(((studentpresentyRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class studentpresentyRowChangeEvent : global::System.EventArgs {
            private studentpresentyRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public studentpresentyRowChangeEvent(studentpresentyRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public studentpresentyRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudentSubjectRowChangeEventHandler(object sender, StudentSubjectRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudentSubjectDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnCourseID;

            public StudentSubjectDataTable() {
                this.TableName = "StudentSubject";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn CourseIDColumn { get { return this.columnCourseID; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StudentSubjectRow this[int index] { get { return ((StudentSubjectRow)(this.Rows[index])); } }

            public event StudentSubjectRowChangeEventHandler StudentSubjectRowChanging;
            public event StudentSubjectRowChangeEventHandler StudentSubjectRowChanged;
            public event StudentSubjectRowChangeEventHandler StudentSubjectRowDeleting;
            public event StudentSubjectRowChangeEventHandler StudentSubjectRowDeleted;

            public void AddStudentSubjectRow(StudentSubjectRow row) { this.Rows.Add(row); }

            public StudentSubjectRow NewStudentSubjectRow() { return ((StudentSubjectRow)(this.NewRow())); }

            public void RemoveStudentSubjectRow(StudentSubjectRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StudentSubjectDataTable cln = ((StudentSubjectDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StudentSubjectDataTable(); }

            internal void InitVars() {
                this.columnStudID = base.Columns["StudID"];
                this.columnCourseID = base.Columns["CourseID"];
            }

            private void InitClass() {
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnCourseID = new global::System.Data.DataColumn("CourseID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCourseID);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StudentSubjectRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StudentSubjectRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StudentSubjectRowChanged != null)) { this.StudentSubjectRowChanged(this, new StudentSubjectRowChangeEvent(((StudentSubjectRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StudentSubjectRowChanging != null)) { this.StudentSubjectRowChanging(this, new StudentSubjectRowChangeEvent(((StudentSubjectRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StudentSubjectRowDeleted != null)) { this.StudentSubjectRowDeleted(this, new StudentSubjectRowChangeEvent(((StudentSubjectRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StudentSubjectRowDeleting != null)) { this.StudentSubjectRowDeleting(this, new StudentSubjectRowChangeEvent(((StudentSubjectRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StudentSubjectRowChangeEvent : global::System.EventArgs {
            private StudentSubjectRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudentSubjectRowChangeEvent(StudentSubjectRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudentSubjectRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudentWisePaymentsRowChangeEventHandler(object sender, StudentWisePaymentsRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudentWisePaymentsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnPayID;
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnStudPay;
            private global::System.Data.DataColumn columnInstallmentAmount;
            private global::System.Data.DataColumn columnPayDate;
            private global::System.Data.DataColumn columnInstallmentDate;
            private global::System.Data.DataColumn columnReceiptNo;
            private global::System.Data.DataColumn columnChequeNo;
            private global::System.Data.DataColumn columnBankName;
            private global::System.Data.DataColumn columncourse;
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnInstID;
            private global::System.Data.DataColumn columnRegistrationNumber;
            private global::System.Data.DataColumn columnProvReceipt;

            public StudentWisePaymentsDataTable() {
                this.TableName = "StudentWisePayments";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn PayIDColumn { get { return this.columnPayID; } }
            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn StudPayColumn { get { return this.columnStudPay; } }
            public global::System.Data.DataColumn InstallmentAmountColumn { get { return this.columnInstallmentAmount; } }
            public global::System.Data.DataColumn PayDateColumn { get { return this.columnPayDate; } }
            public global::System.Data.DataColumn InstallmentDateColumn { get { return this.columnInstallmentDate; } }
            public global::System.Data.DataColumn ReceiptNoColumn { get { return this.columnReceiptNo; } }
            public global::System.Data.DataColumn ChequeNoColumn { get { return this.columnChequeNo; } }
            public global::System.Data.DataColumn BankNameColumn { get { return this.columnBankName; } }
            public global::System.Data.DataColumn courseColumn { get { return this.columncourse; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn InstIDColumn { get { return this.columnInstID; } }
            public global::System.Data.DataColumn RegistrationNumberColumn { get { return this.columnRegistrationNumber; } }
            public global::System.Data.DataColumn ProvReceiptColumn { get { return this.columnProvReceipt; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StudentWisePaymentsRow this[int index] { get { return ((StudentWisePaymentsRow)(this.Rows[index])); } }

            public event StudentWisePaymentsRowChangeEventHandler StudentWisePaymentsRowChanging;
            public event StudentWisePaymentsRowChangeEventHandler StudentWisePaymentsRowChanged;
            public event StudentWisePaymentsRowChangeEventHandler StudentWisePaymentsRowDeleting;
            public event StudentWisePaymentsRowChangeEventHandler StudentWisePaymentsRowDeleted;

            public void AddStudentWisePaymentsRow(StudentWisePaymentsRow row) { this.Rows.Add(row); }

            public StudentWisePaymentsRow NewStudentWisePaymentsRow() { return ((StudentWisePaymentsRow)(this.NewRow())); }

            public void RemoveStudentWisePaymentsRow(StudentWisePaymentsRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StudentWisePaymentsDataTable cln = ((StudentWisePaymentsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StudentWisePaymentsDataTable(); }

            internal void InitVars() {
                this.columnPayID = base.Columns["PayID"];
                this.columnStudID = base.Columns["StudID"];
                this.columnStudPay = base.Columns["StudPay"];
                this.columnInstallmentAmount = base.Columns["InstallmentAmount"];
                this.columnPayDate = base.Columns["PayDate"];
                this.columnInstallmentDate = base.Columns["InstallmentDate"];
                this.columnReceiptNo = base.Columns["ReceiptNo"];
                this.columnChequeNo = base.Columns["ChequeNo"];
                this.columnBankName = base.Columns["BankName"];
                this.columncourse = base.Columns["course"];
                this.columnSubject = base.Columns["Subject"];
                this.columnInstID = base.Columns["InstID"];
                this.columnRegistrationNumber = base.Columns["RegistrationNumber"];
                this.columnProvReceipt = base.Columns["ProvReceipt"];
            }

            private void InitClass() {
                this.columnPayID = new global::System.Data.DataColumn("PayID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayID);
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnStudPay = new global::System.Data.DataColumn("StudPay", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudPay);
                this.columnInstallmentAmount = new global::System.Data.DataColumn("InstallmentAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentAmount);
                this.columnPayDate = new global::System.Data.DataColumn("PayDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayDate);
                this.columnInstallmentDate = new global::System.Data.DataColumn("InstallmentDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentDate);
                this.columnReceiptNo = new global::System.Data.DataColumn("ReceiptNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnReceiptNo);
                this.columnChequeNo = new global::System.Data.DataColumn("ChequeNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnChequeNo);
                this.columnBankName = new global::System.Data.DataColumn("BankName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBankName);
                this.columncourse = new global::System.Data.DataColumn("course", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columncourse);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnInstID = new global::System.Data.DataColumn("InstID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstID);
                this.columnRegistrationNumber = new global::System.Data.DataColumn("RegistrationNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegistrationNumber);
                this.columnProvReceipt = new global::System.Data.DataColumn("ProvReceipt", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnProvReceipt);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StudentWisePaymentsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StudentWisePaymentsRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StudentWisePaymentsRowChanged != null)) { this.StudentWisePaymentsRowChanged(this, new StudentWisePaymentsRowChangeEvent(((StudentWisePaymentsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StudentWisePaymentsRowChanging != null)) { this.StudentWisePaymentsRowChanging(this, new StudentWisePaymentsRowChangeEvent(((StudentWisePaymentsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StudentWisePaymentsRowDeleted != null)) { this.StudentWisePaymentsRowDeleted(this, new StudentWisePaymentsRowChangeEvent(((StudentWisePaymentsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StudentWisePaymentsRowDeleting != null)) { this.StudentWisePaymentsRowDeleting(this, new StudentWisePaymentsRowChangeEvent(((StudentWisePaymentsRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StudentWisePaymentsRowChangeEvent : global::System.EventArgs {
            private StudentWisePaymentsRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudentWisePaymentsRowChangeEvent(StudentWisePaymentsRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudentWisePaymentsRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void SubjectWiseOutstandingRowChangeEventHandler(object sender, SubjectWiseOutstandingRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class SubjectWiseOutstandingDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnPayID;
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnInstallmentAmount;
            private global::System.Data.DataColumn columnInstallmentDate;
            private global::System.Data.DataColumn columnTotalOutstanding;

            public SubjectWiseOutstandingDataTable() {
                this.TableName = "SubjectWiseOutstanding";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn PayIDColumn { get { return this.columnPayID; } }
            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn InstallmentAmountColumn { get { return this.columnInstallmentAmount; } }
            public global::System.Data.DataColumn InstallmentDateColumn { get { return this.columnInstallmentDate; } }
            public global::System.Data.DataColumn TotalOutstandingColumn { get { return this.columnTotalOutstanding; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public SubjectWiseOutstandingRow this[int index] { get { return ((SubjectWiseOutstandingRow)(this.Rows[index])); } }

            public event SubjectWiseOutstandingRowChangeEventHandler SubjectWiseOutstandingRowChanging;
            public event SubjectWiseOutstandingRowChangeEventHandler SubjectWiseOutstandingRowChanged;
            public event SubjectWiseOutstandingRowChangeEventHandler SubjectWiseOutstandingRowDeleting;
            public event SubjectWiseOutstandingRowChangeEventHandler SubjectWiseOutstandingRowDeleted;

            public void AddSubjectWiseOutstandingRow(SubjectWiseOutstandingRow row) { this.Rows.Add(row); }

            public SubjectWiseOutstandingRow NewSubjectWiseOutstandingRow() { return ((SubjectWiseOutstandingRow)(this.NewRow())); }

            public void RemoveSubjectWiseOutstandingRow(SubjectWiseOutstandingRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                SubjectWiseOutstandingDataTable cln = ((SubjectWiseOutstandingDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new SubjectWiseOutstandingDataTable(); }

            internal void InitVars() {
                this.columnPayID = base.Columns["PayID"];
                this.columnStudID = base.Columns["StudID"];
                this.columnInstallmentAmount = base.Columns["InstallmentAmount"];
                this.columnInstallmentDate = base.Columns["InstallmentDate"];
                this.columnTotalOutstanding = base.Columns["TotalOutstanding"];
            }

            private void InitClass() {
                this.columnPayID = new global::System.Data.DataColumn("PayID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayID);
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnInstallmentAmount = new global::System.Data.DataColumn("InstallmentAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentAmount);
                this.columnInstallmentDate = new global::System.Data.DataColumn("InstallmentDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentDate);
                this.columnTotalOutstanding = new global::System.Data.DataColumn("TotalOutstanding", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTotalOutstanding);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new SubjectWiseOutstandingRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(SubjectWiseOutstandingRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.SubjectWiseOutstandingRowChanged != null)) { this.SubjectWiseOutstandingRowChanged(this, new SubjectWiseOutstandingRowChangeEvent(((SubjectWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.SubjectWiseOutstandingRowChanging != null)) { this.SubjectWiseOutstandingRowChanging(this, new SubjectWiseOutstandingRowChangeEvent(((SubjectWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.SubjectWiseOutstandingRowDeleted != null)) { this.SubjectWiseOutstandingRowDeleted(this, new SubjectWiseOutstandingRowChangeEvent(((SubjectWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.SubjectWiseOutstandingRowDeleting != null)) { this.SubjectWiseOutstandingRowDeleting(this, new SubjectWiseOutstandingRowChangeEvent(((SubjectWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class SubjectWiseOutstandingRowChangeEvent : global::System.EventArgs {
            private SubjectWiseOutstandingRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public SubjectWiseOutstandingRowChangeEvent(SubjectWiseOutstandingRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public SubjectWiseOutstandingRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void CourseWiseOutstandingRowChangeEventHandler(object sender, CourseWiseOutstandingRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class CourseWiseOutstandingDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnPayID;
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnTotalOutstanding;

            public CourseWiseOutstandingDataTable() {
                this.TableName = "CourseWiseOutstanding";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn PayIDColumn { get { return this.columnPayID; } }
            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn TotalOutstandingColumn { get { return this.columnTotalOutstanding; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public CourseWiseOutstandingRow this[int index] { get { return ((CourseWiseOutstandingRow)(this.Rows[index])); } }

            public event CourseWiseOutstandingRowChangeEventHandler CourseWiseOutstandingRowChanging;
            public event CourseWiseOutstandingRowChangeEventHandler CourseWiseOutstandingRowChanged;
            public event CourseWiseOutstandingRowChangeEventHandler CourseWiseOutstandingRowDeleting;
            public event CourseWiseOutstandingRowChangeEventHandler CourseWiseOutstandingRowDeleted;

            public void AddCourseWiseOutstandingRow(CourseWiseOutstandingRow row) { this.Rows.Add(row); }

            public CourseWiseOutstandingRow NewCourseWiseOutstandingRow() { return ((CourseWiseOutstandingRow)(this.NewRow())); }

            public void RemoveCourseWiseOutstandingRow(CourseWiseOutstandingRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                CourseWiseOutstandingDataTable cln = ((CourseWiseOutstandingDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new CourseWiseOutstandingDataTable(); }

            internal void InitVars() {
                this.columnPayID = base.Columns["PayID"];
                this.columnStudID = base.Columns["StudID"];
                this.columnSubject = base.Columns["Subject"];
                this.columnTotalOutstanding = base.Columns["TotalOutstanding"];
            }

            private void InitClass() {
                this.columnPayID = new global::System.Data.DataColumn("PayID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayID);
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnTotalOutstanding = new global::System.Data.DataColumn("TotalOutstanding", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTotalOutstanding);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new CourseWiseOutstandingRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(CourseWiseOutstandingRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.CourseWiseOutstandingRowChanged != null)) { this.CourseWiseOutstandingRowChanged(this, new CourseWiseOutstandingRowChangeEvent(((CourseWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.CourseWiseOutstandingRowChanging != null)) { this.CourseWiseOutstandingRowChanging(this, new CourseWiseOutstandingRowChangeEvent(((CourseWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.CourseWiseOutstandingRowDeleted != null)) { this.CourseWiseOutstandingRowDeleted(this, new CourseWiseOutstandingRowChangeEvent(((CourseWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.CourseWiseOutstandingRowDeleting != null)) { this.CourseWiseOutstandingRowDeleting(this, new CourseWiseOutstandingRowChangeEvent(((CourseWiseOutstandingRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class CourseWiseOutstandingRowChangeEvent : global::System.EventArgs {
            private CourseWiseOutstandingRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public CourseWiseOutstandingRowChangeEvent(CourseWiseOutstandingRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public CourseWiseOutstandingRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void FollowupDetailsRowChangeEventHandler(object sender, FollowupDetailsRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class FollowupDetailsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnCallID;
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnCallDate;
            private global::System.Data.DataColumn columnRemarks;
            private global::System.Data.DataColumn columnCalledBy;
            private global::System.Data.DataColumn columnStatus;
            private global::System.Data.DataColumn columnCallBackDateTime;
            private global::System.Data.DataColumn columnInterested;

            public FollowupDetailsDataTable() {
                this.TableName = "FollowupDetails";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn CallIDColumn { get { return this.columnCallID; } }
            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn CallDateColumn { get { return this.columnCallDate; } }
            public global::System.Data.DataColumn RemarksColumn { get { return this.columnRemarks; } }
            public global::System.Data.DataColumn CalledByColumn { get { return this.columnCalledBy; } }
            public global::System.Data.DataColumn StatusColumn { get { return this.columnStatus; } }
            public global::System.Data.DataColumn CallBackDateTimeColumn { get { return this.columnCallBackDateTime; } }
            public global::System.Data.DataColumn InterestedColumn { get { return this.columnInterested; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public FollowupDetailsRow this[int index] { get { return ((FollowupDetailsRow)(this.Rows[index])); } }

            public event FollowupDetailsRowChangeEventHandler FollowupDetailsRowChanging;
            public event FollowupDetailsRowChangeEventHandler FollowupDetailsRowChanged;
            public event FollowupDetailsRowChangeEventHandler FollowupDetailsRowDeleting;
            public event FollowupDetailsRowChangeEventHandler FollowupDetailsRowDeleted;

            public void AddFollowupDetailsRow(FollowupDetailsRow row) { this.Rows.Add(row); }

            public FollowupDetailsRow NewFollowupDetailsRow() { return ((FollowupDetailsRow)(this.NewRow())); }

            public void RemoveFollowupDetailsRow(FollowupDetailsRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                FollowupDetailsDataTable cln = ((FollowupDetailsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new FollowupDetailsDataTable(); }

            internal void InitVars() {
                this.columnCallID = base.Columns["CallID"];
                this.columnStudID = base.Columns["StudID"];
                this.columnCallDate = base.Columns["CallDate"];
                this.columnRemarks = base.Columns["Remarks"];
                this.columnCalledBy = base.Columns["CalledBy"];
                this.columnStatus = base.Columns["Status"];
                this.columnCallBackDateTime = base.Columns["CallBackDateTime"];
                this.columnInterested = base.Columns["Interested"];
            }

            private void InitClass() {
                this.columnCallID = new global::System.Data.DataColumn("CallID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCallID);
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnCallDate = new global::System.Data.DataColumn("CallDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCallDate);
                this.columnRemarks = new global::System.Data.DataColumn("Remarks", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRemarks);
                this.columnCalledBy = new global::System.Data.DataColumn("CalledBy", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCalledBy);
                this.columnStatus = new global::System.Data.DataColumn("Status", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStatus);
                this.columnCallBackDateTime = new global::System.Data.DataColumn("CallBackDateTime", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCallBackDateTime);
                this.columnInterested = new global::System.Data.DataColumn("Interested", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInterested);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new FollowupDetailsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(FollowupDetailsRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.FollowupDetailsRowChanged != null)) { this.FollowupDetailsRowChanged(this, new FollowupDetailsRowChangeEvent(((FollowupDetailsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.FollowupDetailsRowChanging != null)) { this.FollowupDetailsRowChanging(this, new FollowupDetailsRowChangeEvent(((FollowupDetailsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.FollowupDetailsRowDeleted != null)) { this.FollowupDetailsRowDeleted(this, new FollowupDetailsRowChangeEvent(((FollowupDetailsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.FollowupDetailsRowDeleting != null)) { this.FollowupDetailsRowDeleting(this, new FollowupDetailsRowChangeEvent(((FollowupDetailsRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class FollowupDetailsRowChangeEvent : global::System.EventArgs {
            private FollowupDetailsRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public FollowupDetailsRowChangeEvent(FollowupDetailsRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public FollowupDetailsRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void FollowupStatusRowChangeEventHandler(object sender, FollowupStatusRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class FollowupStatusDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnID;
            private global::System.Data.DataColumn columnStatus;
            private global::System.Data.DataColumn columnProductive;

            public FollowupStatusDataTable() {
                this.TableName = "FollowupStatus";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn IDColumn { get { return this.columnID; } }
            public global::System.Data.DataColumn StatusColumn { get { return this.columnStatus; } }
            public global::System.Data.DataColumn ProductiveColumn { get { return this.columnProductive; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public FollowupStatusRow this[int index] { get { return ((FollowupStatusRow)(this.Rows[index])); } }

            public event FollowupStatusRowChangeEventHandler FollowupStatusRowChanging;
            public event FollowupStatusRowChangeEventHandler FollowupStatusRowChanged;
            public event FollowupStatusRowChangeEventHandler FollowupStatusRowDeleting;
            public event FollowupStatusRowChangeEventHandler FollowupStatusRowDeleted;

            public void AddFollowupStatusRow(FollowupStatusRow row) { this.Rows.Add(row); }

            public FollowupStatusRow NewFollowupStatusRow() { return ((FollowupStatusRow)(this.NewRow())); }

            public void RemoveFollowupStatusRow(FollowupStatusRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                FollowupStatusDataTable cln = ((FollowupStatusDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new FollowupStatusDataTable(); }

            internal void InitVars() {
                this.columnID = base.Columns["ID"];
                this.columnStatus = base.Columns["Status"];
                this.columnProductive = base.Columns["Productive"];
            }

            private void InitClass() {
                this.columnID = new global::System.Data.DataColumn("ID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnStatus = new global::System.Data.DataColumn("Status", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStatus);
                this.columnProductive = new global::System.Data.DataColumn("Productive", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnProductive);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new FollowupStatusRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(FollowupStatusRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.FollowupStatusRowChanged != null)) { this.FollowupStatusRowChanged(this, new FollowupStatusRowChangeEvent(((FollowupStatusRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.FollowupStatusRowChanging != null)) { this.FollowupStatusRowChanging(this, new FollowupStatusRowChangeEvent(((FollowupStatusRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.FollowupStatusRowDeleted != null)) { this.FollowupStatusRowDeleted(this, new FollowupStatusRowChangeEvent(((FollowupStatusRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.FollowupStatusRowDeleting != null)) { this.FollowupStatusRowDeleting(this, new FollowupStatusRowChangeEvent(((FollowupStatusRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class FollowupStatusRowChangeEvent : global::System.EventArgs {
            private FollowupStatusRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public FollowupStatusRowChangeEvent(FollowupStatusRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public FollowupStatusRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void UsersRowChangeEventHandler(object sender, UsersRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class UsersDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnUserID;
            private global::System.Data.DataColumn columnUserName;

            public UsersDataTable() {
                this.TableName = "Users";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn UserIDColumn { get { return this.columnUserID; } }
            public global::System.Data.DataColumn UserNameColumn { get { return this.columnUserName; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public UsersRow this[int index] { get { return ((UsersRow)(this.Rows[index])); } }

            public event UsersRowChangeEventHandler UsersRowChanging;
            public event UsersRowChangeEventHandler UsersRowChanged;
            public event UsersRowChangeEventHandler UsersRowDeleting;
            public event UsersRowChangeEventHandler UsersRowDeleted;

            public void AddUsersRow(UsersRow row) { this.Rows.Add(row); }

            public UsersRow NewUsersRow() { return ((UsersRow)(this.NewRow())); }

            public void RemoveUsersRow(UsersRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                UsersDataTable cln = ((UsersDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new UsersDataTable(); }

            internal void InitVars() {
                this.columnUserID = base.Columns["UserID"];
                this.columnUserName = base.Columns["UserName"];
            }

            private void InitClass() {
                this.columnUserID = new global::System.Data.DataColumn("UserID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUserID);
                this.columnUserName = new global::System.Data.DataColumn("UserName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUserName);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new UsersRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(UsersRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.UsersRowChanged != null)) { this.UsersRowChanged(this, new UsersRowChangeEvent(((UsersRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.UsersRowChanging != null)) { this.UsersRowChanging(this, new UsersRowChangeEvent(((UsersRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.UsersRowDeleted != null)) { this.UsersRowDeleted(this, new UsersRowChangeEvent(((UsersRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.UsersRowDeleting != null)) { this.UsersRowDeleting(this, new UsersRowChangeEvent(((UsersRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class UsersRowChangeEvent : global::System.EventArgs {
            private UsersRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public UsersRowChangeEvent(UsersRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public UsersRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void IsMultiSubjectPayRowChangeEventHandler(object sender, IsMultiSubjectPayRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class IsMultiSubjectPayDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnStatus;

            public IsMultiSubjectPayDataTable() {
                this.TableName = "IsMultiSubjectPay";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn StatusColumn { get { return this.columnStatus; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public IsMultiSubjectPayRow this[int index] { get { return ((IsMultiSubjectPayRow)(this.Rows[index])); } }

            public event IsMultiSubjectPayRowChangeEventHandler IsMultiSubjectPayRowChanging;
            public event IsMultiSubjectPayRowChangeEventHandler IsMultiSubjectPayRowChanged;
            public event IsMultiSubjectPayRowChangeEventHandler IsMultiSubjectPayRowDeleting;
            public event IsMultiSubjectPayRowChangeEventHandler IsMultiSubjectPayRowDeleted;

            public void AddIsMultiSubjectPayRow(IsMultiSubjectPayRow row) { this.Rows.Add(row); }

            public IsMultiSubjectPayRow NewIsMultiSubjectPayRow() { return ((IsMultiSubjectPayRow)(this.NewRow())); }

            public void RemoveIsMultiSubjectPayRow(IsMultiSubjectPayRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                IsMultiSubjectPayDataTable cln = ((IsMultiSubjectPayDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new IsMultiSubjectPayDataTable(); }

            internal void InitVars() {
                this.columnStudID = base.Columns["StudID"];
                this.columnStatus = base.Columns["Status"];
            }

            private void InitClass() {
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnStatus = new global::System.Data.DataColumn("Status", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStatus);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new IsMultiSubjectPayRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(IsMultiSubjectPayRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.IsMultiSubjectPayRowChanged != null)) { this.IsMultiSubjectPayRowChanged(this, new IsMultiSubjectPayRowChangeEvent(((IsMultiSubjectPayRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.IsMultiSubjectPayRowChanging != null)) { this.IsMultiSubjectPayRowChanging(this, new IsMultiSubjectPayRowChangeEvent(((IsMultiSubjectPayRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.IsMultiSubjectPayRowDeleted != null)) { this.IsMultiSubjectPayRowDeleted(this, new IsMultiSubjectPayRowChangeEvent(((IsMultiSubjectPayRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.IsMultiSubjectPayRowDeleting != null)) { this.IsMultiSubjectPayRowDeleting(this, new IsMultiSubjectPayRowChangeEvent(((IsMultiSubjectPayRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class IsMultiSubjectPayRowChangeEvent : global::System.EventArgs {
            private IsMultiSubjectPayRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public IsMultiSubjectPayRowChangeEvent(IsMultiSubjectPayRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public IsMultiSubjectPayRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudentOutstandingsRowChangeEventHandler(object sender, StudentOutstandingsRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudentOutstandingsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnInstallmentAmount;
            private global::System.Data.DataColumn columnInstallmentDate;
            private global::System.Data.DataColumn columnSubject;
            private global::System.Data.DataColumn columnCourse;

            public StudentOutstandingsDataTable() {
                this.TableName = "StudentOutstandings";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn InstallmentAmountColumn { get { return this.columnInstallmentAmount; } }
            public global::System.Data.DataColumn InstallmentDateColumn { get { return this.columnInstallmentDate; } }
            public global::System.Data.DataColumn SubjectColumn { get { return this.columnSubject; } }
            public global::System.Data.DataColumn CourseColumn { get { return this.columnCourse; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StudentOutstandingsRow this[int index] { get { return ((StudentOutstandingsRow)(this.Rows[index])); } }

            public event StudentOutstandingsRowChangeEventHandler StudentOutstandingsRowChanging;
            public event StudentOutstandingsRowChangeEventHandler StudentOutstandingsRowChanged;
            public event StudentOutstandingsRowChangeEventHandler StudentOutstandingsRowDeleting;
            public event StudentOutstandingsRowChangeEventHandler StudentOutstandingsRowDeleted;

            public void AddStudentOutstandingsRow(StudentOutstandingsRow row) { this.Rows.Add(row); }

            public StudentOutstandingsRow NewStudentOutstandingsRow() { return ((StudentOutstandingsRow)(this.NewRow())); }

            public void RemoveStudentOutstandingsRow(StudentOutstandingsRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StudentOutstandingsDataTable cln = ((StudentOutstandingsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StudentOutstandingsDataTable(); }

            internal void InitVars() {
                this.columnInstallmentAmount = base.Columns["InstallmentAmount"];
                this.columnInstallmentDate = base.Columns["InstallmentDate"];
                this.columnSubject = base.Columns["Subject"];
                this.columnCourse = base.Columns["Course"];
            }

            private void InitClass() {
                this.columnInstallmentAmount = new global::System.Data.DataColumn("InstallmentAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentAmount);
                this.columnInstallmentDate = new global::System.Data.DataColumn("InstallmentDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentDate);
                this.columnSubject = new global::System.Data.DataColumn("Subject", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubject);
                this.columnCourse = new global::System.Data.DataColumn("Course", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCourse);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StudentOutstandingsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StudentOutstandingsRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StudentOutstandingsRowChanged != null)) { this.StudentOutstandingsRowChanged(this, new StudentOutstandingsRowChangeEvent(((StudentOutstandingsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StudentOutstandingsRowChanging != null)) { this.StudentOutstandingsRowChanging(this, new StudentOutstandingsRowChangeEvent(((StudentOutstandingsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StudentOutstandingsRowDeleted != null)) { this.StudentOutstandingsRowDeleted(this, new StudentOutstandingsRowChangeEvent(((StudentOutstandingsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StudentOutstandingsRowDeleting != null)) { this.StudentOutstandingsRowDeleting(this, new StudentOutstandingsRowChangeEvent(((StudentOutstandingsRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StudentOutstandingsRowChangeEvent : global::System.EventArgs {
            private StudentOutstandingsRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudentOutstandingsRowChangeEvent(StudentOutstandingsRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudentOutstandingsRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void RefundRowChangeEventHandler(object sender, RefundRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class RefundDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnRefundAmount;
            private global::System.Data.DataColumn columnRefundDate;

            public RefundDataTable() {
                this.TableName = "Refund";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn RefundAmountColumn { get { return this.columnRefundAmount; } }
            public global::System.Data.DataColumn RefundDateColumn { get { return this.columnRefundDate; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public RefundRow this[int index] { get { return ((RefundRow)(this.Rows[index])); } }

            public event RefundRowChangeEventHandler RefundRowChanging;
            public event RefundRowChangeEventHandler RefundRowChanged;
            public event RefundRowChangeEventHandler RefundRowDeleting;
            public event RefundRowChangeEventHandler RefundRowDeleted;

            public void AddRefundRow(RefundRow row) { this.Rows.Add(row); }

            public RefundRow NewRefundRow() { return ((RefundRow)(this.NewRow())); }

            public void RemoveRefundRow(RefundRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                RefundDataTable cln = ((RefundDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new RefundDataTable(); }

            internal void InitVars() {
                this.columnStudID = base.Columns["StudID"];
                this.columnRefundAmount = base.Columns["RefundAmount"];
                this.columnRefundDate = base.Columns["RefundDate"];
            }

            private void InitClass() {
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnRefundAmount = new global::System.Data.DataColumn("RefundAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRefundAmount);
                this.columnRefundDate = new global::System.Data.DataColumn("RefundDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRefundDate);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new RefundRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(RefundRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.RefundRowChanged != null)) { this.RefundRowChanged(this, new RefundRowChangeEvent(((RefundRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.RefundRowChanging != null)) { this.RefundRowChanging(this, new RefundRowChangeEvent(((RefundRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.RefundRowDeleted != null)) { this.RefundRowDeleted(this, new RefundRowChangeEvent(((RefundRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.RefundRowDeleting != null)) { this.RefundRowDeleting(this, new RefundRowChangeEvent(((RefundRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class RefundRowChangeEvent : global::System.EventArgs {
            private RefundRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public RefundRowChangeEvent(RefundRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public RefundRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudentIssuedMaterialsRowChangeEventHandler(object sender, StudentIssuedMaterialsRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudentIssuedMaterialsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnID;
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnMaterialID;
            private global::System.Data.DataColumn columnIssueDate;
            private global::System.Data.DataColumn columnIssueBy;
            private global::System.Data.DataColumn columnRemarks;
            private global::System.Data.DataColumn columnIssueQuantity;

            public StudentIssuedMaterialsDataTable() {
                this.TableName = "StudentIssuedMaterials";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn IDColumn { get { return this.columnID; } }
            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn MaterialIDColumn { get { return this.columnMaterialID; } }
            public global::System.Data.DataColumn IssueDateColumn { get { return this.columnIssueDate; } }
            public global::System.Data.DataColumn IssueByColumn { get { return this.columnIssueBy; } }
            public global::System.Data.DataColumn RemarksColumn { get { return this.columnRemarks; } }
            public global::System.Data.DataColumn IssueQuantityColumn { get { return this.columnIssueQuantity; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StudentIssuedMaterialsRow this[int index] { get { return ((StudentIssuedMaterialsRow)(this.Rows[index])); } }

            public event StudentIssuedMaterialsRowChangeEventHandler StudentIssuedMaterialsRowChanging;
            public event StudentIssuedMaterialsRowChangeEventHandler StudentIssuedMaterialsRowChanged;
            public event StudentIssuedMaterialsRowChangeEventHandler StudentIssuedMaterialsRowDeleting;
            public event StudentIssuedMaterialsRowChangeEventHandler StudentIssuedMaterialsRowDeleted;

            public void AddStudentIssuedMaterialsRow(StudentIssuedMaterialsRow row) { this.Rows.Add(row); }

            public StudentIssuedMaterialsRow NewStudentIssuedMaterialsRow() { return ((StudentIssuedMaterialsRow)(this.NewRow())); }

            public void RemoveStudentIssuedMaterialsRow(StudentIssuedMaterialsRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StudentIssuedMaterialsDataTable cln = ((StudentIssuedMaterialsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StudentIssuedMaterialsDataTable(); }

            internal void InitVars() {
                this.columnID = base.Columns["ID"];
                this.columnStudID = base.Columns["StudID"];
                this.columnMaterialID = base.Columns["MaterialID"];
                this.columnIssueDate = base.Columns["IssueDate"];
                this.columnIssueBy = base.Columns["IssueBy"];
                this.columnRemarks = base.Columns["Remarks"];
                this.columnIssueQuantity = base.Columns["IssueQuantity"];
            }

            private void InitClass() {
                this.columnID = new global::System.Data.DataColumn("ID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnMaterialID = new global::System.Data.DataColumn("MaterialID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMaterialID);
                this.columnIssueDate = new global::System.Data.DataColumn("IssueDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnIssueDate);
                this.columnIssueBy = new global::System.Data.DataColumn("IssueBy", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnIssueBy);
                this.columnRemarks = new global::System.Data.DataColumn("Remarks", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRemarks);
                this.columnIssueQuantity = new global::System.Data.DataColumn("IssueQuantity", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnIssueQuantity);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StudentIssuedMaterialsRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StudentIssuedMaterialsRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StudentIssuedMaterialsRowChanged != null)) { this.StudentIssuedMaterialsRowChanged(this, new StudentIssuedMaterialsRowChangeEvent(((StudentIssuedMaterialsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StudentIssuedMaterialsRowChanging != null)) { this.StudentIssuedMaterialsRowChanging(this, new StudentIssuedMaterialsRowChangeEvent(((StudentIssuedMaterialsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StudentIssuedMaterialsRowDeleted != null)) { this.StudentIssuedMaterialsRowDeleted(this, new StudentIssuedMaterialsRowChangeEvent(((StudentIssuedMaterialsRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StudentIssuedMaterialsRowDeleting != null)) { this.StudentIssuedMaterialsRowDeleting(this, new StudentIssuedMaterialsRowChangeEvent(((StudentIssuedMaterialsRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StudentIssuedMaterialsRowChangeEvent : global::System.EventArgs {
            private StudentIssuedMaterialsRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudentIssuedMaterialsRowChangeEvent(StudentIssuedMaterialsRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudentIssuedMaterialsRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void IssueMaterialRowChangeEventHandler(object sender, IssueMaterialRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class IssueMaterialDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnID;
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnDetails;

            public IssueMaterialDataTable() {
                this.TableName = "IssueMaterial";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn IDColumn { get { return this.columnID; } }
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn DetailsColumn { get { return this.columnDetails; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public IssueMaterialRow this[int index] { get { return ((IssueMaterialRow)(this.Rows[index])); } }

            public event IssueMaterialRowChangeEventHandler IssueMaterialRowChanging;
            public event IssueMaterialRowChangeEventHandler IssueMaterialRowChanged;
            public event IssueMaterialRowChangeEventHandler IssueMaterialRowDeleting;
            public event IssueMaterialRowChangeEventHandler IssueMaterialRowDeleted;

            public void AddIssueMaterialRow(IssueMaterialRow row) { this.Rows.Add(row); }

            public IssueMaterialRow NewIssueMaterialRow() { return ((IssueMaterialRow)(this.NewRow())); }

            public void RemoveIssueMaterialRow(IssueMaterialRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                IssueMaterialDataTable cln = ((IssueMaterialDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new IssueMaterialDataTable(); }

            internal void InitVars() {
                this.columnID = base.Columns["ID"];
                this.columnName = base.Columns["Name"];
                this.columnDetails = base.Columns["Details"];
            }

            private void InitClass() {
                this.columnID = new global::System.Data.DataColumn("ID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnDetails = new global::System.Data.DataColumn("Details", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDetails);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new IssueMaterialRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(IssueMaterialRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.IssueMaterialRowChanged != null)) { this.IssueMaterialRowChanged(this, new IssueMaterialRowChangeEvent(((IssueMaterialRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.IssueMaterialRowChanging != null)) { this.IssueMaterialRowChanging(this, new IssueMaterialRowChangeEvent(((IssueMaterialRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.IssueMaterialRowDeleted != null)) { this.IssueMaterialRowDeleted(this, new IssueMaterialRowChangeEvent(((IssueMaterialRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.IssueMaterialRowDeleting != null)) { this.IssueMaterialRowDeleting(this, new IssueMaterialRowChangeEvent(((IssueMaterialRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class IssueMaterialRowChangeEvent : global::System.EventArgs {
            private IssueMaterialRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public IssueMaterialRowChangeEvent(IssueMaterialRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public IssueMaterialRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void ExpensesRowChangeEventHandler(object sender, ExpensesRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class ExpensesDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnID;
            private global::System.Data.DataColumn columnExpenseTypeID;
            private global::System.Data.DataColumn columnAmount;
            private global::System.Data.DataColumn columnExpenseDate;
            private global::System.Data.DataColumn columnUserID;
            private global::System.Data.DataColumn columnRemarks;

            public ExpensesDataTable() {
                this.TableName = "Expenses";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn IDColumn { get { return this.columnID; } }
            public global::System.Data.DataColumn ExpenseTypeIDColumn { get { return this.columnExpenseTypeID; } }
            public global::System.Data.DataColumn AmountColumn { get { return this.columnAmount; } }
            public global::System.Data.DataColumn ExpenseDateColumn { get { return this.columnExpenseDate; } }
            public global::System.Data.DataColumn UserIDColumn { get { return this.columnUserID; } }
            public global::System.Data.DataColumn RemarksColumn { get { return this.columnRemarks; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public ExpensesRow this[int index] { get { return ((ExpensesRow)(this.Rows[index])); } }

            public event ExpensesRowChangeEventHandler ExpensesRowChanging;
            public event ExpensesRowChangeEventHandler ExpensesRowChanged;
            public event ExpensesRowChangeEventHandler ExpensesRowDeleting;
            public event ExpensesRowChangeEventHandler ExpensesRowDeleted;

            public void AddExpensesRow(ExpensesRow row) { this.Rows.Add(row); }

            public ExpensesRow NewExpensesRow() { return ((ExpensesRow)(this.NewRow())); }

            public void RemoveExpensesRow(ExpensesRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                ExpensesDataTable cln = ((ExpensesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new ExpensesDataTable(); }

            internal void InitVars() {
                this.columnID = base.Columns["ID"];
                this.columnExpenseTypeID = base.Columns["ExpenseTypeID"];
                this.columnAmount = base.Columns["Amount"];
                this.columnExpenseDate = base.Columns["ExpenseDate"];
                this.columnUserID = base.Columns["UserID"];
                this.columnRemarks = base.Columns["Remarks"];
            }

            private void InitClass() {
                this.columnID = new global::System.Data.DataColumn("ID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnExpenseTypeID = new global::System.Data.DataColumn("ExpenseTypeID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnExpenseTypeID);
                this.columnAmount = new global::System.Data.DataColumn("Amount", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAmount);
                this.columnExpenseDate = new global::System.Data.DataColumn("ExpenseDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnExpenseDate);
                this.columnUserID = new global::System.Data.DataColumn("UserID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUserID);
                this.columnRemarks = new global::System.Data.DataColumn("Remarks", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRemarks);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new ExpensesRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(ExpensesRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.ExpensesRowChanged != null)) { this.ExpensesRowChanged(this, new ExpensesRowChangeEvent(((ExpensesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.ExpensesRowChanging != null)) { this.ExpensesRowChanging(this, new ExpensesRowChangeEvent(((ExpensesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.ExpensesRowDeleted != null)) { this.ExpensesRowDeleted(this, new ExpensesRowChangeEvent(((ExpensesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.ExpensesRowDeleting != null)) { this.ExpensesRowDeleting(this, new ExpensesRowChangeEvent(((ExpensesRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class ExpensesRowChangeEvent : global::System.EventArgs {
            private ExpensesRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public ExpensesRowChangeEvent(ExpensesRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public ExpensesRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void ExpenseTypesRowChangeEventHandler(object sender, ExpenseTypesRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class ExpenseTypesDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnID;
            private global::System.Data.DataColumn columnType;

            public ExpenseTypesDataTable() {
                this.TableName = "ExpenseTypes";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn IDColumn { get { return this.columnID; } }
            public global::System.Data.DataColumn TypeColumn { get { return this.columnType; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public ExpenseTypesRow this[int index] { get { return ((ExpenseTypesRow)(this.Rows[index])); } }

            public event ExpenseTypesRowChangeEventHandler ExpenseTypesRowChanging;
            public event ExpenseTypesRowChangeEventHandler ExpenseTypesRowChanged;
            public event ExpenseTypesRowChangeEventHandler ExpenseTypesRowDeleting;
            public event ExpenseTypesRowChangeEventHandler ExpenseTypesRowDeleted;

            public void AddExpenseTypesRow(ExpenseTypesRow row) { this.Rows.Add(row); }

            public ExpenseTypesRow NewExpenseTypesRow() { return ((ExpenseTypesRow)(this.NewRow())); }

            public void RemoveExpenseTypesRow(ExpenseTypesRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                ExpenseTypesDataTable cln = ((ExpenseTypesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new ExpenseTypesDataTable(); }

            internal void InitVars() {
                this.columnID = base.Columns["ID"];
                this.columnType = base.Columns["Type"];
            }

            private void InitClass() {
                this.columnID = new global::System.Data.DataColumn("ID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnType = new global::System.Data.DataColumn("Type", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnType);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new ExpenseTypesRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(ExpenseTypesRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.ExpenseTypesRowChanged != null)) { this.ExpenseTypesRowChanged(this, new ExpenseTypesRowChangeEvent(((ExpenseTypesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.ExpenseTypesRowChanging != null)) { this.ExpenseTypesRowChanging(this, new ExpenseTypesRowChangeEvent(((ExpenseTypesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.ExpenseTypesRowDeleted != null)) { this.ExpenseTypesRowDeleted(this, new ExpenseTypesRowChangeEvent(((ExpenseTypesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.ExpenseTypesRowDeleting != null)) { this.ExpenseTypesRowDeleting(this, new ExpenseTypesRowChangeEvent(((ExpenseTypesRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class ExpenseTypesRowChangeEvent : global::System.EventArgs {
            private ExpenseTypesRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public ExpenseTypesRowChangeEvent(ExpenseTypesRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public ExpenseTypesRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void CourseRowChangeEventHandler(object sender, CourseRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class CourseDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnCourseID;
            private global::System.Data.DataColumn columnName;

            public CourseDataTable() {
                this.TableName = "Course";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn CourseIDColumn { get { return this.columnCourseID; } }
            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public CourseRow this[int index] { get { return ((CourseRow)(this.Rows[index])); } }

            public event CourseRowChangeEventHandler CourseRowChanging;
            public event CourseRowChangeEventHandler CourseRowChanged;
            public event CourseRowChangeEventHandler CourseRowDeleting;
            public event CourseRowChangeEventHandler CourseRowDeleted;

            public void AddCourseRow(CourseRow row) { this.Rows.Add(row); }

            public CourseRow NewCourseRow() { return ((CourseRow)(this.NewRow())); }

            public void RemoveCourseRow(CourseRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                CourseDataTable cln = ((CourseDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new CourseDataTable(); }

            internal void InitVars() {
                this.columnCourseID = base.Columns["CourseID"];
                this.columnName = base.Columns["Name"];
            }

            private void InitClass() {
                this.columnCourseID = new global::System.Data.DataColumn("CourseID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCourseID);
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new CourseRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(CourseRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.CourseRowChanged != null)) { this.CourseRowChanged(this, new CourseRowChangeEvent(((CourseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.CourseRowChanging != null)) { this.CourseRowChanging(this, new CourseRowChangeEvent(((CourseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.CourseRowDeleted != null)) { this.CourseRowDeleted(this, new CourseRowChangeEvent(((CourseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.CourseRowDeleting != null)) { this.CourseRowDeleting(this, new CourseRowChangeEvent(((CourseRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class CourseRowChangeEvent : global::System.EventArgs {
            private CourseRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public CourseRowChangeEvent(CourseRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public CourseRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void SubjectWisePaymentDistrinbutionRowChangeEventHandler(object sender, SubjectWisePaymentDistrinbutionRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class SubjectWisePaymentDistrinbutionDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnInstID;
            private global::System.Data.DataColumn columnSubjectID;
            private global::System.Data.DataColumn columnRemainingAmount;
            private global::System.Data.DataColumn columnPaidAmount;

            public SubjectWisePaymentDistrinbutionDataTable() {
                this.TableName = "SubjectWisePaymentDistrinbution";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn InstIDColumn { get { return this.columnInstID; } }
            public global::System.Data.DataColumn SubjectIDColumn { get { return this.columnSubjectID; } }
            public global::System.Data.DataColumn RemainingAmountColumn { get { return this.columnRemainingAmount; } }
            public global::System.Data.DataColumn PaidAmountColumn { get { return this.columnPaidAmount; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public SubjectWisePaymentDistrinbutionRow this[int index] { get { return ((SubjectWisePaymentDistrinbutionRow)(this.Rows[index])); } }

            public event SubjectWisePaymentDistrinbutionRowChangeEventHandler SubjectWisePaymentDistrinbutionRowChanging;
            public event SubjectWisePaymentDistrinbutionRowChangeEventHandler SubjectWisePaymentDistrinbutionRowChanged;
            public event SubjectWisePaymentDistrinbutionRowChangeEventHandler SubjectWisePaymentDistrinbutionRowDeleting;
            public event SubjectWisePaymentDistrinbutionRowChangeEventHandler SubjectWisePaymentDistrinbutionRowDeleted;

            public void AddSubjectWisePaymentDistrinbutionRow(SubjectWisePaymentDistrinbutionRow row) { this.Rows.Add(row); }

            public SubjectWisePaymentDistrinbutionRow NewSubjectWisePaymentDistrinbutionRow() { return ((SubjectWisePaymentDistrinbutionRow)(this.NewRow())); }

            public void RemoveSubjectWisePaymentDistrinbutionRow(SubjectWisePaymentDistrinbutionRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                SubjectWisePaymentDistrinbutionDataTable cln = ((SubjectWisePaymentDistrinbutionDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new SubjectWisePaymentDistrinbutionDataTable(); }

            internal void InitVars() {
                this.columnInstID = base.Columns["InstID"];
                this.columnSubjectID = base.Columns["SubjectID"];
                this.columnRemainingAmount = base.Columns["RemainingAmount"];
                this.columnPaidAmount = base.Columns["PaidAmount"];
            }

            private void InitClass() {
                this.columnInstID = new global::System.Data.DataColumn("InstID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstID);
                this.columnSubjectID = new global::System.Data.DataColumn("SubjectID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSubjectID);
                this.columnRemainingAmount = new global::System.Data.DataColumn("RemainingAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRemainingAmount);
                this.columnPaidAmount = new global::System.Data.DataColumn("PaidAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPaidAmount);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new SubjectWisePaymentDistrinbutionRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(SubjectWisePaymentDistrinbutionRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.SubjectWisePaymentDistrinbutionRowChanged != null)) { this.SubjectWisePaymentDistrinbutionRowChanged(this, new SubjectWisePaymentDistrinbutionRowChangeEvent(((SubjectWisePaymentDistrinbutionRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.SubjectWisePaymentDistrinbutionRowChanging != null)) { this.SubjectWisePaymentDistrinbutionRowChanging(this, new SubjectWisePaymentDistrinbutionRowChangeEvent(((SubjectWisePaymentDistrinbutionRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.SubjectWisePaymentDistrinbutionRowDeleted != null)) { this.SubjectWisePaymentDistrinbutionRowDeleted(this, new SubjectWisePaymentDistrinbutionRowChangeEvent(((SubjectWisePaymentDistrinbutionRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.SubjectWisePaymentDistrinbutionRowDeleting != null)) { this.SubjectWisePaymentDistrinbutionRowDeleting(this, new SubjectWisePaymentDistrinbutionRowChangeEvent(((SubjectWisePaymentDistrinbutionRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class SubjectWisePaymentDistrinbutionRowChangeEvent : global::System.EventArgs {
            private SubjectWisePaymentDistrinbutionRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public SubjectWisePaymentDistrinbutionRowChangeEvent(SubjectWisePaymentDistrinbutionRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public SubjectWisePaymentDistrinbutionRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudentsOtherFeesRowChangeEventHandler(object sender, StudentsOtherFeesRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudentsOtherFeesDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnStudID;
            private global::System.Data.DataColumn columnOtherFeesID;
            private global::System.Data.DataColumn columnistallmentID;
            private global::System.Data.DataColumn columnpayDate;
            private global::System.Data.DataColumn columnPAyID;
            private global::System.Data.DataColumn columnAmount;

            public StudentsOtherFeesDataTable() {
                this.TableName = "StudentsOtherFees";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }
            public global::System.Data.DataColumn OtherFeesIDColumn { get { return this.columnOtherFeesID; } }
            public global::System.Data.DataColumn istallmentIDColumn { get { return this.columnistallmentID; } }
            public global::System.Data.DataColumn payDateColumn { get { return this.columnpayDate; } }
            public global::System.Data.DataColumn PAyIDColumn { get { return this.columnPAyID; } }
            public global::System.Data.DataColumn AmountColumn { get { return this.columnAmount; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StudentsOtherFeesRow this[int index] { get { return ((StudentsOtherFeesRow)(this.Rows[index])); } }

            public event StudentsOtherFeesRowChangeEventHandler StudentsOtherFeesRowChanging;
            public event StudentsOtherFeesRowChangeEventHandler StudentsOtherFeesRowChanged;
            public event StudentsOtherFeesRowChangeEventHandler StudentsOtherFeesRowDeleting;
            public event StudentsOtherFeesRowChangeEventHandler StudentsOtherFeesRowDeleted;

            public void AddStudentsOtherFeesRow(StudentsOtherFeesRow row) { this.Rows.Add(row); }

            public StudentsOtherFeesRow NewStudentsOtherFeesRow() { return ((StudentsOtherFeesRow)(this.NewRow())); }

            public void RemoveStudentsOtherFeesRow(StudentsOtherFeesRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StudentsOtherFeesDataTable cln = ((StudentsOtherFeesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StudentsOtherFeesDataTable(); }

            internal void InitVars() {
                this.columnStudID = base.Columns["StudID"];
                this.columnOtherFeesID = base.Columns["OtherFeesID"];
                this.columnistallmentID = base.Columns["istallmentID"];
                this.columnpayDate = base.Columns["payDate"];
                this.columnPAyID = base.Columns["PAyID"];
                this.columnAmount = base.Columns["Amount"];
            }

            private void InitClass() {
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnOtherFeesID = new global::System.Data.DataColumn("OtherFeesID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOtherFeesID);
                this.columnistallmentID = new global::System.Data.DataColumn("istallmentID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnistallmentID);
                this.columnpayDate = new global::System.Data.DataColumn("payDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnpayDate);
                this.columnPAyID = new global::System.Data.DataColumn("PAyID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPAyID);
                this.columnAmount = new global::System.Data.DataColumn("Amount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAmount);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StudentsOtherFeesRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StudentsOtherFeesRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StudentsOtherFeesRowChanged != null)) { this.StudentsOtherFeesRowChanged(this, new StudentsOtherFeesRowChangeEvent(((StudentsOtherFeesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StudentsOtherFeesRowChanging != null)) { this.StudentsOtherFeesRowChanging(this, new StudentsOtherFeesRowChangeEvent(((StudentsOtherFeesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StudentsOtherFeesRowDeleted != null)) { this.StudentsOtherFeesRowDeleted(this, new StudentsOtherFeesRowChangeEvent(((StudentsOtherFeesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StudentsOtherFeesRowDeleting != null)) { this.StudentsOtherFeesRowDeleting(this, new StudentsOtherFeesRowChangeEvent(((StudentsOtherFeesRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StudentsOtherFeesRowChangeEvent : global::System.EventArgs {
            private StudentsOtherFeesRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudentsOtherFeesRowChangeEvent(StudentsOtherFeesRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudentsOtherFeesRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void OptionalFeesRowChangeEventHandler(object sender, OptionalFeesRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class OptionalFeesDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnFeesID;
            private global::System.Data.DataColumn columnDiscription;
            private global::System.Data.DataColumn columnAmount;

            public OptionalFeesDataTable() {
                this.TableName = "OptionalFees";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn FeesIDColumn { get { return this.columnFeesID; } }
            public global::System.Data.DataColumn DiscriptionColumn { get { return this.columnDiscription; } }
            public global::System.Data.DataColumn AmountColumn { get { return this.columnAmount; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public OptionalFeesRow this[int index] { get { return ((OptionalFeesRow)(this.Rows[index])); } }

            public event OptionalFeesRowChangeEventHandler OptionalFeesRowChanging;
            public event OptionalFeesRowChangeEventHandler OptionalFeesRowChanged;
            public event OptionalFeesRowChangeEventHandler OptionalFeesRowDeleting;
            public event OptionalFeesRowChangeEventHandler OptionalFeesRowDeleted;

            public void AddOptionalFeesRow(OptionalFeesRow row) { this.Rows.Add(row); }

            public OptionalFeesRow NewOptionalFeesRow() { return ((OptionalFeesRow)(this.NewRow())); }

            public void RemoveOptionalFeesRow(OptionalFeesRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                OptionalFeesDataTable cln = ((OptionalFeesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new OptionalFeesDataTable(); }

            internal void InitVars() {
                this.columnFeesID = base.Columns["FeesID"];
                this.columnDiscription = base.Columns["Discription"];
                this.columnAmount = base.Columns["Amount"];
            }

            private void InitClass() {
                this.columnFeesID = new global::System.Data.DataColumn("FeesID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFeesID);
                this.columnDiscription = new global::System.Data.DataColumn("Discription", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDiscription);
                this.columnAmount = new global::System.Data.DataColumn("Amount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAmount);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new OptionalFeesRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(OptionalFeesRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.OptionalFeesRowChanged != null)) { this.OptionalFeesRowChanged(this, new OptionalFeesRowChangeEvent(((OptionalFeesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.OptionalFeesRowChanging != null)) { this.OptionalFeesRowChanging(this, new OptionalFeesRowChangeEvent(((OptionalFeesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.OptionalFeesRowDeleted != null)) { this.OptionalFeesRowDeleted(this, new OptionalFeesRowChangeEvent(((OptionalFeesRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.OptionalFeesRowDeleting != null)) { this.OptionalFeesRowDeleting(this, new OptionalFeesRowChangeEvent(((OptionalFeesRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class OptionalFeesRowChangeEvent : global::System.EventArgs {
            private OptionalFeesRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public OptionalFeesRowChangeEvent(OptionalFeesRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public OptionalFeesRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void SubjectPaymentRowChangeEventHandler(object sender, SubjectPaymentRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class SubjectPaymentDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnName;
            private global::System.Data.DataColumn columnAmount;
            private global::System.Data.DataColumn columnDiscount;

            public SubjectPaymentDataTable() {
                this.TableName = "SubjectPayment";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn NameColumn { get { return this.columnName; } }
            public global::System.Data.DataColumn AmountColumn { get { return this.columnAmount; } }
            public global::System.Data.DataColumn DiscountColumn { get { return this.columnDiscount; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public SubjectPaymentRow this[int index] { get { return ((SubjectPaymentRow)(this.Rows[index])); } }

            public event SubjectPaymentRowChangeEventHandler SubjectPaymentRowChanging;
            public event SubjectPaymentRowChangeEventHandler SubjectPaymentRowChanged;
            public event SubjectPaymentRowChangeEventHandler SubjectPaymentRowDeleting;
            public event SubjectPaymentRowChangeEventHandler SubjectPaymentRowDeleted;

            public void AddSubjectPaymentRow(SubjectPaymentRow row) { this.Rows.Add(row); }

            public SubjectPaymentRow NewSubjectPaymentRow() { return ((SubjectPaymentRow)(this.NewRow())); }

            public void RemoveSubjectPaymentRow(SubjectPaymentRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                SubjectPaymentDataTable cln = ((SubjectPaymentDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new SubjectPaymentDataTable(); }

            internal void InitVars() {
                this.columnName = base.Columns["Name"];
                this.columnAmount = base.Columns["Amount"];
                this.columnDiscount = base.Columns["Discount"];
            }

            private void InitClass() {
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnAmount = new global::System.Data.DataColumn("Amount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAmount);
                this.columnDiscount = new global::System.Data.DataColumn("Discount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDiscount);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new SubjectPaymentRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(SubjectPaymentRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.SubjectPaymentRowChanged != null)) { this.SubjectPaymentRowChanged(this, new SubjectPaymentRowChangeEvent(((SubjectPaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.SubjectPaymentRowChanging != null)) { this.SubjectPaymentRowChanging(this, new SubjectPaymentRowChangeEvent(((SubjectPaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.SubjectPaymentRowDeleted != null)) { this.SubjectPaymentRowDeleted(this, new SubjectPaymentRowChangeEvent(((SubjectPaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.SubjectPaymentRowDeleting != null)) { this.SubjectPaymentRowDeleting(this, new SubjectPaymentRowChangeEvent(((SubjectPaymentRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class SubjectPaymentRowChangeEvent : global::System.EventArgs {
            private SubjectPaymentRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public SubjectPaymentRowChangeEvent(SubjectPaymentRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public SubjectPaymentRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void Table2RowChangeEventHandler(object sender, Table2RowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class Table2DataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columntid;
            private global::System.Data.DataColumn columntest;
            private global::System.Data.DataColumn columnstud;
            private global::System.Data.DataColumn columnmarkobtained;
            private global::System.Data.DataColumn columnhighest;
            private global::System.Data.DataColumn columnaverage;
            private global::System.Data.DataColumn columnmaximum;
            private global::System.Data.DataColumn columnTestDate;

            public Table2DataTable() {
                this.TableName = "Table2";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn tidColumn { get { return this.columntid; } }
            public global::System.Data.DataColumn testColumn { get { return this.columntest; } }
            public global::System.Data.DataColumn studColumn { get { return this.columnstud; } }
            public global::System.Data.DataColumn markobtainedColumn { get { return this.columnmarkobtained; } }
            public global::System.Data.DataColumn highestColumn { get { return this.columnhighest; } }
            public global::System.Data.DataColumn averageColumn { get { return this.columnaverage; } }
            public global::System.Data.DataColumn maximumColumn { get { return this.columnmaximum; } }
            public global::System.Data.DataColumn TestDateColumn { get { return this.columnTestDate; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public Table2Row this[int index] { get { return ((Table2Row)(this.Rows[index])); } }

            public event Table2RowChangeEventHandler Table2RowChanging;
            public event Table2RowChangeEventHandler Table2RowChanged;
            public event Table2RowChangeEventHandler Table2RowDeleting;
            public event Table2RowChangeEventHandler Table2RowDeleted;

            public void AddTable2Row(Table2Row row) { this.Rows.Add(row); }

            public Table2Row NewTable2Row() { return ((Table2Row)(this.NewRow())); }

            public void RemoveTable2Row(Table2Row row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                Table2DataTable cln = ((Table2DataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new Table2DataTable(); }

            internal void InitVars() {
                this.columntid = base.Columns["tid"];
                this.columntest = base.Columns["test"];
                this.columnstud = base.Columns["stud"];
                this.columnmarkobtained = base.Columns["markobtained"];
                this.columnhighest = base.Columns["highest"];
                this.columnaverage = base.Columns["average"];
                this.columnmaximum = base.Columns["maximum"];
                this.columnTestDate = base.Columns["TestDate"];
            }

            private void InitClass() {
                this.columntid = new global::System.Data.DataColumn("tid", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columntid);
                this.columntest = new global::System.Data.DataColumn("test", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columntest);
                this.columnstud = new global::System.Data.DataColumn("stud", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnstud);
                this.columnmarkobtained = new global::System.Data.DataColumn("markobtained", typeof(double), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnmarkobtained);
                this.columnhighest = new global::System.Data.DataColumn("highest", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnhighest);
                this.columnaverage = new global::System.Data.DataColumn("average", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnaverage);
                this.columnmaximum = new global::System.Data.DataColumn("maximum", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnmaximum);
                this.columnTestDate = new global::System.Data.DataColumn("TestDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTestDate);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new Table2Row(builder); }

            protected override global::System.Type GetRowType() { return typeof(Table2Row); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.Table2RowChanged != null)) { this.Table2RowChanged(this, new Table2RowChangeEvent(((Table2Row)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.Table2RowChanging != null)) { this.Table2RowChanging(this, new Table2RowChangeEvent(((Table2Row)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.Table2RowDeleted != null)) { this.Table2RowDeleted(this, new Table2RowChangeEvent(((Table2Row)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.Table2RowDeleting != null)) { this.Table2RowDeleting(this, new Table2RowChangeEvent(((Table2Row)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class Table2RowChangeEvent : global::System.EventArgs {
            private Table2Row eventRow;
            private global::System.Data.DataRowAction eventAction;

            public Table2RowChangeEvent(Table2Row row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public Table2Row Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void TotalAttendanceRowChangeEventHandler(object sender, TotalAttendanceRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class TotalAttendanceDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnBatchID;
            private global::System.Data.DataColumn columnAttended;

            public TotalAttendanceDataTable() {
                this.TableName = "TotalAttendance";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn BatchIDColumn { get { return this.columnBatchID; } }
            public global::System.Data.DataColumn AttendedColumn { get { return this.columnAttended; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public TotalAttendanceRow this[int index] { get { return ((TotalAttendanceRow)(this.Rows[index])); } }

            public event TotalAttendanceRowChangeEventHandler TotalAttendanceRowChanging;
            public event TotalAttendanceRowChangeEventHandler TotalAttendanceRowChanged;
            public event TotalAttendanceRowChangeEventHandler TotalAttendanceRowDeleting;
            public event TotalAttendanceRowChangeEventHandler TotalAttendanceRowDeleted;

            public void AddTotalAttendanceRow(TotalAttendanceRow row) { this.Rows.Add(row); }

            public TotalAttendanceRow NewTotalAttendanceRow() { return ((TotalAttendanceRow)(this.NewRow())); }

            public void RemoveTotalAttendanceRow(TotalAttendanceRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                TotalAttendanceDataTable cln = ((TotalAttendanceDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new TotalAttendanceDataTable(); }

            internal void InitVars() {
                this.columnBatchID = base.Columns["BatchID"];
                this.columnAttended = base.Columns["Attended"];
            }

            private void InitClass() {
                this.columnBatchID = new global::System.Data.DataColumn("BatchID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBatchID);
                this.columnAttended = new global::System.Data.DataColumn("Attended", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAttended);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TotalAttendanceRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(TotalAttendanceRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TotalAttendanceRowChanged != null)) { this.TotalAttendanceRowChanged(this, new TotalAttendanceRowChangeEvent(((TotalAttendanceRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TotalAttendanceRowChanging != null)) { this.TotalAttendanceRowChanging(this, new TotalAttendanceRowChangeEvent(((TotalAttendanceRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TotalAttendanceRowDeleted != null)) { this.TotalAttendanceRowDeleted(this, new TotalAttendanceRowChangeEvent(((TotalAttendanceRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TotalAttendanceRowDeleting != null)) { this.TotalAttendanceRowDeleting(this, new TotalAttendanceRowChangeEvent(((TotalAttendanceRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class TotalAttendanceRowChangeEvent : global::System.EventArgs {
            private TotalAttendanceRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public TotalAttendanceRowChangeEvent(TotalAttendanceRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public TotalAttendanceRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void TestRankRowChangeEventHandler(object sender, TestRankRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class TestRankDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnTestID;
            private global::System.Data.DataColumn columnRank;

            public TestRankDataTable() {
                this.TableName = "TestRank";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn TestIDColumn { get { return this.columnTestID; } }
            public global::System.Data.DataColumn RankColumn { get { return this.columnRank; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public TestRankRow this[int index] { get { return ((TestRankRow)(this.Rows[index])); } }

            public event TestRankRowChangeEventHandler TestRankRowChanging;
            public event TestRankRowChangeEventHandler TestRankRowChanged;
            public event TestRankRowChangeEventHandler TestRankRowDeleting;
            public event TestRankRowChangeEventHandler TestRankRowDeleted;

            public void AddTestRankRow(TestRankRow row) { this.Rows.Add(row); }

            public TestRankRow NewTestRankRow() { return ((TestRankRow)(this.NewRow())); }

            public void RemoveTestRankRow(TestRankRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                TestRankDataTable cln = ((TestRankDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new TestRankDataTable(); }

            internal void InitVars() {
                this.columnTestID = base.Columns["TestID"];
                this.columnRank = base.Columns["Rank"];
            }

            private void InitClass() {
                this.columnTestID = new global::System.Data.DataColumn("TestID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTestID);
                this.columnRank = new global::System.Data.DataColumn("Rank", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRank);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new TestRankRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(TestRankRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TestRankRowChanged != null)) { this.TestRankRowChanged(this, new TestRankRowChangeEvent(((TestRankRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TestRankRowChanging != null)) { this.TestRankRowChanging(this, new TestRankRowChangeEvent(((TestRankRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TestRankRowDeleted != null)) { this.TestRankRowDeleted(this, new TestRankRowChangeEvent(((TestRankRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TestRankRowDeleting != null)) { this.TestRankRowDeleting(this, new TestRankRowChangeEvent(((TestRankRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class TestRankRowChangeEvent : global::System.EventArgs {
            private TestRankRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public TestRankRowChangeEvent(TestRankRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public TestRankRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StudTestRankRowChangeEventHandler(object sender, StudTestRankRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudTestRankDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnRank;
            private global::System.Data.DataColumn columnStudID;

            public StudTestRankDataTable() {
                this.TableName = "StudTestRank";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn RankColumn { get { return this.columnRank; } }
            public global::System.Data.DataColumn StudIDColumn { get { return this.columnStudID; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StudTestRankRow this[int index] { get { return ((StudTestRankRow)(this.Rows[index])); } }

            public event StudTestRankRowChangeEventHandler StudTestRankRowChanging;
            public event StudTestRankRowChangeEventHandler StudTestRankRowChanged;
            public event StudTestRankRowChangeEventHandler StudTestRankRowDeleting;
            public event StudTestRankRowChangeEventHandler StudTestRankRowDeleted;

            public void AddStudTestRankRow(StudTestRankRow row) { this.Rows.Add(row); }

            public StudTestRankRow NewStudTestRankRow() { return ((StudTestRankRow)(this.NewRow())); }

            public void RemoveStudTestRankRow(StudTestRankRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StudTestRankDataTable cln = ((StudTestRankDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StudTestRankDataTable(); }

            internal void InitVars() {
                this.columnRank = base.Columns["Rank"];
                this.columnStudID = base.Columns["StudID"];
            }

            private void InitClass() {
                this.columnRank = new global::System.Data.DataColumn("Rank", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRank);
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StudTestRankRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StudTestRankRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StudTestRankRowChanged != null)) { this.StudTestRankRowChanged(this, new StudTestRankRowChangeEvent(((StudTestRankRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StudTestRankRowChanging != null)) { this.StudTestRankRowChanging(this, new StudTestRankRowChangeEvent(((StudTestRankRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StudTestRankRowDeleted != null)) { this.StudTestRankRowDeleted(this, new StudTestRankRowChangeEvent(((StudTestRankRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StudTestRankRowDeleting != null)) { this.StudTestRankRowDeleting(this, new StudTestRankRowChangeEvent(((StudTestRankRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StudTestRankRowChangeEvent : global::System.EventArgs {
            private StudTestRankRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StudTestRankRowChangeEvent(StudTestRankRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StudTestRankRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StaffAttendanceRowChangeEventHandler(object sender, StaffAttendanceRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StaffAttendanceDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnTrainerID;
            private global::System.Data.DataColumn columnAttendanceDate;
            private global::System.Data.DataColumn columnDuration;
            private global::System.Data.DataColumn columnPresent;

            public StaffAttendanceDataTable() {
                this.TableName = "StaffAttendance";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn TrainerIDColumn { get { return this.columnTrainerID; } }
            public global::System.Data.DataColumn AttendanceDateColumn { get { return this.columnAttendanceDate; } }
            public global::System.Data.DataColumn DurationColumn { get { return this.columnDuration; } }
            public global::System.Data.DataColumn PresentColumn { get { return this.columnPresent; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StaffAttendanceRow this[int index] { get { return ((StaffAttendanceRow)(this.Rows[index])); } }

            public event StaffAttendanceRowChangeEventHandler StaffAttendanceRowChanging;
            public event StaffAttendanceRowChangeEventHandler StaffAttendanceRowChanged;
            public event StaffAttendanceRowChangeEventHandler StaffAttendanceRowDeleting;
            public event StaffAttendanceRowChangeEventHandler StaffAttendanceRowDeleted;

            public void AddStaffAttendanceRow(StaffAttendanceRow row) { this.Rows.Add(row); }

            public StaffAttendanceRow NewStaffAttendanceRow() { return ((StaffAttendanceRow)(this.NewRow())); }

            public void RemoveStaffAttendanceRow(StaffAttendanceRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StaffAttendanceDataTable cln = ((StaffAttendanceDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StaffAttendanceDataTable(); }

            internal void InitVars() {
                this.columnTrainerID = base.Columns["TrainerID"];
                this.columnAttendanceDate = base.Columns["AttendanceDate"];
                this.columnDuration = base.Columns["Duration"];
                this.columnPresent = base.Columns["Present"];
            }

            private void InitClass() {
                this.columnTrainerID = new global::System.Data.DataColumn("TrainerID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTrainerID);
                this.columnAttendanceDate = new global::System.Data.DataColumn("AttendanceDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAttendanceDate);
                this.columnDuration = new global::System.Data.DataColumn("Duration", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDuration);
                this.columnPresent = new global::System.Data.DataColumn("Present", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPresent);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StaffAttendanceRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StaffAttendanceRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StaffAttendanceRowChanged != null)) { this.StaffAttendanceRowChanged(this, new StaffAttendanceRowChangeEvent(((StaffAttendanceRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StaffAttendanceRowChanging != null)) { this.StaffAttendanceRowChanging(this, new StaffAttendanceRowChangeEvent(((StaffAttendanceRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StaffAttendanceRowDeleted != null)) { this.StaffAttendanceRowDeleted(this, new StaffAttendanceRowChangeEvent(((StaffAttendanceRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StaffAttendanceRowDeleting != null)) { this.StaffAttendanceRowDeleting(this, new StaffAttendanceRowChangeEvent(((StaffAttendanceRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StaffAttendanceRowChangeEvent : global::System.EventArgs {
            private StaffAttendanceRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StaffAttendanceRowChangeEvent(StaffAttendanceRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StaffAttendanceRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StaffPaymentTableRowChangeEventHandler(object sender, StaffPaymentTableRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StaffPaymentTableDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnPayID;
            private global::System.Data.DataColumn columnTrainerID;
            private global::System.Data.DataColumn columnPaymentDate;
            private global::System.Data.DataColumn columnTotalAmount;
            private global::System.Data.DataColumn columnTDS;
            private global::System.Data.DataColumn columnNetPayment;
            private global::System.Data.DataColumn columnCheque;
            private global::System.Data.DataColumn columnChequeNo;
            private global::System.Data.DataColumn columnBankName;
            private global::System.Data.DataColumn columnBankAddress;
            private global::System.Data.DataColumn columnChequeDate;
            private global::System.Data.DataColumn columnF_Name;
            private global::System.Data.DataColumn columnL_Name;
            private global::System.Data.DataColumn columnRegistrationNo;

            public StaffPaymentTableDataTable() {
                this.TableName = "StaffPaymentTable";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn PayIDColumn { get { return this.columnPayID; } }
            public global::System.Data.DataColumn TrainerIDColumn { get { return this.columnTrainerID; } }
            public global::System.Data.DataColumn PaymentDateColumn { get { return this.columnPaymentDate; } }
            public global::System.Data.DataColumn TotalAmountColumn { get { return this.columnTotalAmount; } }
            public global::System.Data.DataColumn TDSColumn { get { return this.columnTDS; } }
            public global::System.Data.DataColumn NetPaymentColumn { get { return this.columnNetPayment; } }
            public global::System.Data.DataColumn ChequeColumn { get { return this.columnCheque; } }
            public global::System.Data.DataColumn ChequeNoColumn { get { return this.columnChequeNo; } }
            public global::System.Data.DataColumn BankNameColumn { get { return this.columnBankName; } }
            public global::System.Data.DataColumn BankAddressColumn { get { return this.columnBankAddress; } }
            public global::System.Data.DataColumn ChequeDateColumn { get { return this.columnChequeDate; } }
            public global::System.Data.DataColumn F_NameColumn { get { return this.columnF_Name; } }
            public global::System.Data.DataColumn L_NameColumn { get { return this.columnL_Name; } }
            public global::System.Data.DataColumn RegistrationNoColumn { get { return this.columnRegistrationNo; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StaffPaymentTableRow this[int index] { get { return ((StaffPaymentTableRow)(this.Rows[index])); } }

            public event StaffPaymentTableRowChangeEventHandler StaffPaymentTableRowChanging;
            public event StaffPaymentTableRowChangeEventHandler StaffPaymentTableRowChanged;
            public event StaffPaymentTableRowChangeEventHandler StaffPaymentTableRowDeleting;
            public event StaffPaymentTableRowChangeEventHandler StaffPaymentTableRowDeleted;

            public void AddStaffPaymentTableRow(StaffPaymentTableRow row) { this.Rows.Add(row); }

            public StaffPaymentTableRow NewStaffPaymentTableRow() { return ((StaffPaymentTableRow)(this.NewRow())); }

            public void RemoveStaffPaymentTableRow(StaffPaymentTableRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StaffPaymentTableDataTable cln = ((StaffPaymentTableDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StaffPaymentTableDataTable(); }

            internal void InitVars() {
                this.columnPayID = base.Columns["PayID"];
                this.columnTrainerID = base.Columns["TrainerID"];
                this.columnPaymentDate = base.Columns["PaymentDate"];
                this.columnTotalAmount = base.Columns["TotalAmount"];
                this.columnTDS = base.Columns["TDS"];
                this.columnNetPayment = base.Columns["NetPayment"];
                this.columnCheque = base.Columns["Cheque"];
                this.columnChequeNo = base.Columns["ChequeNo"];
                this.columnBankName = base.Columns["BankName"];
                this.columnBankAddress = base.Columns["BankAddress"];
                this.columnChequeDate = base.Columns["ChequeDate"];
                this.columnF_Name = base.Columns["F_Name"];
                this.columnL_Name = base.Columns["L_Name"];
                this.columnRegistrationNo = base.Columns["RegistrationNo"];
            }

            private void InitClass() {
                this.columnPayID = new global::System.Data.DataColumn("PayID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayID);
                this.columnTrainerID = new global::System.Data.DataColumn("TrainerID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTrainerID);
                this.columnPaymentDate = new global::System.Data.DataColumn("PaymentDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPaymentDate);
                this.columnTotalAmount = new global::System.Data.DataColumn("TotalAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTotalAmount);
                this.columnTDS = new global::System.Data.DataColumn("TDS", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTDS);
                this.columnNetPayment = new global::System.Data.DataColumn("NetPayment", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNetPayment);
                this.columnCheque = new global::System.Data.DataColumn("Cheque", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCheque);
                this.columnChequeNo = new global::System.Data.DataColumn("ChequeNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnChequeNo);
                this.columnBankName = new global::System.Data.DataColumn("BankName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBankName);
                this.columnBankAddress = new global::System.Data.DataColumn("BankAddress", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBankAddress);
                this.columnChequeDate = new global::System.Data.DataColumn("ChequeDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnChequeDate);
                this.columnF_Name = new global::System.Data.DataColumn("F_Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnF_Name);
                this.columnL_Name = new global::System.Data.DataColumn("L_Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnL_Name);
                this.columnRegistrationNo = new global::System.Data.DataColumn("RegistrationNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegistrationNo);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StaffPaymentTableRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StaffPaymentTableRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StaffPaymentTableRowChanged != null)) { this.StaffPaymentTableRowChanged(this, new StaffPaymentTableRowChangeEvent(((StaffPaymentTableRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StaffPaymentTableRowChanging != null)) { this.StaffPaymentTableRowChanging(this, new StaffPaymentTableRowChangeEvent(((StaffPaymentTableRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StaffPaymentTableRowDeleted != null)) { this.StaffPaymentTableRowDeleted(this, new StaffPaymentTableRowChangeEvent(((StaffPaymentTableRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StaffPaymentTableRowDeleting != null)) { this.StaffPaymentTableRowDeleting(this, new StaffPaymentTableRowChangeEvent(((StaffPaymentTableRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StaffPaymentTableRowChangeEvent : global::System.EventArgs {
            private StaffPaymentTableRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StaffPaymentTableRowChangeEvent(StaffPaymentTableRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StaffPaymentTableRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void EnquirySourceRowChangeEventHandler(object sender, EnquirySourceRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class EnquirySourceDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnEnquirySource;
            private global::System.Data.DataColumn columnCounts;
            private global::System.Data.DataColumn columnRegCounts;

            public EnquirySourceDataTable() {
                this.TableName = "EnquirySource";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn EnquirySourceColumn { get { return this.columnEnquirySource; } }
            public global::System.Data.DataColumn CountsColumn { get { return this.columnCounts; } }
            public global::System.Data.DataColumn RegCountsColumn { get { return this.columnRegCounts; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public EnquirySourceRow this[int index] { get { return ((EnquirySourceRow)(this.Rows[index])); } }

            public event EnquirySourceRowChangeEventHandler EnquirySourceRowChanging;
            public event EnquirySourceRowChangeEventHandler EnquirySourceRowChanged;
            public event EnquirySourceRowChangeEventHandler EnquirySourceRowDeleting;
            public event EnquirySourceRowChangeEventHandler EnquirySourceRowDeleted;

            public void AddEnquirySourceRow(EnquirySourceRow row) { this.Rows.Add(row); }

            public EnquirySourceRow NewEnquirySourceRow() { return ((EnquirySourceRow)(this.NewRow())); }

            public void RemoveEnquirySourceRow(EnquirySourceRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                EnquirySourceDataTable cln = ((EnquirySourceDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new EnquirySourceDataTable(); }

            internal void InitVars() {
                this.columnEnquirySource = base.Columns["EnquirySource"];
                this.columnCounts = base.Columns["Counts"];
                this.columnRegCounts = base.Columns["RegCounts"];
            }

            private void InitClass() {
                this.columnEnquirySource = new global::System.Data.DataColumn("EnquirySource", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEnquirySource);
                this.columnCounts = new global::System.Data.DataColumn("Counts", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCounts);
                this.columnRegCounts = new global::System.Data.DataColumn("RegCounts", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegCounts);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new EnquirySourceRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(EnquirySourceRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.EnquirySourceRowChanged != null)) { this.EnquirySourceRowChanged(this, new EnquirySourceRowChangeEvent(((EnquirySourceRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.EnquirySourceRowChanging != null)) { this.EnquirySourceRowChanging(this, new EnquirySourceRowChangeEvent(((EnquirySourceRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.EnquirySourceRowDeleted != null)) { this.EnquirySourceRowDeleted(this, new EnquirySourceRowChangeEvent(((EnquirySourceRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.EnquirySourceRowDeleting != null)) { this.EnquirySourceRowDeleting(this, new EnquirySourceRowChangeEvent(((EnquirySourceRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class EnquirySourceRowChangeEvent : global::System.EventArgs {
            private EnquirySourceRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public EnquirySourceRowChangeEvent(EnquirySourceRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public EnquirySourceRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void Staff_SalaryRowChangeEventHandler(object sender, Staff_SalaryRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class Staff_SalaryDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnPayId;
            private global::System.Data.DataColumn columnTrainerId;
            private global::System.Data.DataColumn columnF_Name;
            private global::System.Data.DataColumn columnM_Name;
            private global::System.Data.DataColumn columnL_Name;
            private global::System.Data.DataColumn columnRegistrationNo;
            private global::System.Data.DataColumn columnPaymentDate;
            private global::System.Data.DataColumn columnTotalAmount;
            private global::System.Data.DataColumn columnTDS;
            private global::System.Data.DataColumn columnNetPayment;
            private global::System.Data.DataColumn columnCheque;
            private global::System.Data.DataColumn columnChequeNo;
            private global::System.Data.DataColumn columnBankName;
            private global::System.Data.DataColumn columnBankAddress;
            private global::System.Data.DataColumn columnChequeDate;
            private global::System.Data.DataColumn columnRemarks;
            private global::System.Data.DataColumn columnTrainerSalID;
            private global::System.Data.DataColumn columnMonths;
            private global::System.Data.DataColumn columnYears;
            private global::System.Data.DataColumn columnPayableAmt;
            private global::System.Data.DataColumn columnAdvSalary;
            private global::System.Data.DataColumn columnAbsentDed;
            private global::System.Data.DataColumn columnPT;
            private global::System.Data.DataColumn columnPF;
            private global::System.Data.DataColumn columnESIC;
            private global::System.Data.DataColumn columnMobileExp;
            private global::System.Data.DataColumn columnNetTotal;
            private global::System.Data.DataColumn columnPaymentType;
            private global::System.Data.DataColumn columnBatchName;
            private global::System.Data.DataColumn columnAmount;
            private global::System.Data.DataColumn columnbasicSalary;
            private global::System.Data.DataColumn columnHRA;
            private global::System.Data.DataColumn columnCCA;
            private global::System.Data.DataColumn columnConveyance;
            private global::System.Data.DataColumn columnSplAllowance;
            private global::System.Data.DataColumn columnTotalPayment;

            public Staff_SalaryDataTable() {
                this.TableName = "Staff_Salary";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn PayIdColumn { get { return this.columnPayId; } }
            public global::System.Data.DataColumn TrainerIdColumn { get { return this.columnTrainerId; } }
            public global::System.Data.DataColumn F_NameColumn { get { return this.columnF_Name; } }
            public global::System.Data.DataColumn M_NameColumn { get { return this.columnM_Name; } }
            public global::System.Data.DataColumn L_NameColumn { get { return this.columnL_Name; } }
            public global::System.Data.DataColumn RegistrationNoColumn { get { return this.columnRegistrationNo; } }
            public global::System.Data.DataColumn PaymentDateColumn { get { return this.columnPaymentDate; } }
            public global::System.Data.DataColumn TotalAmountColumn { get { return this.columnTotalAmount; } }
            public global::System.Data.DataColumn TDSColumn { get { return this.columnTDS; } }
            public global::System.Data.DataColumn NetPaymentColumn { get { return this.columnNetPayment; } }
            public global::System.Data.DataColumn ChequeColumn { get { return this.columnCheque; } }
            public global::System.Data.DataColumn ChequeNoColumn { get { return this.columnChequeNo; } }
            public global::System.Data.DataColumn BankNameColumn { get { return this.columnBankName; } }
            public global::System.Data.DataColumn BankAddressColumn { get { return this.columnBankAddress; } }
            public global::System.Data.DataColumn ChequeDateColumn { get { return this.columnChequeDate; } }
            public global::System.Data.DataColumn RemarksColumn { get { return this.columnRemarks; } }
            public global::System.Data.DataColumn TrainerSalIDColumn { get { return this.columnTrainerSalID; } }
            public global::System.Data.DataColumn MonthsColumn { get { return this.columnMonths; } }
            public global::System.Data.DataColumn YearsColumn { get { return this.columnYears; } }
            public global::System.Data.DataColumn PayableAmtColumn { get { return this.columnPayableAmt; } }
            public global::System.Data.DataColumn AdvSalaryColumn { get { return this.columnAdvSalary; } }
            public global::System.Data.DataColumn AbsentDedColumn { get { return this.columnAbsentDed; } }
            public global::System.Data.DataColumn PTColumn { get { return this.columnPT; } }
            public global::System.Data.DataColumn PFColumn { get { return this.columnPF; } }
            public global::System.Data.DataColumn ESICColumn { get { return this.columnESIC; } }
            public global::System.Data.DataColumn MobileExpColumn { get { return this.columnMobileExp; } }
            public global::System.Data.DataColumn NetTotalColumn { get { return this.columnNetTotal; } }
            public global::System.Data.DataColumn PaymentTypeColumn { get { return this.columnPaymentType; } }
            public global::System.Data.DataColumn BatchNameColumn { get { return this.columnBatchName; } }
            public global::System.Data.DataColumn AmountColumn { get { return this.columnAmount; } }
            public global::System.Data.DataColumn basicSalaryColumn { get { return this.columnbasicSalary; } }
            public global::System.Data.DataColumn HRAColumn { get { return this.columnHRA; } }
            public global::System.Data.DataColumn CCAColumn { get { return this.columnCCA; } }
            public global::System.Data.DataColumn ConveyanceColumn { get { return this.columnConveyance; } }
            public global::System.Data.DataColumn SplAllowanceColumn { get { return this.columnSplAllowance; } }
            public global::System.Data.DataColumn TotalPaymentColumn { get { return this.columnTotalPayment; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public Staff_SalaryRow this[int index] { get { return ((Staff_SalaryRow)(this.Rows[index])); } }

            public event Staff_SalaryRowChangeEventHandler Staff_SalaryRowChanging;
            public event Staff_SalaryRowChangeEventHandler Staff_SalaryRowChanged;
            public event Staff_SalaryRowChangeEventHandler Staff_SalaryRowDeleting;
            public event Staff_SalaryRowChangeEventHandler Staff_SalaryRowDeleted;

            public void AddStaff_SalaryRow(Staff_SalaryRow row) { this.Rows.Add(row); }

            public Staff_SalaryRow NewStaff_SalaryRow() { return ((Staff_SalaryRow)(this.NewRow())); }

            public void RemoveStaff_SalaryRow(Staff_SalaryRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                Staff_SalaryDataTable cln = ((Staff_SalaryDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new Staff_SalaryDataTable(); }

            internal void InitVars() {
                this.columnPayId = base.Columns["PayId"];
                this.columnTrainerId = base.Columns["TrainerId"];
                this.columnF_Name = base.Columns["F_Name"];
                this.columnM_Name = base.Columns["M_Name"];
                this.columnL_Name = base.Columns["L_Name"];
                this.columnRegistrationNo = base.Columns["RegistrationNo"];
                this.columnPaymentDate = base.Columns["PaymentDate"];
                this.columnTotalAmount = base.Columns["TotalAmount"];
                this.columnTDS = base.Columns["TDS"];
                this.columnNetPayment = base.Columns["NetPayment"];
                this.columnCheque = base.Columns["Cheque"];
                this.columnChequeNo = base.Columns["ChequeNo"];
                this.columnBankName = base.Columns["BankName"];
                this.columnBankAddress = base.Columns["BankAddress"];
                this.columnChequeDate = base.Columns["ChequeDate"];
                this.columnRemarks = base.Columns["Remarks"];
                this.columnTrainerSalID = base.Columns["TrainerSalID"];
                this.columnMonths = base.Columns["Months"];
                this.columnYears = base.Columns["Years"];
                this.columnPayableAmt = base.Columns["PayableAmt"];
                this.columnAdvSalary = base.Columns["AdvSalary"];
                this.columnAbsentDed = base.Columns["AbsentDed"];
                this.columnPT = base.Columns["PT"];
                this.columnPF = base.Columns["PF"];
                this.columnESIC = base.Columns["ESIC"];
                this.columnMobileExp = base.Columns["MobileExp"];
                this.columnNetTotal = base.Columns["NetTotal"];
                this.columnPaymentType = base.Columns["PaymentType"];
                this.columnBatchName = base.Columns["BatchName"];
                this.columnAmount = base.Columns["Amount"];
                this.columnbasicSalary = base.Columns["basicSalary"];
                this.columnHRA = base.Columns["HRA"];
                this.columnCCA = base.Columns["CCA"];
                this.columnConveyance = base.Columns["Conveyance"];
                this.columnSplAllowance = base.Columns["SplAllowance"];
                this.columnTotalPayment = base.Columns["TotalPayment"];
            }

            private void InitClass() {
                this.columnPayId = new global::System.Data.DataColumn("PayId", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayId);
                this.columnTrainerId = new global::System.Data.DataColumn("TrainerId", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTrainerId);
                this.columnF_Name = new global::System.Data.DataColumn("F_Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnF_Name);
                this.columnM_Name = new global::System.Data.DataColumn("M_Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnM_Name);
                this.columnL_Name = new global::System.Data.DataColumn("L_Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnL_Name);
                this.columnRegistrationNo = new global::System.Data.DataColumn("RegistrationNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegistrationNo);
                this.columnPaymentDate = new global::System.Data.DataColumn("PaymentDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPaymentDate);
                this.columnTotalAmount = new global::System.Data.DataColumn("TotalAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTotalAmount);
                this.columnTDS = new global::System.Data.DataColumn("TDS", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTDS);
                this.columnNetPayment = new global::System.Data.DataColumn("NetPayment", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNetPayment);
                this.columnCheque = new global::System.Data.DataColumn("Cheque", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCheque);
                this.columnChequeNo = new global::System.Data.DataColumn("ChequeNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnChequeNo);
                this.columnBankName = new global::System.Data.DataColumn("BankName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBankName);
                this.columnBankAddress = new global::System.Data.DataColumn("BankAddress", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBankAddress);
                this.columnChequeDate = new global::System.Data.DataColumn("ChequeDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnChequeDate);
                this.columnRemarks = new global::System.Data.DataColumn("Remarks", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRemarks);
                this.columnTrainerSalID = new global::System.Data.DataColumn("TrainerSalID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTrainerSalID);
                this.columnMonths = new global::System.Data.DataColumn("Months", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMonths);
                this.columnYears = new global::System.Data.DataColumn("Years", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnYears);
                this.columnPayableAmt = new global::System.Data.DataColumn("PayableAmt", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayableAmt);
                this.columnAdvSalary = new global::System.Data.DataColumn("AdvSalary", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAdvSalary);
                this.columnAbsentDed = new global::System.Data.DataColumn("AbsentDed", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAbsentDed);
                this.columnPT = new global::System.Data.DataColumn("PT", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPT);
                this.columnPF = new global::System.Data.DataColumn("PF", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPF);
                this.columnESIC = new global::System.Data.DataColumn("ESIC", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnESIC);
                this.columnMobileExp = new global::System.Data.DataColumn("MobileExp", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMobileExp);
                this.columnNetTotal = new global::System.Data.DataColumn("NetTotal", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNetTotal);
                this.columnPaymentType = new global::System.Data.DataColumn("PaymentType", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPaymentType);
                this.columnBatchName = new global::System.Data.DataColumn("BatchName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBatchName);
                this.columnAmount = new global::System.Data.DataColumn("Amount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAmount);
                this.columnbasicSalary = new global::System.Data.DataColumn("basicSalary", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnbasicSalary);
                this.columnHRA = new global::System.Data.DataColumn("HRA", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHRA);
                this.columnCCA = new global::System.Data.DataColumn("CCA", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCCA);
                this.columnConveyance = new global::System.Data.DataColumn("Conveyance", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnConveyance);
                this.columnSplAllowance = new global::System.Data.DataColumn("SplAllowance", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSplAllowance);
                this.columnTotalPayment = new global::System.Data.DataColumn("TotalPayment", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTotalPayment);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new Staff_SalaryRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(Staff_SalaryRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.Staff_SalaryRowChanged != null)) { this.Staff_SalaryRowChanged(this, new Staff_SalaryRowChangeEvent(((Staff_SalaryRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.Staff_SalaryRowChanging != null)) { this.Staff_SalaryRowChanging(this, new Staff_SalaryRowChangeEvent(((Staff_SalaryRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.Staff_SalaryRowDeleted != null)) { this.Staff_SalaryRowDeleted(this, new Staff_SalaryRowChangeEvent(((Staff_SalaryRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.Staff_SalaryRowDeleting != null)) { this.Staff_SalaryRowDeleting(this, new Staff_SalaryRowChangeEvent(((Staff_SalaryRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class Staff_SalaryRowChangeEvent : global::System.EventArgs {
            private Staff_SalaryRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public Staff_SalaryRowChangeEvent(Staff_SalaryRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public Staff_SalaryRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void PaymentBatchWiseRowChangeEventHandler(object sender, PaymentBatchWiseRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class PaymentBatchWiseDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnPayID;
            private global::System.Data.DataColumn columnPaymentType;

            public PaymentBatchWiseDataTable() {
                this.TableName = "PaymentBatchWise";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn PayIDColumn { get { return this.columnPayID; } }
            public global::System.Data.DataColumn PaymentTypeColumn { get { return this.columnPaymentType; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public PaymentBatchWiseRow this[int index] { get { return ((PaymentBatchWiseRow)(this.Rows[index])); } }

            public event PaymentBatchWiseRowChangeEventHandler PaymentBatchWiseRowChanging;
            public event PaymentBatchWiseRowChangeEventHandler PaymentBatchWiseRowChanged;
            public event PaymentBatchWiseRowChangeEventHandler PaymentBatchWiseRowDeleting;
            public event PaymentBatchWiseRowChangeEventHandler PaymentBatchWiseRowDeleted;

            public void AddPaymentBatchWiseRow(PaymentBatchWiseRow row) { this.Rows.Add(row); }

            public PaymentBatchWiseRow NewPaymentBatchWiseRow() { return ((PaymentBatchWiseRow)(this.NewRow())); }

            public void RemovePaymentBatchWiseRow(PaymentBatchWiseRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                PaymentBatchWiseDataTable cln = ((PaymentBatchWiseDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new PaymentBatchWiseDataTable(); }

            internal void InitVars() {
                this.columnPayID = base.Columns["PayID"];
                this.columnPaymentType = base.Columns["PaymentType"];
            }

            private void InitClass() {
                this.columnPayID = new global::System.Data.DataColumn("PayID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayID);
                this.columnPaymentType = new global::System.Data.DataColumn("PaymentType", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPaymentType);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new PaymentBatchWiseRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(PaymentBatchWiseRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.PaymentBatchWiseRowChanged != null)) { this.PaymentBatchWiseRowChanged(this, new PaymentBatchWiseRowChangeEvent(((PaymentBatchWiseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.PaymentBatchWiseRowChanging != null)) { this.PaymentBatchWiseRowChanging(this, new PaymentBatchWiseRowChangeEvent(((PaymentBatchWiseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.PaymentBatchWiseRowDeleted != null)) { this.PaymentBatchWiseRowDeleted(this, new PaymentBatchWiseRowChangeEvent(((PaymentBatchWiseRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.PaymentBatchWiseRowDeleting != null)) { this.PaymentBatchWiseRowDeleting(this, new PaymentBatchWiseRowChangeEvent(((PaymentBatchWiseRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class PaymentBatchWiseRowChangeEvent : global::System.EventArgs {
            private PaymentBatchWiseRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public PaymentBatchWiseRowChangeEvent(PaymentBatchWiseRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public PaymentBatchWiseRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void SmsLogRowChangeEventHandler(object sender, SmsLogRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class SmsLogDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnSmsId;
            private global::System.Data.DataColumn columnStudId;
            private global::System.Data.DataColumn columnContactNo;
            private global::System.Data.DataColumn columnSms;
            private global::System.Data.DataColumn columnSmsDateTime;
            private global::System.Data.DataColumn columnSmsType;
            private global::System.Data.DataColumn columnSmsMode;

            public SmsLogDataTable() {
                this.TableName = "SmsLog";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn SmsIdColumn { get { return this.columnSmsId; } }
            public global::System.Data.DataColumn StudIdColumn { get { return this.columnStudId; } }
            public global::System.Data.DataColumn ContactNoColumn { get { return this.columnContactNo; } }
            public global::System.Data.DataColumn SmsColumn { get { return this.columnSms; } }
            public global::System.Data.DataColumn SmsDateTimeColumn { get { return this.columnSmsDateTime; } }
            public global::System.Data.DataColumn SmsTypeColumn { get { return this.columnSmsType; } }
            public global::System.Data.DataColumn SmsModeColumn { get { return this.columnSmsMode; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public SmsLogRow this[int index] { get { return ((SmsLogRow)(this.Rows[index])); } }

            public event SmsLogRowChangeEventHandler SmsLogRowChanging;
            public event SmsLogRowChangeEventHandler SmsLogRowChanged;
            public event SmsLogRowChangeEventHandler SmsLogRowDeleting;
            public event SmsLogRowChangeEventHandler SmsLogRowDeleted;

            public void AddSmsLogRow(SmsLogRow row) { this.Rows.Add(row); }

            public SmsLogRow NewSmsLogRow() { return ((SmsLogRow)(this.NewRow())); }

            public void RemoveSmsLogRow(SmsLogRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                SmsLogDataTable cln = ((SmsLogDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new SmsLogDataTable(); }

            internal void InitVars() {
                this.columnSmsId = base.Columns["SmsId"];
                this.columnStudId = base.Columns["StudId"];
                this.columnContactNo = base.Columns["ContactNo"];
                this.columnSms = base.Columns["Sms"];
                this.columnSmsDateTime = base.Columns["SmsDateTime"];
                this.columnSmsType = base.Columns["SmsType"];
                this.columnSmsMode = base.Columns["SmsMode"];
            }

            private void InitClass() {
                this.columnSmsId = new global::System.Data.DataColumn("SmsId", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSmsId);
                this.columnStudId = new global::System.Data.DataColumn("StudId", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudId);
                this.columnContactNo = new global::System.Data.DataColumn("ContactNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnContactNo);
                this.columnSms = new global::System.Data.DataColumn("Sms", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSms);
                this.columnSmsDateTime = new global::System.Data.DataColumn("SmsDateTime", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSmsDateTime);
                this.columnSmsType = new global::System.Data.DataColumn("SmsType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSmsType);
                this.columnSmsMode = new global::System.Data.DataColumn("SmsMode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSmsMode);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new SmsLogRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(SmsLogRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.SmsLogRowChanged != null)) { this.SmsLogRowChanged(this, new SmsLogRowChangeEvent(((SmsLogRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.SmsLogRowChanging != null)) { this.SmsLogRowChanging(this, new SmsLogRowChangeEvent(((SmsLogRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.SmsLogRowDeleted != null)) { this.SmsLogRowDeleted(this, new SmsLogRowChangeEvent(((SmsLogRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.SmsLogRowDeleting != null)) { this.SmsLogRowDeleting(this, new SmsLogRowChangeEvent(((SmsLogRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class SmsLogRowChangeEvent : global::System.EventArgs {
            private SmsLogRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public SmsLogRowChangeEvent(SmsLogRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public SmsLogRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void DatewiseStudentPaymentRowChangeEventHandler(object sender, DatewiseStudentPaymentRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class DatewiseStudentPaymentDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnPayDate;
            private global::System.Data.DataColumn columnStudId;
            private global::System.Data.DataColumn columnStudentName;
            private global::System.Data.DataColumn columnRegNo;
            private global::System.Data.DataColumn columnPaidAmount;
            private global::System.Data.DataColumn columnReceiptNo;
            private global::System.Data.DataColumn columnProvReceipt;
            private global::System.Data.DataColumn columnBatch;

            public DatewiseStudentPaymentDataTable() {
                this.TableName = "DatewiseStudentPayment";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn PayDateColumn { get { return this.columnPayDate; } }
            public global::System.Data.DataColumn StudIdColumn { get { return this.columnStudId; } }
            public global::System.Data.DataColumn StudentNameColumn { get { return this.columnStudentName; } }
            public global::System.Data.DataColumn RegNoColumn { get { return this.columnRegNo; } }
            public global::System.Data.DataColumn PaidAmountColumn { get { return this.columnPaidAmount; } }
            public global::System.Data.DataColumn ReceiptNoColumn { get { return this.columnReceiptNo; } }
            public global::System.Data.DataColumn ProvReceiptColumn { get { return this.columnProvReceipt; } }
            public global::System.Data.DataColumn BatchColumn { get { return this.columnBatch; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public DatewiseStudentPaymentRow this[int index] { get { return ((DatewiseStudentPaymentRow)(this.Rows[index])); } }

            public event DatewiseStudentPaymentRowChangeEventHandler DatewiseStudentPaymentRowChanging;
            public event DatewiseStudentPaymentRowChangeEventHandler DatewiseStudentPaymentRowChanged;
            public event DatewiseStudentPaymentRowChangeEventHandler DatewiseStudentPaymentRowDeleting;
            public event DatewiseStudentPaymentRowChangeEventHandler DatewiseStudentPaymentRowDeleted;

            public void AddDatewiseStudentPaymentRow(DatewiseStudentPaymentRow row) { this.Rows.Add(row); }

            public DatewiseStudentPaymentRow NewDatewiseStudentPaymentRow() { return ((DatewiseStudentPaymentRow)(this.NewRow())); }

            public void RemoveDatewiseStudentPaymentRow(DatewiseStudentPaymentRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                DatewiseStudentPaymentDataTable cln = ((DatewiseStudentPaymentDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new DatewiseStudentPaymentDataTable(); }

            internal void InitVars() {
                this.columnPayDate = base.Columns["PayDate"];
                this.columnStudId = base.Columns["StudId"];
                this.columnStudentName = base.Columns["StudentName"];
                this.columnRegNo = base.Columns["RegNo"];
                this.columnPaidAmount = base.Columns["PaidAmount"];
                this.columnReceiptNo = base.Columns["ReceiptNo"];
                this.columnProvReceipt = base.Columns["ProvReceipt"];
                this.columnBatch = base.Columns["Batch"];
            }

            private void InitClass() {
                this.columnPayDate = new global::System.Data.DataColumn("PayDate", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayDate);
                this.columnStudId = new global::System.Data.DataColumn("StudId", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudId);
                this.columnStudentName = new global::System.Data.DataColumn("StudentName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudentName);
                this.columnRegNo = new global::System.Data.DataColumn("RegNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRegNo);
                this.columnPaidAmount = new global::System.Data.DataColumn("PaidAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPaidAmount);
                this.columnReceiptNo = new global::System.Data.DataColumn("ReceiptNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnReceiptNo);
                this.columnProvReceipt = new global::System.Data.DataColumn("ProvReceipt", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnProvReceipt);
                this.columnBatch = new global::System.Data.DataColumn("Batch", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBatch);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new DatewiseStudentPaymentRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(DatewiseStudentPaymentRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.DatewiseStudentPaymentRowChanged != null)) { this.DatewiseStudentPaymentRowChanged(this, new DatewiseStudentPaymentRowChangeEvent(((DatewiseStudentPaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.DatewiseStudentPaymentRowChanging != null)) { this.DatewiseStudentPaymentRowChanging(this, new DatewiseStudentPaymentRowChangeEvent(((DatewiseStudentPaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.DatewiseStudentPaymentRowDeleted != null)) { this.DatewiseStudentPaymentRowDeleted(this, new DatewiseStudentPaymentRowChangeEvent(((DatewiseStudentPaymentRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.DatewiseStudentPaymentRowDeleting != null)) { this.DatewiseStudentPaymentRowDeleting(this, new DatewiseStudentPaymentRowChangeEvent(((DatewiseStudentPaymentRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class DatewiseStudentPaymentRowChangeEvent : global::System.EventArgs {
            private DatewiseStudentPaymentRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public DatewiseStudentPaymentRowChangeEvent(DatewiseStudentPaymentRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public DatewiseStudentPaymentRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public delegate void StaffListRowChangeEventHandler(object sender, StaffListRowChangeEvent e);

        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StaffListDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            private global::System.Data.DataColumn columnTrainerId;
            private global::System.Data.DataColumn columnF_Name;
            private global::System.Data.DataColumn columnM_Name;
            private global::System.Data.DataColumn columnL_Name;
            private global::System.Data.DataColumn columnContact;
            private global::System.Data.DataColumn columnCity;
            private global::System.Data.DataColumn columnEmail;
            private global::System.Data.DataColumn columnDOJ;
            private global::System.Data.DataColumn columnTeaching;

            public StaffListDataTable() {
                this.TableName = "StaffList";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn TrainerIdColumn { get { return this.columnTrainerId; } }
            public global::System.Data.DataColumn F_NameColumn { get { return this.columnF_Name; } }
            public global::System.Data.DataColumn M_NameColumn { get { return this.columnM_Name; } }
            public global::System.Data.DataColumn L_NameColumn { get { return this.columnL_Name; } }
            public global::System.Data.DataColumn ContactColumn { get { return this.columnContact; } }
            public global::System.Data.DataColumn CityColumn { get { return this.columnCity; } }
            public global::System.Data.DataColumn EmailColumn { get { return this.columnEmail; } }
            public global::System.Data.DataColumn DOJColumn { get { return this.columnDOJ; } }
            public global::System.Data.DataColumn TeachingColumn { get { return this.columnTeaching; } }

            [global::System.ComponentModel.Browsable(false)]
            public int Count { get { return this.Rows.Count; } }

            public StaffListRow this[int index] { get { return ((StaffListRow)(this.Rows[index])); } }

            public event StaffListRowChangeEventHandler StaffListRowChanging;
            public event StaffListRowChangeEventHandler StaffListRowChanged;
            public event StaffListRowChangeEventHandler StaffListRowDeleting;
            public event StaffListRowChangeEventHandler StaffListRowDeleted;

            public void AddStaffListRow(StaffListRow row) { this.Rows.Add(row); }

            public StaffListRow NewStaffListRow() { return ((StaffListRow)(this.NewRow())); }

            public void RemoveStaffListRow(StaffListRow row) { this.Rows.Remove(row); }

            public virtual global::System.Collections.IEnumerator GetEnumerator() { return this.Rows.GetEnumerator(); }

            public override global::System.Data.DataTable Clone() {
                StaffListDataTable cln = ((StaffListDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() { return new StaffListDataTable(); }

            internal void InitVars() {
                this.columnTrainerId = base.Columns["TrainerId"];
                this.columnF_Name = base.Columns["F_Name"];
                this.columnM_Name = base.Columns["M_Name"];
                this.columnL_Name = base.Columns["L_Name"];
                this.columnContact = base.Columns["Contact"];
                this.columnCity = base.Columns["City"];
                this.columnEmail = base.Columns["Email"];
                this.columnDOJ = base.Columns["DOJ"];
                this.columnTeaching = base.Columns["Teaching"];
            }

            private void InitClass() {
                this.columnTrainerId = new global::System.Data.DataColumn("TrainerId", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTrainerId);
                this.columnF_Name = new global::System.Data.DataColumn("F_Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnF_Name);
                this.columnM_Name = new global::System.Data.DataColumn("M_Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnM_Name);
                this.columnL_Name = new global::System.Data.DataColumn("L_Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnL_Name);
                this.columnContact = new global::System.Data.DataColumn("Contact", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnContact);
                this.columnCity = new global::System.Data.DataColumn("City", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCity);
                this.columnEmail = new global::System.Data.DataColumn("Email", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEmail);
                this.columnDOJ = new global::System.Data.DataColumn("DOJ", typeof(System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDOJ);
                this.columnTeaching = new global::System.Data.DataColumn("Teaching", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTeaching);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) { return new StaffListRow(builder); }

            protected override global::System.Type GetRowType() { return typeof(StaffListRow); }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.StaffListRowChanged != null)) { this.StaffListRowChanged(this, new StaffListRowChangeEvent(((StaffListRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.StaffListRowChanging != null)) { this.StaffListRowChanging(this, new StaffListRowChangeEvent(((StaffListRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.StaffListRowDeleted != null)) { this.StaffListRowDeleted(this, new StaffListRowChangeEvent(((StaffListRow)(e.Row)), e.Action)); }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.StaffListRowDeleting != null)) { this.StaffListRowDeleting(this, new StaffListRowChangeEvent(((StaffListRow)(e.Row)), e.Action)); }
            }

            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                return myDataSet.GetTypedDataSetSchema(xs);
            }
        }

        public class StaffListRowChangeEvent : global::System.EventArgs {
            private StaffListRow eventRow;
            private global::System.Data.DataRowAction eventAction;

            public StaffListRowChangeEvent(StaffListRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public StaffListRow Row { get { return this.eventRow; } }

            public global::System.Data.DataRowAction Action { get { return this.eventAction; } }
        }

        public partial class SubjectCourseRow : global::System.Data.DataRow {
            private SubjectCourseDataTable tableSubjectCourse;

            internal SubjectCourseRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableSubjectCourse = ((SubjectCourseDataTable)(this.Table));
            }
        }

    }
}
