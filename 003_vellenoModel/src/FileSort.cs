using System;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 共享文件的排序
    /// </summary>
    [Serializable]
    public class FileSort
    {
        /// <summary>
        /// 排序的列
        /// </summary>
        public string SortAccording { get; set; }

        public SortDirection SortDirection { get; set; }
    }
}
