using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Forms;
using Xunit;

namespace Institute.Tests
{
    /// <summary>The payment form and the payment reports, as the user opens them.</summary>
    public class FormTests : Institute
    {
        public FormTests()
        {
            Assert.True(SignIn("admin", "admin"));
            Assert.Equal(1, Sync.SaveData("Course", new object[] { "CourseID", "Name", "Fees", "MonthlyFees", "IsCourseLevel" }, new object[] { 1, "Computer", 6000, 0, false }, 4));
            Assert.Equal(1, Sync.SaveData("SubjectCourse", new object[] { "CourseID", "Name", "Fees", "Course", "MonthlyFees" }, new object[] { 10, "Tally", 6000, 1, 0 }, 4));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID" }, new object[] { 3, "Morning", 10 }, 2));
        }

        [Fact]
        public void I7_ThePaymentFormOpensOnTheStudentTheRegistrationHandsIt()
        {
            Assert.Equal(1, Sync.SaveData("StudentReg", new object[] { "StudID", "FName", "LName", "Reg", "StudStatus", "RegistrationNumber" }, new object[] { 1, "Nina", "Das", 1, 1, "0001001" }, 5));
            Assert.Equal(1, Sync.SaveData("StudentSubject", new object[] { "StudID", "CourseID" }, new object[] { 1, 10 }, 1));
            Assert.Equal(1, Sync.SaveData("StudentCourse", new object[] { "StudID", "CourseID" }, new object[] { 1, 1 }, 1));
            frmPayment.m_Studid = 1;
            using (frmPayment frm = new frmPayment())
            {
                frm.Show();
                Assert.Equal("1", ((ComboBox)Field(frm, "ddlStudName")).SelectedValue);
                ComboBox subjects = (ComboBox)Field(frm, "cmbCourseName");
                subjects.SelectedIndex = 1;
                Assert.Equal("6000", ((Control)Field(frm, "txtCourseFee")).Text);
            }
        }

        [Fact]
        public void I8_TheOutstandingAndRefundReportsListTheirStudentsByRegistrationNumber()
        {
            Assert.Equal(1, Sync.SaveData("StudentReg", new object[] { "StudID", "FName", "LName", "Reg", "StudStatus", "RegistrationNumber" }, new object[] { 1, "Om", "Pal", 1, 1, "0001002" }, 5));
            Assert.Equal(1, Sync.SaveData("StudentBatch", new object[] { "nBatchID", "nStudentID", "nStatus" }, new object[] { 3, 1, 0 }, 2));
            Assert.Equal(1, Sync.SaveData("PaymentDetails", new object[] { "PayID", "StudID", "CourseID", "BatchID", "MultipleCourseIds" }, new object[] { 1, 1, 10, 3, false }, 4));
            Assert.Equal(1, Sync.SaveData("InstallmentDetails", new object[] { "InstID", "PayID", "StudID", "StudPay", "InstallmentAmount", "InstalmentNo", "InstallmentDate" },
                new object[] { 1, 1, 1, 0, 3000, 1, DateTime.Now.Date.AddDays(-1) }, 6));
            using (BatchWiseOutstanding frm = new BatchWiseOutstanding())
            {
                frm.Show();
                ((ComboBox)Field(frm, "ddlBat")).SelectedIndex = 1;   // active students only, as the form opens
                Call(frm, "viewOutStandingBath_Click", frm, EventArgs.Empty);
                DataGridView grid = (DataGridView)Field(frm, "dgvOutstanding");
                Assert.Equal("0001002", grid.Rows.Cast<DataGridViewRow>().Single(r => !r.IsNewRow).Cells["RegistrationNumber"].Value);
            }
            Sync.Myquery("INSERT INTO Refund (StudID, RefundAmount, RefundDate) VALUES (1, 500, ?)", DateTime.Now.Date);
            using (DateWiseRefund frm = new DateWiseRefund())
            {
                frm.Show();
                Call(frm, "btnView_Click", frm, EventArgs.Empty);
                DataTable refunds = (DataTable)((DataGridView)Field(frm, "grdReport")).DataSource;
                Assert.Equal("0001002", refunds.Rows.Cast<DataRow>().Single()["Reg. No."]);
            }
        }
    }
}
