/*
 * Pairs the column that shared files sort by with a direction, using the ASP.NET WebForms
 * SortDirection enum.
 */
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
        /// A sort built this way is ascending, because Ascending is SortDirection's zero value.
        /// </summary>
        public FileSort()
        {
        }

        public FileSort(FileSortBy sortAccording, SortDirection sortDirection)
        {
            SortAccording = sortAccording;
            SortDirection = sortDirection;
        }

        /// <summary>
        /// 排序的列（名称即表 Files 的列名）
        /// </summary>
        public FileSortBy SortAccording { get; set; }

        public SortDirection SortDirection { get; set; }
    }
}
