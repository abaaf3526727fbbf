/*
 * Keeps one file sort per directory ID and falls back to a default sort when none is stored.
 */
using System;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 用户对各目录中文件的排序，以目录ID为键，保存在用户配置中
    /// </summary>
    [Serializable]
    public class FileOrders
    {
        public FileOrders()
        {
            Orders = new SerializableDictionary<int, FileSort>();
        }

        public SerializableDictionary<int, FileSort> Orders { get; set; }

        /// <summary>
        /// 目录的排序，未设置时按创建时间降序
        /// </summary>
        public FileSort GetOrders(int dirId)
        {
            FileSort s;
            if (Orders != null && Orders.TryGetValue(dirId, out s)) return s;
            // The default is a new object on each call and is never stored, so it persists only if
            // passed to SetOrders.
            return new FileSort(FileSortBy.CreateTime, SortDirection.Descending);
        }

        public void SetOrders(int dirId, FileSort sort)
        {
            // Replaces any sort already kept for that directory.
            Orders[dirId] = sort;
        }
    }
}
