/*
 * Describes one AI writing task: which AI app and role write, at what interval, from which prompt,
 * topic table and filter, into which target table and fields, plus picture, category, tag, author,
 * push, security and audit settings for the entries it produces. A new task is disabled by
 * default, uses FreeWrite, has an interval of 10, allows comments, sends no WeChat push, has
 * security level 0 and needs no audit. ID is "AT" plus the result of Util.RanCode(4). It is
 * assigned once at construction and has no setter.
 */
namespace velleno.Model
{
    using System.Collections.Generic;
    using Attribute = System.Attribute;

    /// <summary>AI生成任务实体</summary>
    [System.Serializable]
    public class AiTask
    {
        /// <summary>任务编号</summary>
        public string ID { get; } = ("AT" + Util.RanCode(4));

        /// <summary>任务名称</summary>
        public string Name { get; set; }

        /// <summary>是否启用</summary>
        public bool Enabled { get; set; } = false;

        /// <summary>任务类型</summary>
        public AiTaskType TaskType { get; set; } = AiTaskType.FreeWrite;

        /// <summary>Ai接入Id</summary>
        public string AppID { get; set; }

        /// <summary>创作角色</summary>
        public string Role { get; set; }

        /// <summary>创作间隔</summary>
        public int Interval { get; set; } = 10;

        /// <summary>基础提示词</summary>
        public string Prompt { get; set; }

        /// <summary>主题数据表ID</summary>
        public string TopicTable { get; set; }

        /// <summary>主题数据表过滤条件</summary>
        public string Filter { get; set; }

        /// <summary>目标数据表ID</summary>
        public string TargetTable { get; set; }

        /// <summary>标题字段</summary>
        public string TitleField { get; set; }

        /// <summary>内容字段</summary>
        public string ContentField { get; set; }

        /// <summary>摘要字段</summary>
        public string MarkField { get; set; }

        /// <summary>插图插入到文档字段</summary>
        public string InsertPicts { get; set; }

        /// <summary>插图父级URL</summary>
        public string PictBaseUrl { get; set; }

        /// <summary>
        /// Pict is an alias of PictBaseUrl. Both read and write the same value, so setting either
        /// one changes the other.
        /// </summary>
        public string Pict
        {
            get { return PictBaseUrl; }
            set { PictBaseUrl = value; }
        }

        /// <summary>
        /// 取话题时所用的过滤器，同 Filter
        /// </summary>
        public string FromFilter
        {
            // FromFilter stores nothing of its own. Every read or write goes to Filter.
            get { return Filter; }
            set { Filter = value; }
        }

        /// <summary>插图素材</summary>
        public List<string> Picts { get; set; } = new List<string>();

        /// <summary>来源</summary>
        public WriteIn WriteIn { get; set; } = WriteIn.InfoCenter;

        /// <summary>产生信息默认分类</summary>
        public string Category { get; set; }

        /// <summary>允许评论</summary>
        public bool AllowComment { get; set; } = true;

        /// <summary>默认标签</summary>
        public string Tags { get; set; }

        /// <summary>产生信息作者</summary>
        public string Author { get; set; }

        /// <summary>发送微信推送</summary>
        public bool SendWeixin { get; set; } = false;

        /// <summary>密级</summary>
        public int SecLevel { get; set; } = 0;

        /// <summary>记录AI</summary>
        public string AiIdentify { get; set; }

        /// <summary>是否需要审核</summary>
        public bool NeedAudit { get; set; } = false;
    }
}
