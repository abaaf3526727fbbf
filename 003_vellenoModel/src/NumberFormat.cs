/*
 * Describes how a numeric field is shown: decimal places, zero padding, a special format, a
 * currency symbol, a unit, and whether very large or small values switch to scientific notation.
 * The get-methods return the stored settings as they are, and getScientificFormat builds a format
 * string from the decimal count and the padding flag.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 数值的显示格式，以 XML 保存在字段的选项中
    /// </summary>
    [Serializable]
    public class NumberFormat
    {
        public NumberFormat()
        {
            // Defaults to two decimal places; every other setting starts at its type default.
            DecimalBitLength = 2;
        }

        public NumberFormat(byte decimalBitLength, bool fullDecimalBits)
        {
            DecimalBitLength = decimalBitLength;
            FullDecimalBits = fullDecimalBits;
        }

        /// <summary>
        /// 小数位数
        /// </summary>
        public byte DecimalBitLength { get; set; }

        /// <summary>
        /// 小数位不足时补 0
        /// </summary>
        public bool FullDecimalBits { get; set; }

        public NumSpecialFormat SpecialFormat { get; set; }

        /// <summary>
        /// SpecialFormat 为 Custom 时的 .NET 格式字符串
        /// </summary>
        public string CustomFormat { get; set; }

        public string CurrencySymbol { get; set; }

        public string Unit { get; set; }

        /// <summary>
        /// 很大或很小的数用科学计数法显示
        /// </summary>
        public bool EnScientificNotation { get; set; }

        public int getDecimalCount()
        {
            return DecimalBitLength;
        }

        public bool useFullDecimalBits()
        {
            return FullDecimalBits;
        }

        /// <summary>
        /// 跟在数值后面的单位
        /// </summary>
        public string getVariableFormat()
        {
            return Unit;
        }

        /// <summary>
        /// 科学计数法的格式字符串，如两位小数时为“0.##E-0”
        /// </summary>
        public string getScientificFormat()
        {
            // PadRight widens "0." to DecimalBitLength + 2 characters, e.g. 3 decimals give
            // "0.000E-0" when FullDecimalBits is true and "0.###E-0" when false; 0 decimals leave
            // "0." and give "0.E-0".
            return "0.".PadRight(DecimalBitLength + 2, FullDecimalBits ? '0' : '#') + "E-0";
        }
    }
}
