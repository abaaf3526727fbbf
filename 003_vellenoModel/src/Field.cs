/*
 * Models one field of a templet: its data type, storage column, input rules, formats and layout
 * positions. Type-specific arguments are kept in an untyped object. Members marked XmlIgnore and
 * JsonIgnore are either computed from DataType and EnEditor or are second names that read and
 * write an existing property, so serialized output holds each value once. Equality and hashing use
 * only ID, TempletId and FieldName.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace velleno.Model
{
    /// <summary>
    /// 模板中的字段（表 Fields 的一行）。Argument 随数据类型而不同：公式型为 DbType，变量型为 VarSetting，
    /// 特殊文本为 SpecialTexts，内置属性为 BaseAttribute。两个字段在 TempletId、ID 和 FieldName 都相同时相等，
    /// 所以缓存中的字段与克隆出的字段可以互相作为 ObjItem.Data 的键。
    /// </summary>
    [Serializable]
    public class Field
    {
        /// <summary>
        /// A new field allows null and repeats, is visible, shows full date and time, and has an
        /// empty name and option list. Every layout index and the multi-row edit width start at -1
        /// rather than 0.
        /// </summary>
        public Field()
        {
            Name = string.Empty;
            Options = new List<string>();
            AllowNull = true;
            AllowRepeat = true;
            Visible = true;
            DateTimeType = DateTimeType.DateTime;
            ColIndex_Display = -1;
            RowIndex_Display = -1;
            ColIndex_MultiRowEdit = -1;
            ColWidth_MultiRowEdit = -1;
            RowIndex_Design = -1;
            RowIndex_SingleColEdit = -1;
        }

        public int ID { get; set; }

        /// <summary>
        /// 所属模板的ID
        /// </summary>
        public int TempletId { get; set; }

        /// <summary>
        /// 字段的显示名称
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// 数据表中的列名
        /// </summary>
        public string FieldName { get; set; }

        public DataType DataType { get; set; }

        /// <summary>
        /// 文本长度，-1 或 0 表示不限长度
        /// </summary>
        public int ContentLen { get; set; }

        /// <summary>
        /// 文本字段是否使用编辑器（图文）
        /// </summary>
        public bool EnEditor { get; set; }

        public bool AllowNull { get; set; }

        public bool AllowRepeat { get; set; }

        public string DefaultVal { get; set; }

        /// <summary>
        /// 单选、多选字段的预设选项
        /// </summary>
        public List<string> Options { get; set; }

        /// <summary>
        /// 字段的密级，阅读权限不低于它时可见
        /// </summary>
        public byte SecLevel { get; set; }

        public InnerLink? InnerLink { get; set; }

        public AutoComplete? AutoComplete { get; set; }

        public string Formula { get; set; }

        public Query? Query { get; set; }

        public bool Visible { get; set; }

        /// <summary>
        /// 输入规范（正则表达式）
        /// </summary>
        public string Regex { get; set; }

        /// <summary>
        /// 输入说明
        /// </summary>
        public string Note { get; set; }

        /// <summary>
        /// 备忘
        /// </summary>
        public string Remark { get; set; }

        /// <summary>
        /// 数据类型的附加参数，见类的说明
        /// </summary>
        public object Argument { get; set; }

        public DateTimeType DateTimeType { get; set; }

        public NumberFormat NumberFormat { get; set; }

        public AutoNumberRule AutoNumberRule { get; set; }

        /// <summary>
        /// 签名字段不允许修改
        /// </summary>
        public bool NoEdit { get; set; }

        public int ColIndex_Display { get; set; }

        public int RowIndex_Display { get; set; }

        public int ColIndex_MultiRowEdit { get; set; }

        public int ColWidth_MultiRowEdit { get; set; }

        public int RowIndex_Design { get; set; }

        public int RowIndex_SingleColEdit { get; set; }

        /// <summary>
        /// 公式和查询型字段没有物理列，它们的值在读取时计算
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public bool IsDynamicType
        {
            // Formula and Query are the dynamic types; every other type gives false.
            get { return DataType == DataType.Formula || DataType == DataType.Query; }
        }

        /// <summary>
        /// 图片或附件字段
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public bool IsFilePhoto
        {
            get { return DataType == DataType.Photo || DataType == DataType.File; }
        }

        /// <summary>
        /// 使用编辑器的文本字段（图文）
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public bool IsRichText
        {
            // IsRichText and IsSimpleText never hold together, and every Text field has one of
            // them. Other types give false for both.
            get { return DataType == DataType.Text && EnEditor; }
        }

        /// <summary>
        /// 输入提示选中后自动填充
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public bool IsAutoFill
        {
            // A null AutoComplete gives false rather than throwing, because HasValue is checked
            // first.
            get { return AutoComplete.HasValue && AutoComplete.Value.AutoFill; }
        }

        /// <summary>
        /// 不在 Fields 表中的字段：内置属性字段和表示已删除字段的占位对象
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public bool IsVirtual
        {
            // The test is only ID 0, so a field that has not been saved yet also counts as
            // virtual.
            get { return ID == 0; }
        }

        /// <summary>
        /// 不使用编辑器的文本字段
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public bool IsSimpleText
        {
            get { return DataType == DataType.Text && !EnEditor; }
        }

        /// <summary>
        /// True only for Formula. Unlike IsDynamicType, it leaves out Query.
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public bool IsFormul
        {
            get { return DataType == DataType.Formula; }
        }

        /// <summary>
        /// A second name for NoEdit; setting either one changes both.
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public bool IfReadOnly
        {
            get { return NoEdit; }
            set { NoEdit = value; }
        }

        /// <summary>
        /// The inverse of AllowNull: setting Required to true stores AllowNull as false.
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public bool Required
        {
            get { return !AllowNull; }
            set { AllowNull = !value; }
        }

        /// <summary>
        /// A read-write second name for DataType.
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public DataType Type
        {
            get { return DataType; }
            set { DataType = value; }
        }

        /// <summary>
        /// A read-only second name for DataType.
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public DataType ValueType
        {
            get { return DataType; }
        }

        /// <summary>A restore marks the current fields that the backup no longer holds.</summary>
        [XmlIgnore, JsonIgnore]
        public bool Deleted { get; set; }

        /// <summary>Null for a backed-up field the current templet lacks: the data restore adds it.</summary>
        [XmlIgnore, JsonIgnore]
        public bool? New { get; set; }

        /// <summary>
        /// A second name for Argument. Both serializers ignore it, so the value is written only
        /// once.
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public object BaseInfo
        {
            get { return Argument; }
            set { Argument = value; }
        }

        /// <summary>
        /// A second name for SecLevel.
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public byte MdPowers
        {
            get { return SecLevel; }
            set { SecLevel = value; }
        }

        /// <summary>
        /// A second name for ID. Setting it changes ID, and with it the equality and hash of this
        /// field.
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public int ObjItemName
        {
            get { return ID; }
            set { ID = value; }
        }

        /// <summary>
        /// A second name for Regex.
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public string Format
        {
            get { return Regex; }
            set { Regex = value; }
        }

        /// <summary>
        /// 选项以“|”连接成的值域
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public string Domain
        {
            // Options ["A","B"] give "A|B". Null options give an empty string.
            get { return Options == null ? "" : string.Join("|", Options); }
        }

        /// <summary>
        /// 数字格式，没有设置时返回默认格式
        /// </summary>
        public NumberFormat getNumberFormat()
        {
            // A new default NumberFormat is returned on each call and is not stored, so changes
            // made to it are lost.
            return NumberFormat ?? new NumberFormat();
        }

        public void SetLength(int length)
        {
            // The length is not checked; any value, including a negative one, is stored.
            ContentLen = length;
        }

        public override bool Equals(object obj)
        {
            // The as cast gives null for null or for an object that is not a Field, so the method
            // returns false for both.
            Field f = obj as Field;
            if (ReferenceEquals(f, null)) return false;
            // Name and all other settings are ignored, so a clone with changed properties still
            // equals the cached original.
            return f.ID == ID && f.TempletId == TempletId && f.FieldName == FieldName;
        }

        public override int GetHashCode()
        {
            // Uses the same three members as Equals, so equal fields always get equal hashes. For
            // example, ID 5, TempletId 2 and a null FieldName give 5 ^ 131072 = 131077.
            return ID ^ (TempletId << 16) ^ (FieldName == null ? 0 : FieldName.GetHashCode());
        }

        /// <summary>
        /// A second name for TempletId; both names read and write the same value.
        /// </summary>
        [XmlIgnore, JsonIgnore]
        public int TempletID
        {
            get { return TempletId; }
            set { TempletId = value; }
        }
    }
}
