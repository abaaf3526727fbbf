-- CIMSDB.mdb, the institute app's database, in Access SQL (run through the Jet stand-in: mono Jet.exe CIMSDB.mdb CIMSDB.sql).
-- Written from the SQL the app sends, the columns its SaveData/UpdateTable calls name, the frmUpgrade table lists and the
-- myDataSet rows; where the app reads a `select *` row by position, the columns stand in that order.

-- Settings: one row. Column 0 is the institute name, 22 the backup reminder days, 23 the last backup date (read by position).
CREATE TABLE Configuration (InstituteName TEXT(255), address TEXT(255), Phone TEXT(50), logo TEXT(255), logoimg OLEOBJECT, Tax DOUBLE,
  DateFormat TEXT(50), FinancialYear TEXT(20), CurrentReceiptNo LONG, SmsMode TEXT(20), SmsString MEMO, SmsUserID TEXT(100),
  SmsPassword TEXT(100), SmsSender TEXT(50), ComPort LONG, BaudRate LONG, EmailServer TEXT(100), EmailPortNo LONG,
  EmailUserID TEXT(100), EmailPassword TEXT(100), SSL YESNO, SetBackUpReminder YESNO, BackupReminderDays LONG, BckRemSetDate DATETIME,
  StudentBirthdayReminder YESNO, StaffBirthdayReminder YESNO, EnquiryFollowupReminder YESNO, DuePaymentReminder YESNO,
  PF DOUBLE, ESIC DOUBLE, MobileExpenses DOUBLE, StudentDeleteStatus YESNO, CourseDeleteStatus YESNO);

-- Users and rights
CREATE TABLE Users (UserID LONG PRIMARY KEY, UserName TEXT(50), Password1 TEXT(100), admin YESNO, Role_Id LONG);
CREATE TABLE Role_Master (Role_Id LONG PRIMARY KEY, Role TEXT(100), UserId LONG, Status LONG DEFAULT 0, Predefined YESNO DEFAULT False,
  SetBackUpReminder YESNO, StudentBirthdayReminder YESNO, StaffBirthdayReminder YESNO, EnquiryFollowupReminder YESNO, DuePaymentReminder YESNO);
CREATE TABLE Module_Master (Module_Id LONG PRIMARY KEY, [Module] TEXT(100), [Name] TEXT(100));
CREATE TABLE Role_Assign (Role_Assign_Id LONG PRIMARY KEY, Role_Id LONG, Module_Id LONG, IsModule YESNO, IsView YESNO, IsAdd YESNO,
  IsEdit YESNO, IsDelete YESNO, IsPrint YESNO, Status LONG DEFAULT 0);

-- Students and enquiries
-- A student's row is read by position up to column 26 (SetFields of the registration and enquiry forms): 17 JoinDate,
-- 18 Reference, 19 RegistrationNumber, 21 Picture, 22 StudStatus, 24 Category, 25 HearFrom, 26 Semester.
CREATE TABLE StudentReg (StudID LONG PRIMARY KEY, FName TEXT(50), MName TEXT(50), LName TEXT(50), Gender SHORT, DOB DATETIME,
  Address TEXT(255), City TEXT(50), Contact TEXT(50), FMob TEXT(50), MMob TEXT(50), Home TEXT(50), EMailID TEXT(100), CollegeID LONG,
  Stream TEXT(50), Class TEXT(50), Reg SHORT, JoinDate DATETIME, Reference TEXT(50), RegistrationNumber TEXT(50), Remarks TEXT(255),
  Picture OLEOBJECT, StudStatus LONG, StatusDate DATETIME, Category TEXT(50), HearFrom TEXT(50), Semester TEXT(20), F_FName TEXT(50),
  F_MName TEXT(50), F_LName TEXT(50), M_FName TEXT(50), M_MName TEXT(50), M_LName TEXT(50), State TEXT(50), Pincode TEXT(15));
CREATE TABLE StudentCourse (StudID LONG, CourseID LONG);
CREATE TABLE StudentSubject (StudID LONG, CourseID LONG);
CREATE TABLE StudentBatch (nStudentID LONG, nBatchID LONG, nStatus LONG DEFAULT 0);
CREATE TABLE StudentEnquiryCourse (StudID LONG, CourseID LONG);
CREATE TABLE StudentEnquirySubject (StudID LONG, CourseID LONG);
CREATE TABLE StudentInterestedCourse (StudID LONG, CourseID LONG);
CREATE TABLE CollegeDetails (nColId LONG PRIMARY KEY, ColName TEXT(255));
CREATE TABLE FollowupDetails (CallID COUNTER PRIMARY KEY, StudID LONG, CallDate DATETIME, Remarks TEXT(255), CalledBy LONG, Status LONG,
  Interested YESNO, CallBackDateTime DATETIME, Remind YESNO);
CREATE TABLE FollowupStatus (ID COUNTER PRIMARY KEY, Status TEXT(100), Productive YESNO);
CREATE TABLE Document_Type (Doc_Id LONG PRIMARY KEY, Doc_Type TEXT(100), Status LONG DEFAULT 0);
CREATE TABLE Attached_Documents (Attach_Id LONG PRIMARY KEY, StudId LONG, Doc_Id LONG, SubmissionDate DATETIME, Image_Name TEXT(255),
  Image_Document OLEOBJECT, Image_Size TEXT(50));

-- Courses (a Course holds SubjectCourse rows), batches and timetable
CREATE TABLE Course (CourseID LONG PRIMARY KEY, [Name] TEXT(255), Fees CURRENCY, Duration LONG, MonthlyFees CURRENCY, DurationType TEXT(20),
  IsCourseLevel YESNO);
CREATE TABLE SubjectCourse (CourseID LONG PRIMARY KEY, [Name] TEXT(255), Fees CURRENCY, Duration LONG, Course LONG, MonthlyFees CURRENCY,
  DurationType TEXT(20));
CREATE TABLE Batch (nBatchID LONG PRIMARY KEY, nCourseID LONG, BatchName TEXT(255), nInstructorID LONG, RoomNo TEXT(50));
CREATE TABLE BatchDays (dBatchID LONG, nDay LONG, startTime DATETIME, endTime DATETIME);
CREATE TABLE CourseTrainer (TrainerID LONG, CourseID LONG);
CREATE TABLE TableCourseTrainer (TrainerID LONG, CourseID LONG);

-- Fees, instalments and receipts
CREATE TABLE PaymentDetails (PayID LONG PRIMARY KEY, StudID LONG, CourseID LONG, Fees CURRENCY, TaxAmount CURRENCY, CourseFee CURRENCY,
  NoOfInst SHORT, RemainingAmount CURRENCY, BatchID LONG, MultipleCourseIds YESNO, PaymentMode LONG, Active LONG DEFAULT 1,
  Completed YESNO, Remark TEXT(255));
CREATE TABLE InstallmentDetails (InstID LONG PRIMARY KEY, PayID LONG, StudID LONG, StudPay LONG, InstallmentAmount LONG, InstalmentNo LONG,
  ByCheque YESNO, ChequeNo TEXT(50), BankName TEXT(255), BankAddress TEXT(255), PayDate DATETIME, currentInstallment YESNO,
  InstallmentDate DATETIME, ReceiptNo TEXT(50), taxAmount LONG, provReceipt TEXT(50), Discount LONG, ChequeDate DATETIME, taxpercent DOUBLE);
CREATE TABLE StudFeeDetails (StudFeeID LONG PRIMARY KEY, StudID LONG, CourseFee LONG, Tax LONG, TotalAmt LONG);
CREATE TABLE SubjectWisePaymentDistrinbution (InstID LONG, SubjectID LONG, RemainingAmount LONG, PaidAmount LONG, Discount LONG);
CREATE TABLE OptionalFees (FeesID LONG PRIMARY KEY, Discription TEXT(255), Amount LONG);
CREATE TABLE StudentsOtherFees (StudID LONG, OtherFeesID LONG, istallmentID LONG, PayDate DATETIME, PayID LONG, Amount LONG);
CREATE TABLE Refund (RefundID COUNTER PRIMARY KEY, StudID LONG, RefundAmount LONG, RefundDate DATETIME);

-- Attendance
CREATE TABLE AttendanceMaster (AttendanceID LONG PRIMARY KEY, BatchId LONG, AttendanceDate DATETIME);
CREATE TABLE AttendanceTransaction (AttendanceID LONG, StudentID LONG);
CREATE TABLE TrainerAttendanceMaster (TAttendanceID LONG PRIMARY KEY, AttendanceDate DATETIME);
CREATE TABLE TrainerAttendanceTransaction (TAttendanceID LONG, TrainerID LONG, Duration DOUBLE, Present YESNO, AttendanceDate DATETIME);
CREATE TABLE TrainerAttendanceDuration (TrainerID LONG, BatchID LONG, AttendanceDate DATETIME, Duration DOUBLE);

-- Tests
CREATE TABLE Tests (TestID LONG PRIMARY KEY, TestName TEXT(255), MaximumMarks LONG, BatchID LONG);
CREATE TABLE TestResults (TestID LONG, BatchID LONG, TestDate DATETIME, StudID LONG, MarksObtained LONG, StudAbsent YESNO, Rank LONG DEFAULT 0);

-- Staff and salary
CREATE TABLE TrainerDetails (TrainerID LONG PRIMARY KEY, F_Name TEXT(50), M_Name TEXT(50), L_Name TEXT(100), EMail TEXT(100), Address TEXT(255),
  City TEXT(50), Contact TEXT(50), DOJ DATETIME, Qualification TEXT(100), Experience TEXT(50), LastEmp TEXT(100), TrainerPic OLEOBJECT,
  Teaching YESNO, DOB DATETIME, RegistrationNo TEXT(50), Category TEXT(50), Remarks TEXT(255), SalaryType TEXT(50), EmployeeNo TEXT(50));
CREATE TABLE SalaryType (TrainerID LONG, SalaryTypeID LONG, BatchID LONG);
CREATE TABLE TrainerFixedSalary (tSalSetupID LONG PRIMARY KEY, trainerID LONG, basicSalary CURRENCY, HRA CURRENCY, CCA CURRENCY,
  Conveyance CURRENCY, splAllowance CURRENCY, TotalPayment CURRENCY);
CREATE TABLE HourlyPayment (HourlyID LONG PRIMARY KEY, TrainerID LONG, HourlyAmt CURRENCY, BatchID LONG);
CREATE TABLE PerStudentPerMonthPay (ID COUNTER PRIMARY KEY, TrainerID LONG, PerStudPerMonthAmt CURRENCY, BatchID LONG);
CREATE TABLE TrainerCourseFeePay (SubFeeID LONG PRIMARY KEY, SubID LONG, TrainerID LONG, Amount CURRENCY, BatchID LONG);
CREATE TABLE TrainerSalarySlab (tSalSlabID COUNTER PRIMARY KEY, TIDS LONG, StartNo LONG, EndNo LONG, AmtPerStud CURRENCY, BatchIDS LONG);
CREATE TABLE FixedSalPlusComm (tSalID LONG PRIMARY KEY, trainerID LONG, basicSalary CURRENCY, HRA CURRENCY, CCA CURRENCY, Conveyance CURRENCY,
  splAllowance CURRENCY, PerOfStudFee DOUBLE, BatchID LONG);
CREATE TABLE TrainerSalarySetup (tSalSetupID LONG PRIMARY KEY, trainerID LONG, basicSalary CURRENCY, HRA CURRENCY, CCA CURRENCY,
  Conveyance CURRENCY, splAllowance CURRENCY, TotalPayment CURRENCY);
CREATE TABLE TrainerSalary (TrainerSalID LONG PRIMARY KEY, trainerid LONG, Months LONG, Years LONG, PaybleAmt CURRENCY, AdvSalary CURRENCY,
  AbsentDed CURRENCY, ptID LONG, NetTotal CURRENCY);
CREATE TABLE ProfessionalTax (ptID LONG PRIMARY KEY, StartAmount CURRENCY, EndAmount CURRENCY, MaxAmount CURRENCY, PTPerMonth CURRENCY);
CREATE TABLE StaffPaymentTable (PayID LONG PRIMARY KEY, TrainerID LONG, PaymentDate DATETIME, TotalAmount LONG, TDS TEXT(50), NetPayment LONG,
  Cheque YESNO, ChequeNo TEXT(50), BankName TEXT(255), BankAddress TEXT(255), Remarks TEXT(255), ChequeDate DATETIME);
CREATE TABLE PaymentBatchWise (ID LONG PRIMARY KEY, PayID LONG, TrainerID LONG, BatchID LONG, PaymentType LONG, Amount CURRENCY, Months LONG, Years LONG);
CREATE TABLE PaymentTypeWise_Fixed (TrainerSalID LONG PRIMARY KEY, TrainerID LONG, Months LONG, Years LONG, PaybleAmt CURRENCY,
  AdvSalary CURRENCY, AbsentDed CURRENCY, PT CURRENCY, PF CURRENCY, ESIC CURRENCY, MobileExp CURRENCY, NetTotal CURRENCY, PayID LONG,
  PayBatchWiseID LONG);
CREATE TABLE PaymentTypeWise_Hourly (ID LONG PRIMARY KEY, TrainerID LONG, PayBatchWiseID LONG, Months LONG, Years LONG, TotalDuration DOUBLE,
  HourlyPayment CURRENCY, NetSalary CURRENCY);
CREATE TABLE PaymentTypeWise_PerStudPerMonth (ID LONG PRIMARY KEY, TrainerID LONG, PayBatchWiseID LONG, BatchStudents LONG, Months LONG,
  Years LONG, PerMonthAmount CURRENCY, NetPayment CURRENCY);
CREATE TABLE PaymentTypeWise_Course (ID LONG PRIMARY KEY, TrainerID LONG, PayBatchWiseID LONG, PaymentDate DATETIME, SubID LONG,
  AdvancePayment CURRENCY);
CREATE TABLE PaymentTypeWise_SalarySlab (ID LONG PRIMARY KEY, TrainerID LONG, PayBatchWiseID LONG, NoOfStud LONG, Months LONG, Years LONG,
  SlabAmount CURRENCY, NetAmount CURRENCY);
CREATE TABLE PaymentTypeWise_FixedPlusComm (ID LONG PRIMARY KEY, TrainerID LONG, PayBatchWiseID LONG, BatchID LONG, Months LONG, Years LONG,
  FixedAmount CURRENCY, FeesCollected CURRENCY, Commission CURRENCY, NetPayment CURRENCY);

-- Expenses and materials
CREATE TABLE ExpenseTypes (ID LONG PRIMARY KEY, Type TEXT(100));
CREATE TABLE Expenses (ID COUNTER PRIMARY KEY, ExpenseTypeID LONG, Amount CURRENCY, ExpenseDate DATETIME, UserID LONG, Remarks TEXT(255));
CREATE TABLE IssueMaterial (ID LONG PRIMARY KEY, [Name] TEXT(255), Details TEXT(255), Quantity LONG);
CREATE TABLE StudentIssuedMaterials (ID COUNTER PRIMARY KEY, StudID LONG, MaterialID LONG, IssueDate DATETIME, IssueBy LONG, Remarks TEXT(255),
  IssueQuantity LONG);

-- Messages and devices
CREATE TABLE SmsLog (SmsID LONG PRIMARY KEY, StudID LONG, ContactNo MEMO, Sms MEMO, SmsDateTime DATETIME, SmsType TEXT(50), SmsMode TEXT(20));
CREATE TABLE FingerPrintMachine (ID LONG PRIMARY KEY, IPAddress TEXT(50), PortNo TEXT(10), [Password] TEXT(50), Connection LONG);
CREATE TABLE Table1 (ID LONG);

-- The rows the app needs to start: the settings row, the predefined Admin role, the modules whose rights forms ask for
-- (FormID), and the administrator (user admin, password admin, kept as PasswordEncrypt.encrypt keeps it).
INSERT INTO Configuration (InstituteName, address, Phone, logo, Tax, DateFormat, FinancialYear, CurrentReceiptNo, SmsMode, SmsString,
  SmsUserID, SmsPassword, SmsSender, ComPort, BaudRate, EmailServer, EmailPortNo, EmailUserID, EmailPassword, SSL, SetBackUpReminder,
  BackupReminderDays, BckRemSetDate, StudentBirthdayReminder, StaffBirthdayReminder, EnquiryFollowupReminder, DuePaymentReminder,
  PF, ESIC, MobileExpenses, StudentDeleteStatus, CourseDeleteStatus)
  VALUES ('Institute', '', '', '', 0, 'dd/MM/yyyy', IIf(Month(Date()) >= 4, Year(Date()) & '-' & (Year(Date()) + 1), (Year(Date()) - 1) & '-' & Year(Date())),
  1, 'ServerString', '', '', '', '', 1, 9600, '', 25, '', '', False, False, 7, Now(), False, False, False, False, 0, 0, 0, False, False);
INSERT INTO Role_Master (Role_Id, Role, UserId, Status, Predefined, SetBackUpReminder, StudentBirthdayReminder, StaffBirthdayReminder,
  EnquiryFollowupReminder, DuePaymentReminder) VALUES (1, 'Admin', 1, 0, True, True, True, True, True, True);
INSERT INTO Users (UserID, UserName, Password1, admin, Role_Id) VALUES (1, 'admin', 'wqtjf', True, 1);
INSERT INTO Module_Master VALUES (2, 'Student', 'Enquiry');
INSERT INTO Module_Master VALUES (3, 'Student', 'Registration');
INSERT INTO Module_Master VALUES (7, 'Student', 'Announcement');
INSERT INTO Module_Master VALUES (9, 'Course', 'Course');
INSERT INTO Module_Master VALUES (16, 'Course', 'Batch Search');
INSERT INTO Module_Master VALUES (11, 'Staff', 'Trainer Registration');
INSERT INTO Module_Master VALUES (12, 'Staff', 'Set Trainer Salary');
INSERT INTO Module_Master VALUES (13, 'Staff', 'Trainer Salary');
INSERT INTO Module_Master VALUES (15, 'Staff', 'Trainer Attendance');
INSERT INTO Module_Master VALUES (18, 'Accounts', 'Expenses');
INSERT INTO Module_Master VALUES (23, 'Administration', 'Settings');
INSERT INTO Module_Master VALUES (25, 'Administration', 'User Management');
