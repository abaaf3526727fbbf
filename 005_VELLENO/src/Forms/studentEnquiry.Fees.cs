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
		/// The student and fee values of this form; the _M fields hold a separate fee, tax and
		/// total set.
		/// </summary>
		public int m_studentid = 0;
		public int ID = 0;

		public float totalamt = 0;
		public int fees = 0;
		public float tax = 0;

		public float totalamt_M = 0;
		public int fees_M = 0;
		public float tax_M = 0;
	}
}
