using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using velleno.Model;
using DataType = velleno.Model.DataType;

namespace velleno.Dto
{

    /// <summary>
    /// 模板（相当于数据库中的表结构）
    /// </summary>
    [Serializable, Description("模板（相当于数据库中的表结构）")]
    public class Templet
    {
        /// <summary>
        /// 模板名称
        /// </summary>
        [Description("模板名称"), Required]
        public string Name { get; set; } = default!;

        /// <summary>
        /// 模板包含的字段列表
        /// </summary>
        [Description("模板的字段集合"), Required]
        public List<Field> Fields { get; set; } = default!;

        /// <summary>
        /// 字段名：用于标识某条记录的那个字段，如姓名
        /// </summary>
        [Description("标识字段（便于识别一条记录的字段，比如姓名）的名称")]
        public string? IdenField { get; set; }

        /// <summary>
        /// 此模板可能涉及的过滤器（这不是模板创建时的默认过滤器）
        /// </summary>
        [Description("过滤器集合")]
        public List<Filter>? Filters { get; set; }

        /// <summary>
        /// 如果业务上存在联合主键，这里指定联合主键的字段集合，用逗号分隔
        /// </summary>
        [Description("联合主键字段集合")]
        public List<string>? UnionKeys { get; set; }

        /// <summary>
        /// 只能填写当前模板字段，不能包含点号 "."字样，须指定1个返回真或假的结果
        /// </summary>
        [Description("数据有效性验证条件")]
        public Filter? Validator { get; set; }

        /// <summary>
        /// 条件验证未通过时返回的消息
        /// </summary>
        [Description("数据有效性验证未通过时的提示消息")]
        public string? ValidatorMsg { get; set; }
    }

    /// <summary>
    /// 模板中的字段
    /// </summary>
    [Serializable, Description("模板中的字段")]
    public class Field
    {
        /// <summary>
        /// 字段名称
        /// </summary>
        [Description("字段名称"), Required]
        public string Name { get; set; } = default!;

        /// <summary>
        /// 数据类型
        /// </summary>
        [Description("数据类型"), Required, DefaultValue(DataType.Text)]
        public DataType DataType { get; set; }

        /// <summary>
        /// 文本型字段的长度。只有文本型字段必须指定一个合适的长度
        /// </summary>
        [Description("文本字段的长度限制。文本字段必须指定一个合适的长度"), DefaultValue(15)]
        public int ContentLen { get; set; }

        /// <summary>
        /// 是否使用编辑器型文本
        /// </summary>
        [Description("对于文本字段，是否使用富文本编辑器")]
        public bool EnEditor { get; set; }

        /// <summary>
        /// 能否允许为null值
        /// </summary>
        [Description("是否允许空值"), DefaultValue(true)]
        public bool AllowNull { get; set; }

        /// <summary>
        /// 什么情况下允许出现重复值？
        /// </summary>
        [Description("是否允许该字段在表中出现重复值"), DefaultValue(true)]
        public bool AllowRepeat { get; set; }

        /// <summary>
        /// 默认值
        /// </summary>
        [Description("默认值")]
        public string? DefaultVal { get; set; }

        /// <summary>
        /// 用于单选列表、多选列表的预设备选选项集合
        /// </summary>
        [Description("单选列表/多选列表字段的预设选项集合")]
        public List<string>? Options { get; set; }

        /// <summary>
        /// 正则表达式，大体有两个用途：限制用户输入，验证用户输入 
        /// </summary>
        [Description("限制和验证用户输入的正则表达式")]
        public string? Regex { get; set; }

        /// <summary>
        /// DataType为HDateTime时指定DateTime的显示格式
        /// </summary>
        [Description("日期时间类型字段的显示格式"), DefaultValue(DateTimeType.DateOnly)]
        public DateTimeType DateTimeType { get; set; }

        /// <summary>
        /// DataType为公式型时用到此属性，填写公式表达式
        /// 用于计算详情页的字段之间的简单计算，如求税额税价或和值
        /// </summary>
        [Description("公式字段的公式表达式。如，税额字段的公式：[金额]*[税率]")]
        public string? Formula { get; set; }

        /// <summary>
        /// 数据类型为公式型时指定公式结果的数据类型
        /// </summary>
        [Description("公式类型字段的结果数据类型"), DefaultValue(FormulaDbType.Decimal)]
        public FormulaDbType FormulaResultType { get; set; }

        /// <summary>
        /// 查询型字段的查询设置【DataType为查询型时用到此属性】
        /// </summary>
        [Description("查询类型字段的查询设置")]
        public Query? Query { get; set; }

        /// <summary>
        /// 并非所有字段都设置此属性，仅当有必要记录有哪些值时设置。
        /// 比如：姓名字段应设置为自动记录，诸如人大代表名单，给姓名字段赋值时可提示全部候选人，减少工作量；
        /// 方法：如使用过滤器则只需 SrcTemplet 和 Where 两项，再指定字段名；
        ///      如不使用过滤器，可省略Where，其它同上；如果不使用过滤器，还可多筛选动态条件。
        /// </summary>
        [Description("字段的输入提示设置。有必要从其它模板中取值产生输入提示时才设置此项")]
        public AutoComplete AutoComplete { get; set; }

        /// <summary>
        /// 自动编号字段的编号规则定义
        /// </summary>
        [Description("自动编号字段的编号规则")]
        public AutoNumberRule? AutoNumberRule { get; set; }

        /// <summary>
        /// 特殊文本字段子类型（如富文本、标记文本、代码文本）
        /// </summary>
        [Description("特殊文本字段的子类型")]
        public SpecialText SpecialTextType { get; set; }

        /// <summary>
        /// 变量字段子类型
        /// </summary>
        [Description("变量字段的子类型")]
        public Variable VariableType { get; set; }

        /// <summary>
        /// 输入说明（有需要对字段的数值进行说明的情况才设置此项），注明后用户就会明白应该填些什么，避免填入不符合要求的值
        /// </summary>
        [Description("字段输入说明。仅当用户可能不清楚如何填写时才设置此属性")]
        public string? Note { get; set; }
    }

    /// <summary>
    /// 查询型字段的查询设置【DataType为查询型时使用】
    /// </summary>
    [Serializable, Description("查询类型字段的查询设置")]
    public class Query
    {
        /// <summary>
        /// 数据源模板
        /// </summary>
        [Description("数据源模板名称")]
        public string? SrcTemplet { get; set; }

        /// <summary>
        /// 参与筛选数据源的过滤器。比如：查询项目的经费查询，XX年项目表可能有一个过滤器筛选所有费用大于0的项目
        /// </summary>
        [Description("作为筛选条件的源模板中的过滤器")]
        public string? Filter { get; set; }

        /// <summary>
        /// 比如联生地可以选择姓名
        /// </summary>
        [Description("动态条件集合。动态条件是指源数据与当前记录的字段进行匹配，而不是固定的条件值")]
        public List<DynCondition>? DynConditions { get; set; }

        /// <summary>
        /// 比如：(过滤器 or 动态条件1) And  动态条件2。前后顺序固定且不能有括号，过滤器（如果有）放在前面，后续是各个动态条件
        /// </summary>
        [Description("多个条件之间的逻辑关系集合。过滤器（如果有）在前面，后续是各个动态条件，它们按顺序（而非逻辑优先级）组合")]
        public List<LogicOperator>? LogicOperators { get; set; }

        /// <summary>
        /// 组合动态条件时，两个动态条件之间的和、或逻辑，设为 true 表示用小括号括起来
        /// </summary>
        public bool GroupDynConds { get; set; }

        /// <summary>
        /// 查询结果的取值方式
        /// </summary>
        [Description("查询的取值方式"), DefaultValue(QueryResultMode.Top1), Required]
        public QueryResultMode ResultMode { get; set; }

        /// <summary>
        /// 源数据中要查询的字段名
        /// </summary>
        [Description("源数据模板中要取值的字段名")]
        public string? SourceField { get; set; }

        /// <summary>
        /// 源数据中查询结果的排序字段，用于排序后取第一项值，比如：取分数最高的“姓名”字段
        /// 如为统计型查询则表示对SourceField字段运算后的结果值进行统计的方式，通常是求和 sum、平均
        /// </summary>
        [Description("源数据中查询结果的排序字段，用于排序后取第一项值，如：取分数最高的“姓名”")]
        public string? SortField { get; set; }

        /// <summary>
        /// ResultMode为Top1时有效，查询结果为多项值时的排序方向
        /// 比如取最小的值，应该是 Asc
        /// </summary>
        [Description("查询结果的排序方向。例如要取小的值，应该用 Asc"), DefaultValue(SortDirection.Desc)]
        public SortDirection SortDirection { get; set; }

        /// <summary>
        /// 当ResultMode为Statistics【统计】时，使用的统计方法【聚合函数】，一般就是求和sum
        /// </summary>
        [Description("ResultMode为Statistics时的统计函数（聚合函数）"), DefaultValue(ComputeFunction.sum)]
        public ComputeFunction ComputeFunction { get; set; }

    }

    /// <summary>
    /// 输入提示的生成规则，指定数据来源、筛选条件及取值方式。
    /// </summary>
    [Serializable, Description("字段的输入提示设置，用于从指定表按指定条件取值产生列表供选择")]
    public struct AutoComplete
    {
        /// <summary>
        /// 数据来源，可设为任意一个模板名
        /// </summary>
        [Description("数据来源模板的名称")]
        public string SrcTemplet { get; set; }

        /// <summary>
        /// 数据来源模板中某个字段的名，该字段即为提示信息将用到的字段
        /// </summary>
        [Description("数据源模板中取值字段的名称")]
        public string SourceField { get; set; }

        /// <summary>
        /// 在对方模板中预先定义的过滤器
        /// </summary>
        [Description("数据源模板中取值时要使用的过滤器名称")]
        public string? Filter { get; set; }

        /// <summary>
        /// 在对方模板中预先定义的动态条件
        /// </summary>
        [Description("从数据源模板中取值时要使用的动态条件集合")]
        public List<DynCondition>? DynConditions { get; set; }

        /// <summary>
        /// 如 (过滤器 or 动态条件1) or 动态条件2。前后顺序固定且不能有括号，
        /// 过滤器（如果有）放在前面，后续是各个动态条件
        /// </summary>
        [Description("多个条件之间的逻辑关系有序集合。过滤器（如果有）在前面，后续是各个动态条件，它们按顺序（而非逻辑优先级）组合")]
        public List<LogicOperator>? LogicOperators { get; set; }

        /// <summary>
        /// 符合条件的多个源数据如何取值：Top1为取前面的若干项，Statistics为统计式取值
        /// </summary>
        [Description("对符合条件的源数据如何取值"), DefaultValue(QueryResultMode.Top1), Required]
        public QueryResultMode ResultMode { get; set; }

        /// <summary>
        /// 组合动态条件时，子条件之间的和、或逻辑，设为 true 表示用小括号括起来
        /// </summary>
        public bool GroupDynConds { get; set; }

        /// <summary>
        /// 筛选得到的项目按该字段排序，确定提示集合
        /// </summary>
        [Description("对源数据的排序字段")]
        public string? SortField { get; set; }

        /// <summary>
        /// 提示次序方向，用于ResultMode为Top1时确定提示次序
        /// </summary>
        [Description("对源数据的排序方向"), DefaultValue(SortDirection.Desc)]
        public SortDirection SortDirection { get; set; }

        /// <summary>
        /// ResultMode为Statistics【统计】时，使用的统计方法【聚合函数】
        /// </summary>
        [Description("ResultMode为Statistics时的统计函数（聚合函数）"), DefaultValue(ComputeFunction.sum)]
        public ComputeFunction ComputeFunction { get; set; }

        /// <summary>
        /// ResultMode为Top1时，取TopN项作为提示的内容
        /// </summary>
        [Description("ResultMode为Top1时，指定取前面多少项作为结果"), DefaultValue(20)]
        public int TopN { get; set; }

        /// <summary>
        /// 如果获取到的结果是单个值，是否自动将该值预填入字段中
        /// </summary>
        [Description("如果是取第一个结果，是否自动填充到输入框")]
        public bool AutoFill { get; set; }

        /// <summary>
        /// 是否限制在提示列表范围内取值
        /// </summary>
        [Description("是否只允许从列表选择，不允许输入其它值")]
        public bool LimitInSource { get; set; }
    }

    /// <summary>
    /// 自动编号字段的编号规则
    /// </summary>
    [Serializable, Description("自动编号字段的编号规则。编号由这些部分按序组合：前缀、随机字符串/时间字符串及顺序号、后缀")]
    public class AutoNumberRule
    {
        /// <summary>
        /// 前缀
        /// </summary>
        [Description("前缀")]
        public string? Prefix { get; set; }

        /// <summary>
        /// 是否使用随机字符串
        /// </summary>
        [Description("是否使用随机字符串")]
        public bool RandomString { get; set; }

        /// <summary>
        /// 时间格式字符串，如"yyMMdd"
        /// </summary>
        [Description("时间格式字符串")]
        public string? TimeFormat { get; set; }

        /// <summary>
        /// 顺序号的最小位数
        /// </summary>
        [Description("顺序号最小位数"), DefaultValue(3)]
        public byte SerialDigit { get; set; }

        /// <summary>
        /// 顺序号初始值
        /// </summary>
        [Description("顺序号初始值"), DefaultValue(1)]
        public int SerialInitValue { get; set; }

        /// <summary>
        /// 顺序号递增步长
        /// </summary>
        [Description("顺序号递增步长"), DefaultValue(1)]
        public int StepValue { get; set; }

        /// <summary>
        /// 顺序号重置周期
        /// </summary>
        [Description("顺序号重置周期"), DefaultValue(NumberPeriod.None)]
        public NumberPeriod NumberPeriod { get; set; }

        /// <summary>
        /// 后缀
        /// </summary>
        [Description("后缀")]
        public string? Suffix { get; set; }
    }

    /// <summary>
    /// 过滤器
    /// </summary>
    [Serializable, Description("过滤器")]
    public class Filter
    {
        /// <summary>
        /// 过滤器名或详情
        /// </summary>
        [Description("过滤器名称"), Required]
        public string Name { get; set; } = default!;

        /// <summary>
        /// 过滤器的条件集合
        /// </summary>
        [Description("过滤器条件集合"), Required]
        public List<FilterCondition> Filters { get; set; } = default!;

        /// <summary>
        /// 多个条件之间“与”、“或”逻辑运算符集合。按集合元素顺序组合，如A Or B And C 的含义是：（A Or B）And C
        /// </summary>
        [Description("条件之间的逻辑运算符集合。按顺序组合，如：(A Or B) And C")]
        public List<LogicOperator>? LogicOperators { get; set; }
    }

    /// <summary>
    /// 一个筛选条件，是过滤器的组成单元
    /// </summary>
    [Serializable, Description("筛选条件")]
    public class FilterCondition
    {
        /// <summary>
        /// 条件字段，字段名
        /// </summary>
        [Description("条件字段名"), Required]
        public string Field { get; set; } = default!;

        /// <summary>
        /// 条件的运算符
        /// </summary>
        [Description("条件运算符"), Required, DefaultValue(CondOperator.等于)]
        public CondOperator Operator { get; set; }

        /// <summary>
        /// 关键字
        /// </summary>
        [Description("关键字。空值有效，表示匹配空值或空字符串")]
        public string? Value { get; set; }

        /// <summary>
        /// 第二个关键字，仅用作“介于”中间值的末端值
        /// </summary>
        [Description("第二个关键字，仅用作“介于”模式的末端值")]
        public string? Value2 { get; set; }

        /// <summary>
        /// 是/否型的条件值
        /// </summary>
        [Description("是/否类型字段的条件值"), DefaultValue(true)]
        public bool BoolValue { get; set; }
    }

    /// <summary>
    /// 模板之间的关系
    /// </summary>
    [Serializable, Description("模板关系。规定了主模板与子模板间的关联字段及选项")]
    public class Relation
    {
        /// <summary>
        /// 主模板名
        /// </summary>
        [Description("主模板的名称"), Required]
        public string MainTemplet { get; set; } = default!;

        /// <summary>
        /// 子模板名
        /// </summary>
        [Description("子模板的名称"), Required]
        public string SubTemplet { get; set; } = default!;

        /// <summary>
        /// 主模板关键字段，即取值来源字段
        /// </summary>
        [Description("主模板的主键字段"), Required]
        public string KeyField { get; set; } = default!;

        /// <summary>
        /// 子模板外键字段
        /// </summary>
        [Description("子模板的外键字段"), Required]
        public string ForeignKeyField { get; set; } = default!;

        /// <summary>
        /// 是否一对一的关系，false则视为一对多
        /// </summary>
        [Description("是否一对一关系"), DefaultValue(false)]
        public bool OneToOne { get; set; }
    }

    /// <summary>
    /// 模板中作为筛选条件的动态条件，即查询型字段或输入提示用到的动态条件，它们与源数据之间作字段值匹配，而不是固定的关键字
    /// </summary>
    [Serializable, Description("动态条件。即与源数据之间作字段值匹配（而非固定关键字）的条件，常用于查询或输入提示等")]
    public class DynCondition
    {
        /// <summary>
        /// 条件字段，即来自数据源模板中的字段名
        /// </summary>
        [Description("条件的源字段名（数据源模板中的字段）"), Required]
        public string SourceField { get; set; } = default!;

        /// <summary>
        /// 条件运算符
        /// </summary>
        [Description("条件运算符"), Required, DefaultValue(CondOperator.等于)]
        public CondOperator Operator { get; set; }

        /// <summary>
        /// 当前模板中的用于评估条件是否合格的那个字段，即过滤条件中用作关键字的字段
        /// </summary>
        [Description("作为条件关键字的当前模板的字段名"), Required]
        public string TargetField { get; set; } = default!;
    }
}
