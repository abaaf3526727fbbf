using System;

namespace velleno.Model
{
    /// <summary>
    /// 结转中的统计映射：目标模板 Target 的字段取源记录统计值
    /// </summary>
    [Serializable]
    public class StatMap
    {
        public StatMap()
        {
            Maps = new SerializableDictionary<string, StatSource>();
        }

        public bool Enabled { get; set; }

        public string Target { get; set; }

        /// <summary>
        /// 目标字段及其统计来源
        /// </summary>
        public SerializableDictionary<string, StatSource> Maps { get; set; }

        /// <summary>
        /// 分组的字段：目标字段和源字段
        /// </summary>
        public System.Collections.Generic.List<MapItem> GroupBy { get; set; }

        /// <summary>
        /// 结转前清除目标中的数据
        /// </summary>
        public bool ClearData { get; set; }

        /// <summary>
        /// 清除的范围
        /// </summary>
        public string ClearRange { get; set; }
    }
}
