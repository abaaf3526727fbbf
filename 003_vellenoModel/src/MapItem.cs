/*
 * Serializable pair that maps a source field name onto a target field name.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 从Source源指向Target目标的字段映射
    /// </summary>
    [Serializable]
    public struct MapItem
    {
        /// <summary>
        /// 目录字段名称，从此名称指定的字段取得值
        /// </summary>
        public string Target;

        /// <summary>
        /// 源字段名称，映射到Target指向的目标字段上
        /// </summary>
        public string Source;

        /// <summary>
        /// Arguments come source first, then target, which is the reverse of the order the fields
        /// are declared in.
        /// </summary>
        public MapItem(string src, string tar)
        {
            Source = src;
            Target = tar;
        }
    }
}
