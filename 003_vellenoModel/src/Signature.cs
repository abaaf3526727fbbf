/*
 * Stores a handwritten SVG signature in a compact form. The Data setter shrinks the markup by
 * swapping fixed path fragments for single characters and then compressing it, and ToPhoto and
 * ParseSign undo both steps. ToStoreFormat appends a salted MD5 over user, time, IP and data so
 * the string constructor can detect changes.
 */
using System;
using System.Net;
using System.Text.RegularExpressions;
using System.Collections.Generic;

namespace velleno.Model
{
	public class SignRule
	{
		public bool Editable;

		public SignRule(bool editable)
		{
			this.Editable = editable;
		}
	}

	public class Signature
	{
		/// <summary>
		/// Each value is replaced by its one-character key before zipping, and expanded back after
		/// unzipping.
		/// </summary>
		private static readonly Dictionary<string, string> HtmlParts = new Dictionary<string, string>()
		{
			{"$", "<path d=\""},
			{"@", "\" stroke=\"black\" fill=\"none\" stroke-linecap=\"round\"></path>"},
			{"#", "\" stroke-width=\""},
		};

		private string _signature;

		public string Data
		{
			get {
				return _signature;
			}
			set {
				if (string.IsNullOrEmpty(value))
				{
					_signature = null;
					return;	
				}
				_signature = value.Trim(); 
				if (!_signature.StartsWith("<svg", StringComparison.OrdinalIgnoreCase))
				{
					// Only input that begins with <svg after trimming is accepted, compared
					// without regard to case.
					throw new Exception("签名数据无效！");
				}
				// rename title attributes
				_signature = Regex.Replace(_signature, @"\s+title=", " oldtitle=", RegexOptions.IgnoreCase);
				// replace HtmlParts
				foreach (var kv in HtmlParts) {
					_signature = _signature.Replace(kv.Value, kv.Key);
				}
				// compress
				_signature = TextZipper.Zip(_signature);
			}
		}

		public string User { get; set; }

		public DateTime Time { get; set; }

		public string IP { get; set; }

		public Signature()
		{
			this.Data = null;
			this.User = null;
			this.Time = DateTime.Now;
			this.IP = null;
		}

		public Signature(string signature, string user, string ip, DateTime time)
		{
			this.Data = signature;
			this.User = user;
			this.IP = ip;
			this.Time = time;
		}

		public Signature(string stored)
		{
			if (string.IsNullOrEmpty(stored))
			{
				this.Data = null;
				this.User = null;
				this.IP = null;
				this.Time = DateTime.Now;
				return;
			}
			string[] parts = stored.Split('|');
			// A User or IP containing '|' yields more than five parts and is rejected here.
			if (parts.Length == 5)
			{
				this.User = parts[0];
				this.Time = DateTime.Parse(parts[1]);
				this.IP = parts[2];
				// Assigned directly rather than through Data, because the stored part is already
				// compressed.
				this._signature = parts[3];
				// Rebuilding the string from the parsed fields and comparing it with the input
				// catches any edited field or hash.
				if (this.ToStoreFormat() != stored) {
					throw new Exception("签名数据无效，可能已被篡改！");
				}
			}
			else
			{
				throw new Exception("签名字符串格式无效！");
			}
		}

		public string ToPhoto()
		{
			if (string.IsNullOrEmpty(_signature)) { return null; }
			string signature = TextZipper.UnZip(_signature);
			foreach (var kv in HtmlParts) {
				signature = signature.Replace(kv.Key, kv.Value);
			}
			int at = signature.IndexOf("<svg ", StringComparison.OrdinalIgnoreCase);
			if (at > -1)
			{
				// Inserting at at + 4 places the attributes right after <svg, so <svg width=…
				// becomes <svg class="signature" title="…" width=…, with the user HTML-encoded.
				signature = signature.Insert(at + 4, string.Format(" class=\"signature\" title=\"{0}，{1}\"", WebUtility.HtmlEncode(User), Time.ToString("yyyy-MM-dd HH:mm:ss")));
			}
			return signature;
		}

		public static string ParseSign(string code)
		{
			if (string.IsNullOrEmpty(code)) { return null; }
			string signature = TextZipper.UnZip(code);
			foreach (var kv in HtmlParts) {
				signature = signature.Replace(kv.Key, kv.Value);
			}
			return signature;
		}

		public string ToStoreFormat()
		{
			if (string.IsNullOrEmpty(_signature)) { return null; }
			string text = string.Format("{0}|{1}|{2}|{3}", User, Time.ToString("yyyy-MM-dd HH:mm:ss"), IP, _signature);
			return text + "|" + Util.MD5(text + "SIGNATURE_SALT_PLACEHOLDER", true);
		}
	}
}
