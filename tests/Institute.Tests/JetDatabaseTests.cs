using System;
using System.Data;
using System.IO;
using VELLENO.Class;
using Xunit;

namespace Institute.Tests
{
    /// <summary>
    /// The institute app's database on the Jet stand-in: a fresh CIMSDB.mdb made from
    /// CIMSDB.sql, opened through the app's own DataManager connection, a student written by
    /// DataSync and read back through clsGetData with the app's Jet SQL.
    /// </summary>
    public class JetDatabaseTests : IDisposable
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), "cims-jet-" + Guid.NewGuid().ToString("N"));

        public JetDatabaseTests()
        {
            Directory.CreateDirectory(folder);
            string schema = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CIMSDB.sql");
            Assert.Equal(0, Jet.Program.Main(new[] { Path.Combine(folder, "CIMSDB.mdb"), schema }));
            ControlClass.s_getDBPath = folder;
        }

        public void Dispose()
        {
            DataManager.conn?.Close();
            Directory.Delete(folder, true);
        }

        [Fact]
        public void StudentWrittenByDataSyncIsReadBackByClsGetData()
        {
            Assert.True(DataManager.funAppDBConnection());
            DateTime dob = new DateTime(2001, 3, 15), joined = DateTime.Today;
            object[] names = { "StudID", "FName", "LName", "DOB", "JoinDate", "Reg", "StudStatus" };
            object[] values = { 1, "Asha", "Rao", dob, joined, 0, 1 };
            Assert.Equal(1, new DataSync().SaveData("StudentReg", names, values, names.Length - 1));

            clsGetData getData = new clsGetData();
            // studentEnquiry's count of enquiries, and a Jet date criterion as the follow-up reports write it
            DataTable enquiries = getData.getInfo("select * from StudentReg where Reg = 0", "StudentReg").Tables["StudentReg"];
            Assert.Single(enquiries.Rows);
            Assert.Equal("Asha", enquiries.Rows[0]["FName"]);
            Assert.Equal(dob, enquiries.Rows[0]["DOB"]);
            DataTable joinedToday = getData.getInfo("select FName & ' ' & LName AS Name, iif(StudStatus=1,'Active','Inactive') AS Status from StudentReg where DateValue(JoinDate) between #"
                + joined.ToString("MM/dd/yyyy") + "# and #" + joined.ToString("MM/dd/yyyy") + "#", "StudentReg").Tables[0];
            Assert.Equal("Asha Rao", joinedToday.Rows[0]["Name"]);
            Assert.Equal("Active", joinedToday.Rows[0]["Status"]);
        }
    }
}
