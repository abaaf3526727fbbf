/*
 * Carries the criteria of an advanced search: a keyword and its operator, plus optional limits to
 * a directory, a template, a field and a modification time, each switched on by its own flag.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 高级搜索的设置
    /// </summary>
    [Serializable]
    public class SearchSetting
    {
        public string KeyWord { get; set; }

        public CondOperator CondOperator { get; set; }

        /// <summary>
        /// 限定目录
        /// </summary>
        public bool RestrictDir { get; set; }

        public int DirId { get; set; }

        /// <summary>
        /// 包括所有下级目录
        /// </summary>
        public bool InAllLowerDir { get; set; }

        public bool RestrictTemplet { get; set; }

        public int TempletId { get; set; }

        public bool RestrictField { get; set; }

        public string FieldName { get; set; }

        public bool RestrictLastModified { get; set; }

        public DateTime? StartTime { get; set; }

        public DateTime? EndTime { get; set; }

        public SearchSetting Clone()
        {
            // A shallow copy through MemberwiseClone; assigning properties on the clone leaves the
            // original's values as they were.
            return (SearchSetting)MemberwiseClone();
        }
    }
}
