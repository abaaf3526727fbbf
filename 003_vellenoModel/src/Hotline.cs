/*
 * Serializable settings bag for a hotline integration that groups registration and licence state
 * with template, phone, history and role strings. The constructor starts it disabled and
 * unlicensed, with every string set to null, and nothing in the class checks or links these
 * values.
 */
using System;

namespace velleno.Model
{
	[Serializable]
	public class Hotline
	{
		#region 属性

		public bool Enabled
		{
			get;
			set;
		}

		public string RegCode
		{
			get;
			set;
		}

		public bool LicenseValid
		{
			get;
			set;
		}

		public string CustomerTemplet
		{
			get;
			set;
		}

		public string CustomerPhone
		{
			get;
			set;
		}

		public string HistoryTemplet
		{
			get;
			set;
		}

		public string HistoryPhone
		{
			get;
			set;
		}

		public string HistoryRecord
		{
			get;
			set;
		}

		public string OperaRole
		{
			get;
			set;
		}

		#endregion

		public Hotline()
		{
			Enabled = false;
			RegCode = null;
			LicenseValid = false;
			CustomerTemplet = null;
			CustomerPhone = null;
			HistoryTemplet = null;
			HistoryPhone = null;
			HistoryRecord = null;
			OperaRole = null;
		}
	}

}
