using System;


using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// 说明:
    /// 搜索配置文件,搜索配置是和AdminConfig里的搜索总的设置一起来使用的.
    ///
    /// AdminConfig里的搜索网站完全受控于这里.
    /// 
    /// 而内部搜索的配置,还要受管理员在此的设置. 内部搜索(info,不含plus), 总设置里的关闭后配置这里没效果.
    /// 
    /// 内部搜索(plus),管理员配置后总设置才生效.
    /// 
    /// </summary>
    [Serializable]
    public struct SearchProfile
    {
        /// <summary>
        /// Marked serializable, so changing field names or types can break stored values of this
        /// struct.
        /// </summary>
        public SearchTarget Target;
        public int TempletID;
        public string FieldName;
        public CondOperator CondOperator;
        public string KeyWord;
        /// <summary>
        /// Null means no directory was chosen. InChildrenDir only has meaning when this is set.
        /// </summary>
        public int? DirID;
        /// <summary>
        /// 如果点的是 目录的搜索按钮, 则该属性表示 是否搜索子目录
        /// </summary>
        public bool InChildrenDir;     
    }
}
