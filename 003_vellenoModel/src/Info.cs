/*
 * Enums and types for the information center: list and sort modes, comment targets, search
 * criteria, and the Info class for one notice with its status flags, counters and attachments.
 * Info is a class, so copies share one instance, unlike the struct types used elsewhere in this
 * model.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// Either a plain list (0) or a list with summaries (1).
    /// </summary>
    public enum InfoListMode : int
    {
        List = 0,
        Summary = 1,
    }

    public enum CommentTarget : int
    {
        Info = 0,
        Record = 1,
    }

public enum InfoSortMode : int
    {
        PublishTime = 0,
        ClickTimes = 1,
        LastCommentTime = 2,
        CommentCount = 3,
        EditTime = 4,
    }

    /// <summary>
    /// Search criteria are held as a value type; StartTime and EndTime are nullable, so either
    /// bound may be absent, and LimitPublishTime is a separate flag.
    /// </summary>
    public struct InfoSearchSetting
    {
        public string Keyword;
        public string Category;
        public string Author;
        public bool InTitleOnly;
        public bool InPrivate;
        public bool LimitPublishTime;
        public DateTime? StartTime, EndTime;
    }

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

        public DateTime PublishTime { get; set; }

        /// <summary> 最后修改的时间，没有修改过时为空 </summary>
        public DateTime? LastModified { get; set; }

        /// <summary> 浏览次数 </summary>
        public int ClickTimes { get; set; }

        public int CommentCount { get; set; }

        /// <summary> 当前用户尚未阅读 </summary>
        public bool IsNew { get; set; }

        /// <summary>
        /// 附件：保存的文件名和原文件名
        /// </summary>
        public Dictionary<string, string> Attachments { get; set; }

        /// <summary>
        /// Alias for Content with no storage of its own; reading or writing either one affects the
        /// other.
        /// </summary>
        public string Value
        {
            get { return Content; }
            set { Content = value; }
        }
    }
}
