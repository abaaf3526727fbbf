/*
 * A named shortcut pairing a generated ID with a data-reading setting.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 快捷方式：以一种取数方式打开数据
    /// </summary>
    [Serializable]
    public struct Shortcut
    {
        public Shortcut(string name, getData_setting reader)
            : this()
        {
            // The ID is "S" followed by Util.RanCode(5), made anew on each construction.
            ID = "S" + Util.RanCode(5);
            Name = name;
            Reader = reader;
        }

        public string ID { get; set; }

        public string Name { get; set; }

        public getData_setting Reader { get; set; }
    }
}
