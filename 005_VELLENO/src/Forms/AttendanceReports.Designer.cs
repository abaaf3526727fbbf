namespace VELLENO.Forms
{
    partial class AttendanceReports
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gbStudent = new System.Windows.Forms.GroupBox();
            this.rdbBlankAttendanceSheet = new System.Windows.Forms.RadioButton();
            this.rdbMontlyAttReport = new System.Windows.Forms.RadioButton();
            this.rdbAttSheetRollNo = new System.Windows.Forms.RadioButton();
            this.rdMonthly = new System.Windows.Forms.RadioButton();
            this.rdbStudentList = new System.Windows.Forms.RadioButton();
            this.rdbStudentAttendanceDatewise = new System.Windows.Forms.RadioButton();
            this.comButton3 = new VELLENO.UserComponents.ComButton(this.components);
            this.btnGo = new VELLENO.UserComponents.ComButton(this.components);
            this.rdDatewise = new System.Windows.Forms.RadioButton();
            this.rdBatchWise = new System.Windows.Forms.RadioButton();
            this.grpbStaffAttRpt = new System.Windows.Forms.GroupBox();
            this.rdbStaffAttendanceDatewise = new System.Windows.Forms.RadioButton();
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.rdbStaffDatewise = new System.Windows.Forms.RadioButton();
            this.gbStudent.SuspendLayout();
            this.grpbStaffAttRpt.SuspendLayout();
            this.SuspendLayout();
            // 
            // gbStudent
            // 
            this.gbStudent.Controls.Add(this.rdbBlankAttendanceSheet);
            this.gbStudent.Controls.Add(this.rdbMontlyAttReport);
            this.gbStudent.Controls.Add(this.rdbAttSheetRollNo);
            this.gbStudent.Controls.Add(this.rdMonthly);
            this.gbStudent.Controls.Add(this.rdbStudentList);
            this.gbStudent.Controls.Add(this.rdbStudentAttendanceDatewise);
            this.gbStudent.Controls.Add(this.comButton3);
            this.gbStudent.Controls.Add(this.btnGo);
            this.gbStudent.Controls.Add(this.rdDatewise);
            this.gbStudent.Controls.Add(this.rdBatchWise);
            this.gbStudent.Location = new System.Drawing.Point(42, 29);
            this.gbStudent.Name = "gbStudent";
            this.gbStudent.Size = new System.Drawing.Size(307, 249);
            this.gbStudent.TabIndex = 9;
            this.gbStudent.TabStop = false;
            this.gbStudent.Text = "Student Attendance Reports";
            // 
            // rdbBlankAttendanceSheet
            // 
            this.rdbBlankAttendanceSheet.AutoSize = true;
            this.rdbBlankAttendanceSheet.Location = new System.Drawing.Point(44, 142);
            this.rdbBlankAttendanceSheet.Name = "rdbBlankAttendanceSheet";
            this.rdbBlankAttendanceSheet.Size = new System.Drawing.Size(141, 17);
            this.rdbBlankAttendanceSheet.TabIndex = 10;
            this.rdbBlankAttendanceSheet.TabStop = true;
            this.rdbBlankAttendanceSheet.Text = "Blank Attendance Sheet";
            this.rdbBlankAttendanceSheet.UseVisualStyleBackColor = true;
            // 
            // rdbMontlyAttReport
            // 
            this.rdbMontlyAttReport.AutoSize = true;
            this.rdbMontlyAttReport.Location = new System.Drawing.Point(44, 164);
            this.rdbMontlyAttReport.Name = "rdbMontlyAttReport";
            this.rdbMontlyAttReport.Size = new System.Drawing.Size(155, 17);
            this.rdbMontlyAttReport.TabIndex = 9;
            this.rdbMontlyAttReport.TabStop = true;
            this.rdbMontlyAttReport.Text = "Monthly Attendance Report";
            this.rdbMontlyAttReport.UseVisualStyleBackColor = true;
            // 
            // rdbAttSheetRollNo
            // 
            this.rdbAttSheetRollNo.AutoSize = true;
            this.rdbAttSheetRollNo.Location = new System.Drawing.Point(44, 120);
            this.rdbAttSheetRollNo.Name = "rdbAttSheetRollNo";
            this.rdbAttSheetRollNo.Size = new System.Drawing.Size(260, 17);
            this.rdbAttSheetRollNo.TabIndex = 8;
            this.rdbAttSheetRollNo.TabStop = true;
            this.rdbAttSheetRollNo.Text = "Blank Monthly Attendance Sheet (Reg. No. Wise)";
            this.rdbAttSheetRollNo.UseVisualStyleBackColor = true;
            // 
            // rdMonthly
            // 
            this.rdMonthly.AutoSize = true;
            this.rdMonthly.Location = new System.Drawing.Point(44, 98);
            this.rdMonthly.Name = "rdMonthly";
            this.rdMonthly.Size = new System.Drawing.Size(245, 17);
            this.rdMonthly.TabIndex = 2;
            this.rdMonthly.TabStop = true;
            this.rdMonthly.Text = "Blank Monthly Attendance Sheet (Name Wise)";
            this.rdMonthly.UseVisualStyleBackColor = true;
            // 
            // rdbStudentList
            // 
            this.rdbStudentList.AutoSize = true;
            this.rdbStudentList.Location = new System.Drawing.Point(44, 186);
            this.rdbStudentList.Name = "rdbStudentList";
            this.rdbStudentList.Size = new System.Drawing.Size(81, 17);
            this.rdbStudentList.TabIndex = 6;
            this.rdbStudentList.TabStop = true;
            this.rdbStudentList.Text = "Student List";
            this.rdbStudentList.UseVisualStyleBackColor = true;
            this.rdbStudentList.Visible = false;
            // 
            // rdbStudentAttendanceDatewise
            // 
            this.rdbStudentAttendanceDatewise.AutoSize = true;
            this.rdbStudentAttendanceDatewise.Location = new System.Drawing.Point(44, 76);
            this.rdbStudentAttendanceDatewise.Name = "rdbStudentAttendanceDatewise";
            this.rdbStudentAttendanceDatewise.Size = new System.Drawing.Size(149, 17);
            this.rdbStudentAttendanceDatewise.TabIndex = 5;
            this.rdbStudentAttendanceDatewise.TabStop = true;
            this.rdbStudentAttendanceDatewise.Text = "Student attendance report";
            this.rdbStudentAttendanceDatewise.UseVisualStyleBackColor = true;
            // 
            // comButton3
            // 
            this.comButton3.BackColor = System.Drawing.Color.Transparent;
            this.comButton3.Location = new System.Drawing.Point(117, 216);
            this.comButton3.Name = "comButton3";
            this.comButton3.Size = new System.Drawing.Size(49, 20);
            this.comButton3.TabIndex = 4;
            this.comButton3.Text = "Close";
            this.comButton3.UseVisualStyleBackColor = false;
            this.comButton3.Click += new System.EventHandler(this.comButton3_Click);
            // 
            // btnGo
            // 
            this.btnGo.BackColor = System.Drawing.Color.Transparent;
            this.btnGo.Location = new System.Drawing.Point(46, 216);
            this.btnGo.Name = "btnGo";
            this.btnGo.Size = new System.Drawing.Size(44, 20);
            this.btnGo.TabIndex = 3;
            this.btnGo.Text = "Go";
            this.btnGo.UseVisualStyleBackColor = false;
            this.btnGo.Click += new System.EventHandler(this.btnGo_Click);
            // 
            // rdDatewise
            // 
            this.rdDatewise.AutoSize = true;
            this.rdDatewise.Location = new System.Drawing.Point(44, 54);
            this.rdDatewise.Name = "rdDatewise";
            this.rdDatewise.Size = new System.Drawing.Size(168, 17);
            this.rdDatewise.TabIndex = 1;
            this.rdDatewise.TabStop = true;
            this.rdDatewise.Text = "Date Wise Attendance Report";
            this.rdDatewise.UseVisualStyleBackColor = true;
            // 
            // rdBatchWise
            // 
            this.rdBatchWise.AutoSize = true;
            this.rdBatchWise.Location = new System.Drawing.Point(44, 32);
            this.rdBatchWise.Name = "rdBatchWise";
            this.rdBatchWise.Size = new System.Drawing.Size(173, 17);
            this.rdBatchWise.TabIndex = 0;
            this.rdBatchWise.TabStop = true;
            this.rdBatchWise.Text = "Batch Wise Attendance Report";
            this.rdBatchWise.UseVisualStyleBackColor = true;
            // 
            // grpbStaffAttRpt
            // 
            this.grpbStaffAttRpt.Controls.Add(this.rdbStaffAttendanceDatewise);
            this.grpbStaffAttRpt.Controls.Add(this.comButton1);
            this.grpbStaffAttRpt.Controls.Add(this.comButton2);
            this.grpbStaffAttRpt.Controls.Add(this.rdbStaffDatewise);
            this.grpbStaffAttRpt.Location = new System.Drawing.Point(41, 284);
            this.grpbStaffAttRpt.Name = "grpbStaffAttRpt";
            this.grpbStaffAttRpt.Size = new System.Drawing.Size(307, 114);
            this.grpbStaffAttRpt.TabIndex = 10;
            this.grpbStaffAttRpt.TabStop = false;
            this.grpbStaffAttRpt.Text = "Staff Attendance Reports";
            // 
            // rdbStaffAttendanceDatewise
            // 
            this.rdbStaffAttendanceDatewise.AutoSize = true;
            this.rdbStaffAttendanceDatewise.Location = new System.Drawing.Point(47, 51);
            this.rdbStaffAttendanceDatewise.Name = "rdbStaffAttendanceDatewise";
            this.rdbStaffAttendanceDatewise.Size = new System.Drawing.Size(140, 17);
            this.rdbStaffAttendanceDatewise.TabIndex = 5;
            this.rdbStaffAttendanceDatewise.TabStop = true;
            this.rdbStaffAttendanceDatewise.Text = "Staff Attendance Report";
            this.rdbStaffAttendanceDatewise.UseVisualStyleBackColor = true;
            // 
            // comButton1
            // 
            this.comButton1.BackColor = System.Drawing.Color.Transparent;
            this.comButton1.Location = new System.Drawing.Point(117, 79);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(49, 20);
            this.comButton1.TabIndex = 4;
            this.comButton1.Text = "Close";
            this.comButton1.UseVisualStyleBackColor = false;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(46, 79);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(44, 20);
            this.comButton2.TabIndex = 3;
            this.comButton2.Text = "Go";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // rdbStaffDatewise
            // 
            this.rdbStaffDatewise.AutoSize = true;
            this.rdbStaffDatewise.Location = new System.Drawing.Point(47, 28);
            this.rdbStaffDatewise.Name = "rdbStaffDatewise";
            this.rdbStaffDatewise.Size = new System.Drawing.Size(168, 17);
            this.rdbStaffDatewise.TabIndex = 1;
            this.rdbStaffDatewise.TabStop = true;
            this.rdbStaffDatewise.Text = "Date Wise Attendance Report";
            this.rdbStaffDatewise.UseVisualStyleBackColor = true;
            // 
            // AttendanceReports
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.grpbStaffAttRpt);
            this.Controls.Add(this.gbStudent);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "AttendanceReports";
            this.Text = "AttendanceReports";
            this.Load += new System.EventHandler(this.AttendanceReports_Load);
            this.Resize += new System.EventHandler(this.AttendanceReports_Resize);
            this.gbStudent.ResumeLayout(false);
            this.gbStudent.PerformLayout();
            this.grpbStaffAttRpt.ResumeLayout(false);
            this.grpbStaffAttRpt.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox gbStudent;
        private VELLENO.UserComponents.ComButton btnGo;
        private System.Windows.Forms.RadioButton rdMonthly;
        private System.Windows.Forms.RadioButton rdDatewise;
        private System.Windows.Forms.RadioButton rdBatchWise;
        private VELLENO.UserComponents.ComButton comButton3;
        private System.Windows.Forms.RadioButton rdbStudentAttendanceDatewise;
        private System.Windows.Forms.RadioButton rdbStudentList;
        private System.Windows.Forms.RadioButton rdbAttSheetRollNo;
        private System.Windows.Forms.RadioButton rdbMontlyAttReport;
        private System.Windows.Forms.GroupBox grpbStaffAttRpt;
        private System.Windows.Forms.RadioButton rdbStaffAttendanceDatewise;
        private VELLENO.UserComponents.ComButton comButton1;
        private VELLENO.UserComponents.ComButton comButton2;
        private System.Windows.Forms.RadioButton rdbStaffDatewise;
        private System.Windows.Forms.RadioButton rdbBlankAttendanceSheet;
    }
}
