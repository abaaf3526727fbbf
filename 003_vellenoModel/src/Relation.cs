/*
 * Describes a link from a main template to a child template and how changes on main records carry
 * over to related child records: synchronized add, update and delete, protection from deletion,
 * and whether a related record is required. ChildTempletID and TempletId are both aliases of
 * TargetTempletId and are left out of XML.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 模板之间的关系：主模板的 KeyField 对应子模板（TempletTable）的 ForeignKeyField。
    /// </summary>
    [Serializable]
    public class Relation
    {
        /// <summary>
        /// 关联模板（子表）的表名
        /// </summary>
        public string TempletTable { get; set; }

        public string ID { get; set; }

        /// <summary>
        /// 关联模板的ID
        /// </summary>
        public int TargetTempletId { get; set; }

        public string KeyField { get; set; }

        public string ForeignKeyField { get; set; }

        /// <summary>
        /// 主记录新增时同步新增关联记录
        /// </summary>
        public bool SynAdd { get; set; }

        public bool SynUpdate { get; set; }

        public bool SynDelete { get; set; }

        /// <summary>
        /// 满足条件的关联记录保护主记录不被删除
        /// </summary>
        public Filter ProtectCondition { get; set; }

        /// <summary>
        /// Tells one-to-many from one-to-one.
        /// </summary>
        public RelationLinkType Bond { get; set; }

        /// <summary>
        /// 主记录必须有关联记录
        /// </summary>
        public bool Required { get; set; }

        /// <summary>
        /// 在主记录中显示的子表列（以逗号分隔的字段名）
        /// </summary>
        public string SubDisplayColumns { get; set; }

        /// <summary>
        /// 子表中由主记录带入的字段（以逗号分隔的字段名）
        /// </summary>
        public string GuestFields { get; set; }

        /// <summary>
        /// Reads and writes TargetTempletId; XmlIgnore keeps the same value from being written to
        /// XML under three names, so only TargetTempletId is stored.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public int ChildTempletID
        {
            get { return TargetTempletId; }
            set { TargetTempletId = value; }
        }

        [System.Xml.Serialization.XmlIgnore]
        public int TempletId
        {
            get { return TargetTempletId; }
            set { TargetTempletId = value; }
        }
    }
}
