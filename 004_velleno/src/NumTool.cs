/*
 * Turns a decimal amount into Chinese capital numerals. ConvertSum rounds the amount and splits it
 * into whole yuan and cents. It sends the whole part to Integer, then adds the 角 and 分 digits.
 * Integer writes the number four digits at a time, putting a section unit after each group.
 */
using System;
using System.Text;
using velleno.Model;

namespace velleno
{
    /// <summary>Numbers in words: an amount in Chinese capital numerals (壹贰叁…) as cheques and invoices write it.</summary>
    public static class NumTool
    {
        const string Digits = "零壹贰叁肆伍陆柒捌玖";
        static readonly string[] Units = { "", "拾", "佰", "仟" };
        static readonly string[] Sections = { "", "万", "亿", "万亿" };

        /// <summary>The amount in capitals, rounded to the format's decimals (at most 2: 角 and 分), ending with 整 when whole.</summary>
        public static string ConvertSum(decimal value, NumberFormat format)
        {
            // A null format gives 2 decimals, and any larger count is capped at 2.
            int decimals = format == null ? 2 : Math.Min((int)format.DecimalBitLength, 2);
            decimal amount = Math.Round(Math.Abs(value), decimals, MidpointRounding.AwayFromZero);
            long whole = (long)Math.Floor(amount);
            // For example, 12.05 gives whole 12 and cents 5, so jiao is 0 and fen is 5.
            int cents = (int)Math.Round((amount - whole) * 100);
            var sb = new StringBuilder(value < 0 ? "负" : "");
            if (whole > 0) sb.Append(Integer(whole)).Append("元");
            int jiao = cents / 10, fen = cents % 10;
            if (jiao == 0 && fen == 0) return (whole == 0 ? "零元" : sb.ToString()) + "整";
            if (jiao > 0) sb.Append(Digits[jiao]).Append("角");
            else if (whole > 0) sb.Append("零");
            if (fen > 0) sb.Append(Digits[fen]).Append("分");
            return sb.ToString();
        }

        static string Integer(long n)
        {
            var groups = new System.Collections.Generic.List<int>();
            // Groups are stored lowest first; for example, 1000500 gives [500, 100].
            for (; n > 0; n /= 10000) groups.Add((int)(n % 10000));
            var sb = new StringBuilder();
            bool gap = false;
            for (int g = groups.Count - 1; g >= 0; g--)
            {
                int part = groups[g];
                // An all-zero group writes nothing, but it marks a gap once digits precede it.
                if (part == 0) { gap = sb.Length > 0; continue; }
                // Traced: 1000500 gives 壹佰万, then 零 because 500 < 1000, then 伍佰.
                if (sb.Length > 0 && (gap || part < 1000)) sb.Append('零');
                gap = false;
                bool zero = false, started = false;
                for (int i = 3; i >= 0; i--)
                {
                    int d = part / (int)Math.Pow(10, i) % 10;
                    // zero is set only after a digit is written, so leading and trailing zeros are
                    // skipped and a run of inner zeros gives one 零.
                    if (d == 0) { zero = started; continue; }
                    if (zero) { sb.Append('零'); zero = false; }
                    sb.Append(Digits[d]).Append(Units[i]);
                    started = true;
                }
                sb.Append(Sections[g]);
            }
            return sb.ToString();
        }
    }
}
