/*
 * Describes how an automatic number is built from a prefix, random or time text, a serial number
 * and a suffix. CheckValid lets callers test a rule before it is stored. It only reads the
 * properties and changes nothing.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 自动编号的规则：前缀、随机串或时间串、顺序号、后缀依次组成编号，以 XML 保存在字段选项中
    /// </summary>
    [Serializable]
    public class AutoNumberRule
    {
        /// <summary>
        /// With these defaults the serial has three digits, starts at 1 and rises by 1.
        /// RandomString is false and TimeFormat is null, so a rule built this way still passes
        /// CheckValid.
        /// </summary>
        public AutoNumberRule()
        {
            SerialDigit = 3;
            SerialInitValue = 1;
            StepValue = 1;
        }

        /// <summary>
        /// RandomString and NumberPeriod are not set here and keep their default values.
        /// </summary>
        public AutoNumberRule(string prefix, string timeFormat, string suffix, byte serialDigit, int serialInitValue, int stepValue)
        {
            Prefix = prefix;
            TimeFormat = timeFormat;
            Suffix = suffix;
            SerialDigit = serialDigit;
            SerialInitValue = serialInitValue;
            StepValue = stepValue;
        }

        public string Prefix { get; set; }

        public bool RandomString { get; set; }

        public string TimeFormat { get; set; }

        /// <summary>
        /// 顺序号最少的位数
        /// </summary>
        public byte SerialDigit { get; set; }

        public int SerialInitValue { get; set; }

        public int StepValue { get; set; }

        /// <summary>
        /// 顺序号重新开始的周期
        /// </summary>
        public NumberPeriod NumberPeriod { get; set; }

        public string Suffix { get; set; }

        /// <summary>
        /// 检查规则，有误时返回说明，无误时返回 null
        /// </summary>
        public string CheckValid()
        {
            // SerialDigit 0 means no serial number. With no random text and no time format as
            // well, the number would hold only the prefix and suffix.
            if (!RandomString && string.IsNullOrEmpty(TimeFormat) && SerialDigit == 0)
                return "随机字符串、时间和顺序号至少要有一项";
            if (!string.IsNullOrEmpty(TimeFormat))
            {
                // The format is applied to the current time only to catch a FormatException. The
                // formatted text is thrown away.
                try { DateTime.Now.ToString(TimeFormat); }
                catch (FormatException) { return "时间格式无效"; }
            }
            // The initial and step values matter only when a serial is used. With SerialDigit 0,
            // negative values pass.
            if (SerialDigit > 0)
            {
                if (SerialInitValue < 0) return "顺序号初始值不能小于 0";
                if (StepValue < 1) return "顺序号递增值不能小于 1";
            }
            return null;
        }
    }
}
