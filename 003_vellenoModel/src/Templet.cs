/*
 * Defines a data template: its identity, table, defaults, workflow, filters, security and view
 * settings, together with lookup helpers. Equality and hashing rest on ID, and the equality test
 * also checks TableName. Sorting uses Name. Several properties marked XmlIgnore are views over
 * stored members: ExtSetting, the LastMender aliases, DefaultDirId and the derived flags. This
 * keeps each value serialized only once.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;

namespace velleno.Model
{
    [Serializable]
    public class Templet : IComparable
    {
        /// <summary>
        /// Filters, CommentSetting, ViewSetting, SecOptions, Carryovers and BrokenAccess get
        /// instances. WorkFlow, Search, Relations, Generators, Operations, UnionKeys, Validator,
        /// PowerAs and DocTemplates start null.
        /// </summary>
        public Templet()
        {
            ID = 0;
            FolderID = 0;
            Name = null;
            TableName = null;
            DefaultDir = 0;
            DefaultSecLevel = 0;
            FirstIdenField = null;
            EShop = false;
            PriceField = null;
            WorkFlow = null;
            Filters = new List<Filter>();
            CommentSetting = new CommentSetting();
            ViewSetting = new ViewSetting();
            SecOptions = new SecOptions();
            Carryovers = new List<Carryover>();
            Search = null;
            Relations = null;
            Generators = null;
            Operations = null;
            UnionKeys = null;
            Validator = null;
            ValidatorMsg = null;
            PowerAs = null;
            LastMender = "";
            DocTemplates = null;
            BrokenAccess = new BrokenAccess();
        }

        public int ID { get; set; }

        public int FolderID { get; set; }

        /// <summary>
        /// 模板的名称，不允许相同。
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// 模板的表名，不允许相同。
        /// </summary>
        public string TableName { get; set; }

        /// <summary>
        /// 模板的默认目录
        /// </summary>
        public int DefaultDir { get; set; }

        /// <summary>
        /// 默认密级
        /// </summary>
        public byte DefaultSecLevel { get; set; }

        /// <summary>
        /// 最后一个 3-区间型及以上的字段的名称，主要用于日期型的前后排序，编辑窗口的下部简要居中显示。
        /// </summary>
        public string FirstIdenField { get; set; }

        /// <summary>
        /// 是否属于产品/档案
        /// </summary>
        public bool EShop { get; set; }

        /// <summary>
        /// 表示产品价格的字段。可有可无。当销售单中的单价发生变化时会同步进来；当产品销售累计时同步到这个字段中。
        /// </summary>
        public string PriceField { get; set; }

        /// <summary>
        /// 引用的审核流程
        /// </summary>
        public WorkFlow WorkFlow { get; set; }

        /// <summary>
        /// 增加过滤器。
        /// </summary>
        public List<Filter> Filters { get; set; }

        /// <summary>
        /// 评论设置
        /// </summary>
        public CommentSetting CommentSetting { get; set; }

        /// <summary>
        /// 视图设置。
        /// </summary>
        public ViewSetting ViewSetting { get; set; }

        /// <summary>
        /// 搜索设置
        /// </summary>
        public Search Search { get; set; }

        /// <summary>
        /// 记录级权限
        /// </summary>
        public SecOptions SecOptions { get; set; }

        /// <summary>
        /// 引用的相关数据
        /// </summary>
        public List<Relation> Relations { get; set; }

        /// <summary>
        /// 基于该数据定义的快捷生成器
        /// </summary>
        public List<Generator> Generators { get; set; }

        /// <summary>
        /// 运营中心
        /// </summary>
        public List<Operation> Operations { get; set; }

        /// <summary>
        /// 最后修改者
        /// </summary>
        public string LastMender { get; set; }

        /// <summary>
        /// 记录在该数据中的本地唯一键
        /// </summary>
        public StringCollection UnionKeys { get; set; }

        /// <summary>
        /// 数据验证器，用于数据发布中心同时的验证。
        /// </summary>
        public Filter Validator { get; set; }

        /// <summary>
        /// 数据验证失败的提示信息
        /// </summary>
        public string ValidatorMsg { get; set; }

        /// <summary>
        /// 相同部门往下顺延
        /// </summary>
        public List<Carryover> Carryovers { get; set; }

        /// <summary>
        /// 主管范围是下属部门下
        /// </summary>
        public int? PowerAs { get; set; }

        /// <summary>
        /// 打印文档
        /// </summary>
        public List<DocTemplate> DocTemplates { get; set; }

        /// <summary>
        /// 断链缓存
        /// </summary>
        public BrokenAccess BrokenAccess { get; set; }

        /// <summary>
        /// 指定ID的文档模板
        /// </summary>
        public DocTemplate FindDocTemplate(string id)
        {
            if (Util.Have(DocTemplates))
            {
                // The match is on a file-name prefix of id followed by a dot, ignoring case. So id
                // "7" matches "7.docx" but not "70.docx", and the first match wins.
                return DocTemplates.Find(x => x.FileName.StartsWith(id + ".", StringComparison.OrdinalIgnoreCase));
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// 指定名称的过滤器
        /// </summary>
        public Filter FindFilter(string name)
        {
            if (!string.IsNullOrEmpty(name) && Filters != null && Filters.Count > 0)
            {
                // A name made of an underscore, an optional minus sign and 8 to 10 digits is
                // treated as a hash form. The underscore is removed, and a filter matches either
                // by the string of its Name.GetHashCode() or by the literal name. For example,
                // "_-12345678" becomes "-12345678".
                if (System.Text.RegularExpressions.Regex.Match(name, @"^_-?\d{8,10}$").Success)
                {
                    name = name.Substring(1);
                    return Filters.Find(item => item.Name.GetHashCode().ToString() == name || item.Name == name);
                }
                else
                {
                    // Any other name needs an exact, case-sensitive match. Null or empty names,
                    // and an empty or null Filters list, give null.
                    return Filters.Find(item => item.Name == name);
                }
            }
            else
            {
                return null;
            }
        }

        public override bool Equals(object obj)
        {
            if (obj is Templet tem)
            {
                // Two templets are equal when ID and TableName match. Name and all other settings
                // are ignored.
                return ID == tem.ID && TableName == tem.TableName;
            }
            else
            {
                return false;
            }
        }

        public static bool operator ==(Templet x, Templet y)
        {
            // Nulls are handled first with the is pattern, so this operator never calls itself
            // recursively and never calls Equals on null. Two nulls compare equal.
            if (x is null)
            {
                return y is null;
            }
            else if (y is null)
            {
                return false;
            }

            return x.Equals(y);
        }

        public static bool operator !=(Templet x, Templet y)
        {
            return !(x == y);
        }

        public int CompareTo(object right)
        {
            if (right is Templet tem)
            {
                // Ordering is by Name. A right side that is null or not a Templet gives 1, which
                // sorts this instance after it.
                return Name.CompareTo(tem.Name);
            }
            else
            {
                return 1;
            }
        }

        public override string ToString()
        {
            return Name;
        }

        public override int GetHashCode()
        {
            // The hash is the ID alone. This agrees with Equals, because equal templets always
            // share an ID.
            return ID;
        }

        /// <summary>
        /// 以 XML 保存的扩展设置，由模板的各项设置组成
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public TempletExtSetting ExtSetting
        {
            get
            {
                // Every read builds a new wrapper. EShop and PriceField are folded into a new
                // Eshop object, and the other members are assigned from this templet's properties.
                return new TempletExtSetting
                {
                    Eshop = new Eshop { Enabled = EShop, PriceField = PriceField },
                    CommentSetting = CommentSetting,
                    Validator = Validator,
                    ValidatorMsg = ValidatorMsg,
                    Carryovers = Carryovers,
                    DocTemplates = DocTemplates,
                    BrokenAccess = BrokenAccess,
                };
            }
        }

        /// <summary>
        /// 模板的记录在流程中只读
        /// </summary>
        /// <summary>
        /// 未保存在数据库中的模板
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public bool Virtual
        {
            // A new Templet has ID 0, so it counts as Virtual until it gets a positive ID.
            get { return ID <= 0; }
        }

        [System.Xml.Serialization.XmlIgnore]
        public bool IsReadOnly
        {
            // Records are read-only only when a workflow is attached and its DataOpera is
            // Readonly. With no workflow they stay editable.
            get { return WorkFlow != null && WorkFlow.DataOpera == DataOpera.Readonly; }
        }

        /// <summary>
        /// 阅读受限时的条件（记录级安全选项的条件）
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public Filter ReadAsFilter
        {
            // A null SecOptions gives a null filter instead of throwing.
            get { return SecOptions == null ? null : SecOptions.Condition; }
        }

        /// <summary>
        /// DefaultDirId is an alias of DefaultDir. CreateBy, CreatedBy and BuildBy all read and
        /// write LastMender, so setting any one of them changes the others.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public int DefaultDirId
        {
            get { return DefaultDir; }
            set { DefaultDir = value; }
        }

        /// <summary>
        /// 创建（最后修改）模板的用户
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public string CreateBy
        {
            get { return LastMender; }
            set { LastMender = value; }
        }

        [System.Xml.Serialization.XmlIgnore]
        public string CreatedBy
        {
            get { return LastMender; }
            set { LastMender = value; }
        }

        [System.Xml.Serialization.XmlIgnore]
        public string BuildBy
        {
            get { return LastMender; }
            set { LastMender = value; }
        }

        public WorkFlow GetWorkFlow()
        {
            return WorkFlow;
        }

        public Search GetSearch()
        {
            return Search;
        }
    }
}
