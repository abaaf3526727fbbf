/*
 * A relative date range built from a date part, a number of sections and a section kind.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 相对的日期范围，如“上 3 个月”
    /// </summary>
    [Serializable]
    public struct DateSpan
    {
        public DatePart DatePart;
        public DateSection DateSection;
        public int SectionNum;

        public DateSpan(DatePart datePart, int sectionNum, DateSection dateSection)
        {
            DatePart = datePart;
            SectionNum = sectionNum;
            DateSection = dateSection;
        }

        public string ToJson()
        {
            // Serializes the whole struct with Json.NET. Under default settings the enum fields
            // are written as numbers.
            return Newtonsoft.Json.JsonConvert.SerializeObject(this);
        }
    }
}
