using System;

namespace velleno.Model
{
    /// <summary>
    /// Backed by a byte; the values run from 0x0 to 0xF, so these sixteen types fit in four bits.
    /// </summary>
    public enum DataType : byte
    {
        /// <summary>
        /// 单行文本内容
        /// </summary>
        Text = 0x0,
        /// <summary>
        /// 数值型，可以向上取整和保留小数位数
        /// </summary>
        Numeric = 0x1,
        /// <summary>
        /// 年月日时分秒，不能指定计算方式
        /// </summary>
        DateTime = 0x2,
        /// <summary>
        /// Values run on in order; inserting a type in the middle would shift every later stored
        /// value.
        /// </summary>
        SingleList = 0x3,
        MultipleList = 0x4,
        YesNo = 0x5,
        Formula = 0x6,
        Query = 0x7,
        /// <summary>
        /// 图片，可以控制其大小
        /// </summary>
        Photo = 0x8,
        File = 0x9,
        HyperLink = 0xA,
        AutoNumber = 0xB,
        SpecialText = 0xC,
        Variable = 0xD,
        Attribute = 0xE,
        Signature = 0xF,
        // 调用方使用的其他名称，与上面的成员同值
        MultiLine = Text, ShortText = Text, SingleLineText = Text, SingleText = Text, String = Text, text = Text,
        单行文本 = Text, 大文本 = Text, 文本 = Text, 英文 = Text, 备注文本 = Text, FormEditor = Text, 发音 = Text, FreeText = Text,
        Various = Text, 自由内容设定 = Text, 份列 = Text,
        Decimal = Numeric, Int = Numeric, Integer = Numeric, Number = Numeric, 数值 = Numeric, 数字 = Numeric,
        数字型 = Numeric, 数值型 = Numeric, Num = Numeric, Real = Numeric, 整数 = Numeric, 小数 = Numeric, 财务金额手工填写 = Numeric,
        Date = DateTime, Time = DateTime, 日期时间 = DateTime, 时间 = DateTime, 日期型 = DateTime, 日期 = DateTime,
        Date_Time = DateTime, Date_Week = DateTime, Date_Time_Week = DateTime, YearMonth = DateTime, Year = DateTime,
        Datetime = DateTime,
        Option = SingleList, Poplist = SingleList, RadioBox = SingleList, SelectNumber = SingleList,
        SingleChoice = SingleList, SingleSelect = SingleList, Tag = SingleList, 枚举型 = SingleList,
        Options = SingleList, Radio = SingleList, 选择列表 = SingleList, Category = SingleList, Select = SingleList,
        Enum = SingleList, SelectOne = SingleList, RadioList = SingleList, Dropdown_List = SingleList,
        单选型 = SingleList, List = SingleList, 下拉菜单 = SingleList,
        CheckBox = MultipleList, Choose = MultipleList, ForeignMul = MultipleList, KeyWord = MultipleList,
        MultiChoice = MultipleList, MultiOption = MultipleList, MultiSelect = MultipleList,
        MultipleChoice = MultipleList, Name = MultipleList, User = MultipleList, 多行文本 = MultipleList,
        多选 = MultipleList, 选择字段 = MultipleList, MChoice = MultipleList, 多选列表 = MultipleList,
        PostBackSelectOne = MultipleList, CheckList = MultipleList, 多选下拉菜单型 = MultipleList,
        MultOption_v = MultipleList, MultOption = MultipleList, MultiList = MultipleList, 附加选项 = MultipleList,
        多项选择 = MultipleList,
        Bool = YesNo, BoolType = YesNo, Boolean = YesNo, Checkbox = YesNo, Flag = YesNo, YesOrNo = YesNo,
        tinyint = YesNo, 布尔 = YesNo, 布尔型 = YesNo, 布尔字段 = YesNo, 是否 = YesNo, 是否字段 = YesNo, TrueOrFalse = YesNo,
        复选框型 = YesNo, 是非 = YesNo,
        Calculate = Formula, Computational = Formula, FormulaField = Formula, Varchar = Formula, 公式 = Formula,
        公式函数字段 = Formula, Expression = Formula, Evaluation = Formula, SQL脚本型 = Formula, 财务金额自动大写 = Formula,
        Dynamic = Query, Link = Query, QueryField = Query, Reference = Query, Relation = Query, Set = Query,
        引用 = Query, Templet = Query, SourceRows = Query, ChildIDRef = Query, ParentIDRef = Query,
        GetFromUnion = Query, Grid = Query, Table = Query, 模板 = Query, QueryBox = Query, RelativeField = Query,
        引用型 = Query, RefID = Query, Citation = Query, SubRows = Query, 引用父记录的值 = Query, RefDetailes = Query,
        QuoteData = Query, Master = Query, SubTable = Query,
        AttachImage = Photo, Connect2 = Photo, Files = Photo, FlowStatus = Photo, Image = Photo, Looper = Photo,
        MuliTextOption = Photo, Picture = Photo, ReceiptStatus = Photo, RichText = Photo, ScanCode = Photo,
        UploadPicture = Photo, 用户数据源型 = Photo, 路径 = Photo, 图片字段 = Photo, 图片 = Photo, 上传图片型 = Photo,
        ImagesText = Photo,
        AttachFile = File, Attachment = File, ChangeColor = File, Connect3 = File, Identifier = File,
        MuliLineOption = File, UploadFile = File, 数据选择器型 = File, 附件字段 = File, Material = File, Attach = File,
        多文件 = File, 单文件 = File, 上传附件型 = File, MultiAttach = File,
        Coll = HyperLink, DropList = HyperLink, HyperText = HyperLink, Hyperlink = HyperLink, PairEnum = HyperLink,
        PhoneWithAreaCode = HyperLink, Relate = HyperLink, Role = HyperLink, SocialUnit = HyperLink,
        Unit = HyperLink, Url = HyperLink, 字符型 = HyperLink, LinkField = HyperLink, 下拉菜单型 = HyperLink, 链接 = HyperLink,
        AutoNum = AutoNumber, ComputeNumber = AutoNumber, CountOf = AutoNumber, FileCabinet = AutoNumber,
        IpText = AutoNumber, SerialNumber = AutoNumber, 自动编号 = AutoNumber, Registration = AutoNumber,
        系统整数型 = AutoNumber, NumberSN = AutoNumber, 颜色 = AutoNumber,
        DecimalsWithUnit = SpecialText, Department = SpecialText, EmailText = SpecialText, LongText = SpecialText,
        Memo = SpecialText, MultiLineText = SpecialText, MultiText = SpecialText, 字符 = SpecialText, 手机 = SpecialText,
        时间型 = SpecialText, 特殊文本 = SpecialText, 编组型 = SpecialText, Special = SpecialText, 专用 = SpecialText,
        自定义特殊字段 = SpecialText, 电子邮件 = SpecialText, 特定格式文本 = SpecialText,
        Currency = Variable, DateTimeBox = Variable, IDCode = Variable, Identity = Variable, Information = Variable,
        Position = Variable, 发布时间型 = Variable, 变量 = Variable, 常量 = Variable, 流水号 = Variable, 附件 = Variable,
        系统变量 = Variable, Timing = Variable, 变量值 = Variable, 日历提示型 = Variable, UserID = Variable,
        VarString = Variable, Staff = Variable, 指定用户唯一值 = Variable,
        Attr = Attribute, BaseAttribute = Attribute, Manual = Attribute, SysField = Attribute, System = Attribute,
        secretText = Attribute, 基础属性 = Attribute, 系列号 = Attribute, SecurityCodes = Attribute, Security = Attribute,
        保存目录 = Attribute, 保密级别 = Attribute, 基础信息 = Attribute, AttrGroup = Attribute, OneHeader = Attribute,
        GroupID = Attribute, QuoteAttr = Attribute,
        Choosing = Signature, FillinStatus = Signature, Flowchart = Signature, Html = Signature,
        PopSelect = Signature, 固定流程 = Signature, 多级选择器型 = Signature, 流程信息 = Signature, 签名字段 = Signature,
        Blob = Signature, 整合签名 = Signature, TextOfFlow = Signature, Flows = Signature,
    }
    /// <summary>
    /// Values are fixed so stored layouts keep their meaning.
    /// </summary>
    public enum LayoutType : byte
    {
        SingleColEdit = 0,
        MultiColEdit = 1,
        MultiRowEdit = 2,
        DisplayDetail = 3,
        DisplayTable = 4,
        Design = 5,
        SideBar = 6,
        HomePage = 7,
        // 调用方使用的其他名称，与上面的成员同值
        EditWin = MultiColEdit, AddForm = MultiColEdit, Search = MultiColEdit, 高级搜索 = MultiColEdit, 编辑版式 = MultiColEdit, Edit = MultiColEdit,
        DataMain = DisplayDetail, Detail = DisplayDetail, Free = DisplayDetail, Display = DisplayDetail,
        Table = DisplayTable, TableView = DisplayTable, Query = DisplayTable,
        鼠标双击弹出表单 = SingleColEdit, Upright = SingleColEdit,
        RowsLayout = MultiRowEdit,
        Field = Design,
    }
}
