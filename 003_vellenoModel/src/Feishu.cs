/*
 * Holds Feishu app credentials keyed by a generated ID and tracks which one is the default. Adding
 * the first app makes it the default. Deleting the default falls back to whichever entry the
 * dictionary enumerates first, or to null when no apps remain.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace velleno.Model
{
	[Serializable]
	public class Feishu
	{
		public bool Enabled { get; set; }

		public Dictionary<string, FeishuApp> Apps { get; set; }

		public string DefaultApp { get; set; }

		public void AddApp(string appid, string name, string secret)
		{
			FeishuApp fa = new FeishuApp(appid, name, secret);
			// Dictionary.Add throws if the generated ID is already a key.
			Apps.Add(fa.ID, fa);
			if (Apps.Count == 1)
			{
				DefaultApp = fa.ID;
			}
		}

		public void DelApp(string id)
		{
			Apps.Remove(id);
			if (DefaultApp == id)
			{
				DefaultApp = Apps.FirstOrDefault().Key;
			}
		}

		public FeishuApp getApp(string id)
		{
			FeishuApp fa;
			if (!string.IsNullOrEmpty(id) && Apps.TryGetValue(id, out fa))
			{
				return fa;
			}
			return null;
		}

		public FeishuApp getDefaultApp()
		{
			FeishuApp fa;
			if (!string.IsNullOrEmpty(DefaultApp) && Apps.TryGetValue(DefaultApp, out fa))
			{
				return fa;
			}
			// An unset or stale DefaultApp still yields an app when any exist; an empty dictionary
			// yields null.
			return Apps.FirstOrDefault().Value;
		}

		public Feishu()
		{
			Enabled = false;
			Apps = new Dictionary<string, FeishuApp>();
			DefaultApp = null;
		}
	}

	[Serializable]
	public class FeishuApp
	{
		public string ID { get; set; }

		public string AppID { get; set; }

		[System.Xml.Serialization.XmlIgnore]
		public string ClientID { get { return AppID; } set { AppID = value; } }

		public string Name { get; set; }

		public string Secret { get; set; }

		public FeishuApp(string appid, string name, string secret)
		{
			ID = "fs_" + Util.RanCode(3).ToLower();
			AppID = appid;
			Name = name;
			Secret = secret;
		}
	}

}
