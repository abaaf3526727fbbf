/*
 * Returns the first-declared name of an enum value when several names share one number, so the
 * output does not depend on which alias ToString() picks. A value-to-name table is built once per
 * enum type by reflection and cached in a concurrent dictionary. Every value is turned into a
 * ulong first, so signed and unsigned underlying types share one key space.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Reflection;

namespace velleno
{
    /// <summary>
    /// 枚举值的名称。模型的枚举给一个值起了多个同值的名称（如 求和 = sum），ToString() 返回其中哪一个没有规定；
    /// 这里取声明在最前的那个（即该值本来的名称），用于SQL、文件夹和交给AI的说明。
    /// </summary>
    internal static class EnumNames
    {
        private static readonly ConcurrentDictionary<Type, Dictionary<ulong, string>> names = new ConcurrentDictionary<Type, Dictionary<ulong, string>>();

        public static string Name(this Enum value)
        {
            if (value == null) return null;
            Dictionary<ulong, string> map = names.GetOrAdd(value.GetType(), t =>
            {
                var d = new Dictionary<ulong, string>();
                // Fields come in the order they are declared; the first name of a value wins.
                foreach (System.Reflection.FieldInfo f in t.GetFields(BindingFlags.Public | BindingFlags.Static))
                {
                    ulong v = ToUInt64(f.GetValue(null));
                    if (!d.ContainsKey(v)) d[v] = f.Name;
                }
                return d;
            });
            string name;
            // A value with no declared field, such as a combination of flags, falls back to
            // ToString().
            return map.TryGetValue(ToUInt64(value), out name) ? name : value.ToString();
        }

        private static ulong ToUInt64(object value)
        {
            switch (Convert.GetTypeCode(value))
            {
                case TypeCode.SByte: case TypeCode.Int16: case TypeCode.Int32: case TypeCode.Int64:
                    // Signed values are sign-extended and then reinterpreted, so -1 becomes
                    // ulong.MaxValue whether it comes from a field or from the argument, and both
                    // lookups meet on the same key.
                    return unchecked((ulong)Convert.ToInt64(value));
                default:
                    return Convert.ToUInt64(value);
            }
        }
    }
}
