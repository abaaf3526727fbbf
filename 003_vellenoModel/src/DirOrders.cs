/*
 * Keeps sort settings per directory, keyed by directory ID. Callers can set, look up or remove a
 * setting, and a lookup for an unknown directory falls back to a default.
 */
using System;
using System.Collections.Generic;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    [Serializable]
    public class DirOrders
    {
        private Dictionary<int, SortSetting> SortSettings;

        public DirOrders()
        {
            this.SortSettings = new Dictionary<int, SortSetting>();
        }

        public bool HasSetting(int dirId)
        {
            return this.SortSettings.ContainsKey(dirId);
        }

        public SortSetting GetOrders(int dirId)
        {
            SortSetting setting;
            // A missing ID yields a new setting built from LastModified, null and Ascending. That
            // setting is not stored, so HasSetting still reports false afterwards.
            if (!this.SortSettings.TryGetValue(dirId, out setting))
            {
                setting = new SortSetting(SortAccording.LastModified, null, SortDirection.Ascending);
            }
            return setting;
        }

        public void SetOrders(int dirId, SortSetting sort)
        {
            this.SortSettings[dirId] = sort;
        }

        public bool RemoveOrders(int dirId)
        {
            return this.SortSettings.Remove(dirId);
        }
    }
}
