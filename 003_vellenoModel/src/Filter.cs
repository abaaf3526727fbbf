/*
 * Holds a named list of conditions for one template and the operators that join them. FullClone
 * copies the lists so that a copy can be edited alone, and ToHanziString turns the whole object
 * into the XML text that is stored.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace velleno.Model
{
    /// <summary>
    /// 过滤器：若干条件按 LogicOperators 依次组合（第 i 个运算符连接第 i 与第 i+1 个条件）。
    /// 以 XML 保存在数据库中。
    /// </summary>
    [Serializable]
    public class Filter
    {
        public Filter()
        {
            Filters = new List<FilterCondition>();
            LogicOperators = new List<LogicOperator>();
            // XmlSerializer runs this constructor before applying stored values, so Visible stays
            // true unless the XML sets it.
            Visible = true;
        }

        public Filter(int templetId)
            : this()
        {
            TempletID = templetId;
        }

        public string Name { get; set; }

        public int TempletID { get; set; }

        public List<FilterCondition> Filters { get; set; }

        public List<LogicOperator> LogicOperators { get; set; }

        /// <summary>
        /// 在过滤器列表中显示
        /// </summary>
        public bool Visible { get; set; }

        /// <summary>
        /// 以名称的散列值代表过滤器的标记（Templet.FindFilter 可以识别）
        /// </summary>
        public static string GetHashID(string name)
        {
            // A null name hashes as the empty string, so null and "" give the same ID: an
            // underscore, then the signed decimal hash, which may carry a minus sign.
            return "_" + (name ?? "").GetHashCode();
        }

        /// <summary>
        /// 深拷贝，条件可以在副本中修改而不影响原过滤器
        /// </summary>
        public Filter FullClone()
        {
            var f = (Filter)MemberwiseClone();
            // A null list and null entries carry over as null instead of throwing.
            f.Filters = Filters == null ? null : Filters.ConvertAll(c => c == null ? null : c.Clone());
            f.LogicOperators = LogicOperators == null ? null : new List<LogicOperator>(LogicOperators);
            return f;
        }

        /// <summary>
        /// 保存到数据库时的文本形式（XML），用 XmlDeserialize&lt;Filter&gt; 读回
        /// </summary>
        public string ToHanziString()
        {
            using (var writer = new StringWriter())
            {
                new XmlSerializer(typeof(Filter)).Serialize(writer, this);
                return writer.ToString();
            }
        }

        /// <summary>
        /// 读出的条件属于给定的模板：把过滤器的模板ID改为它
        /// </summary>
        public void ValidateEqualFields(int templetId)
        {
            // Only TempletID changes; the conditions and their field names stay as they were read.
            TempletID = templetId;
        }
    }
}
