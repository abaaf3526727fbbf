/*
 * One directory row: its id, parent id, name, creator and creation time, and last editor.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 记录的目录（表 Dirs）
    /// </summary>
    [Serializable]
    public class Dir
    {
        public int ID { get; set; }
        public int ParentID { get; set; }
        public string DirName { get; set; }
        public string Builder { get; set; }
        public DateTime BuildTime { get; set; }
        public string LastMender { get; set; }
    }
}
