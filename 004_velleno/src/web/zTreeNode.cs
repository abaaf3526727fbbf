using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// zTree的一个结点,对应同名的json类型
    /// </summary>
    public struct zTreeNode
    {
        /// <summary>
        /// 结点名称
        /// </summary>
        public string name;
        /// <summary>
        /// 点击结点的自定义动作
        /// </summary>
        public string click;
        /// <summary>
        /// 该目录是否展开
        /// </summary>
        public bool open;
        /// <summary>
        /// 子结点集合
        /// </summary>
        public zTreeNode[] children;
    }
}
