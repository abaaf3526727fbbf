/*
 * Defines permission models. ExtPower groups download and AI feature rights as flag structs. Power
 * holds one workflow step's rights over a record: editable and hidden field IDs, readable and
 * writable sub-templates by table name, and flags for deletion, layout, return, transfer,
 * communication and comments. Power's query methods treat a null list as empty, so a missing list
 * grants no editing or sub-template access and hides no field.
 */
namespace velleno.Model
{
    /// <summary>扩展权限</summary>
    [System.Serializable]
    public struct ExtPower
    {
        /// <summary>下载权限</summary>
        public DownloadPower Download { get; set; }

        /// <summary>智能功能使用权限</summary>
        public AiPower Ai { get; set; }
    }

    /// <summary>下载权限</summary>
    [System.Serializable]
    public struct DownloadPower
    {
        /// <summary>下载附件文件</summary>
        public bool Attach { get; set; }

        /// <summary>打包批量下载多个文件，包含图片</summary>
        public bool DirFiles { get; set; }
    }

    /// <summary>AI权限</summary>
    [System.Serializable]
    public struct AiPower
    {
        /// <summary>数据表单智能设计</summary>
        public bool AiDesign { get; set; }

        /// <summary>文档版面精调</summary>
        public bool AiLayout { get; set; }

        /// <summary>写作助手</summary>
        public bool ArtHelper { get; set; }

        /// <summary>AI聊天</summary>
        public bool AiChat { get; set; }
    }

    /// <summary>
    /// 流程步骤对记录的权限：可编辑和隐藏的字段、可读写的子模板（表名）以及删除、布局、退回等操作
    /// </summary>
    [System.Serializable]
    public class Power
    {
        /// <summary>
        /// None of these four lists has an initializer, so each may be null. The methods below
        /// check for that.
        /// </summary>
        public System.Collections.Generic.List<int> EditableFieldIds { get; set; }

        public System.Collections.Generic.List<int> HiddenFieldIds { get; set; }

        public System.Collections.Generic.List<string> ReadableSubTemplets { get; set; }

        public System.Collections.Generic.List<string> WritableSubTemplets { get; set; }

        /// <summary>允许删除已完成的流程</summary>
        public bool AllowDelFinished { get; set; }

        /// <summary>允许删除未完成的流程</summary>
        public bool AllowDelUnfinished { get; set; }

        /// <summary>允许调整布局</summary>
        public bool AllowLayout { get; set; }

        /// <summary>允许退回</summary>
        public bool AllowBack { get; set; }

        /// <summary>允许转交</summary>
        public bool AllowTransfer { get; set; }

        /// <summary>允许发起沟通</summary>
        public bool Communicatable { get; set; }

        /// <summary>可以阅读评论</summary>
        public bool CommentRead { get; set; }

        /// <summary>可以发表评论</summary>
        public bool CommentWrite { get; set; }

        /// <summary>可以管理评论</summary>
        public bool CommentAdmin { get; set; }

        /// <summary>可编辑的字段：无、全部，或 EditableFieldIds 中的部分字段</summary>
        public Range EditableFields { get; set; }

        /// <summary>
        /// WritableSubTemplet is an alias of WritableSubTemplets. XmlIgnore keeps XML serialization
        /// from writing the same list twice.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public System.Collections.Generic.List<string> WritableSubTemplet
        {
            get { return WritableSubTemplets; }
            set { WritableSubTemplets = value; }
        }

        /// <summary>
        /// 子模板可读（可写的子模板也可读）
        /// </summary>
        public bool SubTempletReadable(string tableName)
        {
            // && binds tighter than ||, so this is true when the table is in ReadableSubTemplets
            // or is writable. For example, a table listed only in WritableSubTemplets, with
            // ReadableSubTemplets null, is readable.
            return ReadableSubTemplets != null && ReadableSubTemplets.Contains(tableName) || SubTempletWritable(tableName);
        }

        public bool SubTempletWritable(string tableName)
        {
            // Matching is exact and case-sensitive, because List.Contains uses string equality.
            return WritableSubTemplets != null && WritableSubTemplets.Contains(tableName);
        }

        /// <summary>
        /// 字段可编辑
        /// </summary>
        public bool FieldWritable(int fieldId)
        {
            // Checks only EditableFieldIds. The EditableFields range is not consulted here.
            return EditableFieldIds != null && EditableFieldIds.Contains(fieldId);
        }

        /// <summary>
        /// 字段未被隐藏
        /// </summary>
        public bool FieldVisible(int fieldId)
        {
            // A field counts as visible unless it is explicitly listed as hidden, so a null list
            // hides nothing.
            return HiddenFieldIds == null || !HiddenFieldIds.Contains(fieldId);
        }
    }
}
