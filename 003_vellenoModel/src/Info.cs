using System;

namespace velleno.Model
{
    /// <summary>
    /// 信息中心的公告信息（表 Info）
    /// </summary>
    [Serializable]
    public class Info
    {
        public int ID { get; set; }
        public string Title { get; set; }
        public string Category { get; set; }
        public string Summary { get; set; }
        public string Tags { get; set; }
        public string Content { get; set; }
        public string Author { get; set; }
        public int SecLevel { get; set; }
        public bool AllowComment { get; set; }
        public bool AtTop { get; set; }
        /// <summary> 已审核 </summary>
        public bool Audited { get; set; }
        /// <summary> 已锁定，不能再修改 </summary>
        public bool Locked { get; set; }
        /// <summary> 已发布 </summary>
        public bool Status { get; set; }

        public string Value
        {
            get { return Content; }
            set { Content = value; }
        }
    }
}
