/*
 * Settings for writing source records one by one into the carryover target. The constructor
 * creates Maps empty, so a new object never has it null. Entries map one string field name to
 * another.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 结转中的明细映射：源记录逐条写入目标模板 Target
    /// </summary>
    [Serializable]
    public class DetailMap
    {
        public DetailMap()
        {
            Maps = new SerializableDictionary<string, string>();
        }

        public bool Enabled { get; set; }

        public string Target { get; set; }

        public SerializableDictionary<string, string> Maps { get; set; }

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
