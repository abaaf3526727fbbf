/*
 * Serializable extended template settings: e-shop, comments, a validating Filter with its message,
 * carryovers, document templates and broken-access settings, turned into one XML string by
 * ToDBString.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace velleno.Model
{
    /// <summary>
    /// 模板的扩展设置，以 XML 保存在 Templets 表的一列中
    /// </summary>
    [Serializable]
    public class TempletExtSetting
    {
        public Eshop Eshop { get; set; }

        public CommentSetting CommentSetting { get; set; }

        public Filter Validator { get; set; }

        public string ValidatorMsg { get; set; }

        public List<Carryover> Carryovers { get; set; }

        public List<DocTemplate> DocTemplates { get; set; }

        public BrokenAccess BrokenAccess { get; set; }

        public Eshop GetEshop()
        {
            return Eshop;
        }

        /// <summary>
        /// 保存到数据库的 XML
        /// </summary>
        public string ToDBString()
        {
            // StringWriter reports UTF-16, so the XML declaration it receives says utf-16 even
            // though the text goes into a database column.
            using (var writer = new StringWriter())
            {
                // XmlSerializer writes only public read/write properties; a null one yields no
                // element, so reading back leaves it null.
                new XmlSerializer(typeof(TempletExtSetting)).Serialize(writer, this);
                return writer.ToString();
            }
        }
    }
}
