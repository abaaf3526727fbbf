using System;

namespace velleno.Model
{
    /// <summary>
    /// 快捷方式：以一种取数方式打开数据
    /// </summary>
    [Serializable]
    public struct Shortcut
    {
        public string ID { get; set; }

        public string Name { get; set; }

        public getData_setting Reader { get; set; }
    }
}
