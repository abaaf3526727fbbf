using System;

namespace velleno.Model
{
    /// <summary>
    /// 快捷按钮
    /// </summary>
    [Serializable]
    public class Shortcut
    {
        public string ID { get; set; }
        public string Text { get; set; }
        public string Url { get; set; }
        public string Icon { get; set; }
        public string Target { get; set; }
    }
}
