/*
 * A slim notice row for lists: only id, title, author and publish time.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 精简的公告信息，用于列表
    /// </summary>
    [Serializable]
    public class CompactInfo
    {
        public int ID { get; set; }
        public string Title { get; set; }
        public string Author { get; set; }
        public DateTime PublishTime { get; set; }
    }
}
