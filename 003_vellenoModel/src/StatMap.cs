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
            Maps = new SerializableDictionary<string, string>();
        }

        public bool Enabled { get; set; }

        public string Target { get; set; }

        public SerializableDictionary<string, string> Maps { get; set; }
    }
}
