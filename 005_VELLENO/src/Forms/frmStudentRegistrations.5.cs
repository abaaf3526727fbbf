using System.Windows.Forms;
using System.Data.SqlClient;
using System.Drawing.Printing;
using System.Net.Mail;

namespace VELLENO.Forms
{
	public partial class frmStudentRegistrations: Form
	{
		/// <summary>
		/// Static fields are shared by every instance of this form and keep their values until
		/// reassigned.
		/// </summary>
		public static int m_studentid = 0;
		public static int ID = 0;
		public static float totalamt = 0;
		public static int fees = 0;
		public static float tax = 0;
		/// <summary>
		/// The _M set is stored separately from fees, tax and totalamt.
		/// </summary>
		public static float totalamt_M = 0;
		public static int fees_M = 0;
		public static float tax_M = 0;
	}
}
