/*
 * Serializable comment settings, per-user read, write and admin permissions, and the data of one
 * comment. The Comment struct exposes its edit time under two property names.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public struct CommentSetting
    {
        public bool Enabled;
        public bool AllowSelfAdmin;
        public bool AllowAuthorAdmin;
    }
    
    [Serializable]
    public struct CommentPower
    {
        public bool Read;
        public bool Write;
        public bool Admin;
    }

    /// <summary>
    /// 记录或信息的一条评论（表 Comments）
    /// </summary>
    [Serializable]
    public struct Comment
    {
        /// <summary>
        /// Sets every auto-property, including a nullable edit time that stays null for a comment
        /// never edited.
        /// </summary>
        public Comment(int id, string userName, string content, DateTime time, DateTime? editTime)
        {
            ID = id;
            UserName = userName;
            Content = content;
            Time = time;
            EditTime = editTime;
        }

        public int ID { get; set; }

        public string UserName { get; set; }

        public string Content { get; set; }

        public DateTime Time { get; set; }

        /// <summary>
        /// 最后修改的时间，没有修改过时为空
        /// </summary>
        public DateTime? EditTime { get; set; }

        /// <summary>
        /// Alias of EditTime with no storage of its own, so setting either one changes both; null
        /// still means never edited.
        /// </summary>
        public DateTime? LastModified
        {
            get { return EditTime; }
            set { EditTime = value; }
        }
    }
}
