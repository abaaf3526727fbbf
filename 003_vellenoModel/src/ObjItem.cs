/*
 * Holds one serializable item: template, directory and security level, author and editor names, a
 * timestamp, and field values keyed by Field. Creator and DirID read and write the same storage as
 * Builder and DirId, GetValue reads a value without throwing, and GetValuesHash yields a content
 * hash that is independent of dictionary order.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 一条记录：基本属性和各字段的值（Data 以字段为键）。以二进制形式保存于流程快照中。
    /// </summary>
    [Serializable]
    public class ObjItem
    {
        public ObjItem()
        {
            // IDs stay 0 here and LastModified takes the local current time.
            Data = new Dictionary<Field, object>();
            LastModified = DateTime.Now;
        }

        public ObjItem(int tid, int id, int defaultDir, byte defaultSecLevel, string builder, string lastMender, DateTime lastModified, int count)
        {
            TempletId = tid;
            ID = id;
            DirId = defaultDir;
            SecLevel = defaultSecLevel;
            Builder = builder;
            LastMender = lastMender;
            LastModified = lastModified;
            // A negative count is clamped to 0 because Dictionary rejects a negative capacity.
            Data = new Dictionary<Field, object>(count < 0 ? 0 : count);
        }

        public int ID { get; set; }

        public int TempletId { get; set; }

        public int DirId { get; set; }

        public byte SecLevel { get; set; }

        /// <summary>
        /// 创建者的用户名
        /// </summary>
        public string Builder { get; set; }

        public string LastMender { get; set; }

        public DateTime LastModified { get; set; }

        public Dictionary<Field, object> Data { get; set; }

        /// <summary>
        /// 创建者，同 Builder
        /// </summary>
        public string Creator
        {
            get { return Builder; }
            set { Builder = value; }
        }

        /// <summary>
        /// 把记录重新置为给定的ID，0 表示尚未保存的新记录
        /// </summary>
        public void SetState(int id)
        {
            ID = id;
        }

        /// <summary>
        /// 按字段ID的顺序对各字段值的文本计算的散列值，用于判断两份数据是否一致；同样的数据在各次运行中得到同样的值
        /// </summary>
        public int GetValuesHash()
        {
            var keys = new List<Field>(Data.Keys);
            // Sorting by ID, then by ordinal name, fixes the order so equal data hashes equally
            // whatever the insertion order.
            keys.Sort((x, y) => x.ID != y.ID ? x.ID.CompareTo(y.ID) : string.CompareOrdinal(x.FieldName, y.FieldName));
            unchecked
            {
                // FNV-1a offset basis; unchecked lets the multiply wrap instead of throwing.
                int hash = (int)2166136261;
                foreach (Field f in keys)
                {
                    object v = Data[f];
                    // Null and DBNull hash alike; dates drop fractions, so 12:00:00.2 and
                    // 12:00:00.9 match.
                    string s = v == null || v is DBNull ? "\0" : (v is DateTime ? ((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss") : Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture));
                    foreach (char c in f.ID + ":" + s + "\u0001")
                        hash = (hash ^ c) * 16777619;
                }
                return hash;
            }
        }

        public int DirID
        {
            get { return DirId; }
            set { DirId = value; }
        }

        /// <summary>
        /// 字段的值，记录中没有该字段时为 null
        /// </summary>
        public object GetValue(Field f)
        {
            object v;
            // A null field, null Data, a missing key or a stored null all give null.
            return f != null && Data != null && Data.TryGetValue(f, out v) ? v : null;
        }
    }
}
