/*
 * Represents a template's workflow as an XML-serializable object holding nodes, options, data
 * operability, field copy maps and edit metadata. The start node, the end node and any node by ID
 * are found by searching the node list. Each lookup returns null when the list is null or nothing
 * matches.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace velleno.Model
{
    /// <summary>
    /// 模板的流程定义，以 XML 保存在表 Flows 中。
    /// </summary>
    [Serializable]
    public class WorkFlow
    {
        public WorkFlow()
        {
            // Starts with an empty node list and default options so lookups work at once;
            // FieldMaps and DataOpera stay null until set.
            FlowNodes = new List<FlowNode>();
            Options = new FlowOptions();
            LastModified = DateTime.Now;
        }

        public int ID { get; set; }

        public int TempletID { get; set; }

        public List<FlowNode> FlowNodes { get; set; }

        /// <summary>
        /// 流程中记录的可操作性
        /// </summary>
        public DataOpera DataOpera { get; set; }

        public FlowOptions Options { get; set; }

        /// <summary>
        /// 发起新流程时从源记录复制到新记录的字段：新字段的ID和源字段名
        /// </summary>
        public SerializableDictionary<int, string> FieldMaps { get; set; }

        public string LastMender { get; set; }

        public DateTime LastModified { get; set; }

        /// <summary>
        /// 开始步骤
        /// </summary>
        [XmlIgnore]
        public FlowNode StartNode
        {
            // Find returns the first match, so if several Start nodes exist, the earliest one in
            // the list wins.
            get { return FlowNodes == null ? null : FlowNodes.Find(n => n.Type == NodeType.Start); }
        }

        public FlowNode FindNode(string nodeId)
        {
            // String == is an ordinal, case-sensitive comparison, so "a1" does not match "A1".
            return FlowNodes == null ? null : FlowNodes.Find(n => n.ID == nodeId);
        }

        /// <summary>
        /// 结束步骤
        /// </summary>
        [XmlIgnore]
        public FlowNode EndNode
        {
            get { return FlowNodes == null ? null : FlowNodes.Find(n => n.Type == NodeType.End); }
        }
    }
}
