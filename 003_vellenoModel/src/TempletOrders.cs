/*
 * Keeps one SortSetting per template folder ID in a serializable dictionary; SetOrders and
 * RemoveOrders change it, Exists checks it, and GetOrders falls back to a default sort.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 各模板文件夹中模板的排序，以文件夹ID为键
    /// </summary>
    [Serializable]
    public class TempletOrders
    {
        public TempletOrders()
        {
            Orders = new SerializableDictionary<int, SortSetting>();
        }

        public SerializableDictionary<int, SortSetting> Orders { get; set; }

        /// <summary>
        /// Stores sort under folderId through the indexer; like RemoveOrders it needs Orders to be
        /// non-null, unlike the read methods.
        /// </summary>
        public void SetOrders(int folderId, SortSetting sort)
        {
            Orders[folderId] = sort;
        }

        public void RemoveOrders(int folderId)
        {
            Orders.Remove(folderId);
        }

        public bool Exists(int folderId)
        {
            return Orders != null && Orders.ContainsKey(folderId);
        }

        /// <summary>
        /// 文件夹的排序，未设置时按默认位置排序
        /// </summary>
        public SortSetting GetOrders(int folderId)
        {
            SortSetting s;
            // The stored instance itself is returned, so editing it changes the saved order.
            if (Orders != null && Orders.TryGetValue(folderId, out s)) return s;
            // Example: folder 5 with no entry gets a new DefaultPosition, ascending setting with a
            // null expression, created fresh on each call.
            return new SortSetting(SortAccording.DefaultPosition, null, System.Web.UI.WebControls.SortDirection.Ascending);
        }
    }
}
