/*
 * One comment on a notice, a struct of auto-properties. In a default value Time is
 * DateTime.MinValue, LastModified is null and Audited is false.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 公告信息的一条评论（表 InfoComment）
    /// </summary>
    [Serializable]
    public struct InfoComment
    {
        public int ID { get; set; }
        public int InfoID { get; set; }
        public string UserName { get; set; }
        public string Content { get; set; }
        public DateTime Time { get; set; }
        /// <summary> 最后修改的时间，没有修改过时为空 </summary>
        public DateTime? LastModified { get; set; }
        /// <summary> 已通过审核 </summary>
        public bool Audited { get; set; }
    }
}
