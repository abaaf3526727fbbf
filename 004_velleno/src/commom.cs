/*
 * Declares shared enums and plain value structs for time ranges, search settings, template preview
 * state, default pages, chat listening and prompts. The enums and structs marked Serializable can
 * pass through .NET binary serialization, and the unmarked ones cannot.
 */
using System;
using System.Web;
using velleno.Model;


namespace velleno
{
    public enum LastTimeSpan
    {
        Today,
        Yesterday,
        ThisWeek,
        LastWeek,
        ThisMonth,
        LastMonth
    }
    public enum SearchTarget { Data, Info, Google, Baidu, File }
    /// <summary>
    /// 模板首页预览
    /// </summary>
    public struct AboutTemplet
    {
        public TempletPower TempletPower;
        public Field PreViewField;
        public bool AllowAddData;
        public bool AllowMainEdit;
        public Templet Templet;
    }

    /// <summary>
    /// Members take the values 0 to 4 in declaration order, so smaller is 1 and larger is 3.
    /// </summary>
    public enum BarCodeSize { small, smaller, medium, larger, large }

    [Serializable]
    public enum DefaultPageType
    {
        CommonPage, Templet, Dir, CustomUrl, Shortcut

    }

    /// <summary>
    /// 在线聊天收听模式
    /// </summary>
    public enum ListenMode
    {
        Sign,
        Upload,
        Convey
    }

    /// <summary>
    /// Backed by byte, so each value (0 to 4 here) takes one byte, and no member may exceed 255.
    /// </summary>
    public enum ActionAfterSaved : byte
    {
        None, New, Back, Browse, DataAdmin
    }

    /// <summary>
    /// 添加/编辑时 记录或字段选择窗口时的操作
    /// </summary>
    public enum RecordOpera { InPlaceEdit, InPlaceOpen, Edit, Open, None }

    /// <summary>
    /// 提示的类型
    /// </summary>
    public enum PromptType { Error, Info, Success, Alert }

    [Serializable]
    public struct SearchProfile
    {
        public SearchTarget Target;
        public int TempletID;
        public string FieldName;
        public CondOperator CondOperator;
        public string KeyWord;
        /// <summary>
        /// Nullable so that a missing directory can be told apart from directory ID 0.
        /// </summary>
        public int? DirID;
        public bool InChildrenDir;
    }

    /// <summary>
    /// Has the same first five fields as SearchProfile but no directory scope.
    /// </summary>
    [Serializable]
    public struct TopbarSearch
    {
        public SearchTarget Target;
        public int TempletID;
        public string FieldName;
        public CondOperator CondOperator;
        public string KeyWord;
    }

    [Serializable]
    public struct QFast
    {
        public DataViews View;
        public string Layout;
        public string Searcher;
    }

    /// <summary>
    /// 布局样式
    /// </summary>
    public enum UiLayout { Auto, PC, Mobile }
}
