using System.Windows.Forms;
using VELLENO.GateWay;
using VELLENO.Class;
using VELLENO.UserComponents;
using System.Security.Cryptography;

namespace VELLENO.Forms
{
	public partial class studentEnquiry : Form
	{
		/// <summary>
		/// These are static, so every studentEnquiry instance shares one set of values; the _M
		/// fields hold a separate fee, tax and total set.
		/// </summary>
		public static int m_studentid = 0;
		public static int ID = 0;

		public static float totalamt = 0;
		public static int fees = 0;
		public static float tax = 0;

		public static float totalamt_M = 0;
		public static int fees_M = 0;
		public static float tax_M = 0;
	}
}
