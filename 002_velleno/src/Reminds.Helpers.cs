/*
 * Gives the rest of the Reminds class object-typed shortcuts to string, regex, StringBuilder,
 * ADO.NET, Enterprise Library Database and model calls. Each helper casts its object arguments to
 * the real type, makes one call and hands the result back, boxed as object unless the result is a
 * value type. The helpers keep no state and depend on no call order, so any of them can be used on
 * its own.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Text;
using System.Text.RegularExpressions;
using velleno.Model;
using velleno.Utility;

namespace velleno
{
    public static partial class Reminds
    {
        #region Help method

        private sealed partial class Helpers
        {
            /// <summary>
            /// The object parameters of the methods below are cast back to their real types, so passing the wrong
            /// type throws InvalidCastException at the call, not later.
            /// </summary>
            internal static void Sleep(int milliseconds)
            {
                // Blocks the calling thread: 0 gives up the rest of its time slice, -1 waits
                // forever, and any other negative value throws ArgumentOutOfRangeException.
                System.Threading.Thread.Sleep(milliseconds);
            }

            internal static DateTime Now()
            {
                // Local wall-clock time with Kind Local, so differences across a daylight-saving
                // change can be off by an hour.
                return DateTime.Now;
            }

            internal static object Concat(object first, object second, object third, object fourth)
            {
                // string.Concat treats a null part as empty, so Concat(null, "a", null, "b")
                // returns "ab" rather than throwing.
                return string.Concat((string)first, (string)second, (string)third, (string)fourth);
            }

            internal static object GetString(object record, int index)
            {
                return ((IDataRecord)record).GetString(index);
            }

            /// <summary>
            /// Not an ordinal search: the string overload of IndexOf compares with the current
            /// culture. It returns -1 when the value is missing and 0 when the value is empty.
            /// </summary>
            internal static int IndexOf(object text, object value)
            {
                return ((string)text).IndexOf((string)value);
            }

            internal static object CloneCommand(object database, object command)
            {
                return DbHelper.CloneCommand((Database)database, (DbCommand)command);
            }

            internal static int CountFields(object fields)
            {
                // The cast needs an actual List<Field>; any other IList<Field> throws here.
                return ((List<Field>)fields).Count;
            }

            internal static object RegexReplace(object regex, object input, object replacement)
            {
                // Replaces every match, not just the first, and $1 or ${name} in the replacement
                // pick up groups. For example, pattern \s+ with replacement " " turns "a  b\tc"
                // into "a b c".
                return ((Regex)regex).Replace((string)input, (string)replacement);
            }

            internal static bool Read(object reader)
            {
                return ((IDataReader)reader).Read();
            }

            internal static bool IsDBNull(object record, int index)
            {
                // Lets a caller test a column before GetString, GetByte or GetValue, since the
                // typed getters are not meant for database nulls.
                return ((IDataRecord)record).IsDBNull(index);
            }

            internal static int GetTempletId(object templet)
            {
                return ((Templet)templet).ID;
            }

            internal static object GetField(int templetId, object fieldName)
            {
                return Fields.getField(templetId, (string)fieldName);
            }

            internal static bool AreSameField(object left, object right)
            {
                // Uses whatever == operator Field defines, which is reference identity unless
                // Field overloads it.
                return (Field)left == (Field)right;
            }

            internal static DataType GetDataType(object field)
            {
                return ((Field)field).DataType;
            }

            internal static bool IsUnitField(object field)
            {
                return Fields.IsUnitField((Field)field);
            }

            internal static bool IsEnumDefined(Type enumType, object value)
            {
                // Throws ArgumentException when the value's type is neither the enum type nor its
                // underlying type. A combination of flags that has no single named member gives
                // false.
                return Enum.IsDefined(enumType, value);
            }

            internal static Type GetTypeFromHandle(RuntimeTypeHandle handle)
            {
                return Type.GetTypeFromHandle(handle);
            }

            internal static object Concat(object first, object second, object third)
            {
                return string.Concat((string)first, (string)second, (string)third);
            }

            internal static bool IsUserField(object field)
            {
                return Fields.IsUserField((Field)field);
            }

            internal static object Append(object builder, object text)
            {
                // Returns the same builder, so calls can be chained. A null string appends
                // nothing.
                return ((StringBuilder)builder).Append((string)text);
            }

            /// <summary>
            /// A null argument casts to a null IDisposable and then throws NullReferenceException.
            /// Readers from ExecuteReader need to go through here once the caller is done with
            /// them.
            /// </summary>
            internal static void Dispose(object disposable)
            {
                ((IDisposable)disposable).Dispose();
            }

            internal static int GetBuilderLength(object builder)
            {
                // A Length of 0 tells the caller nothing has been appended yet.
                return ((StringBuilder)builder).Length;
            }

            internal static void SetCommandText(object command, object text)
            {
                ((DbCommand)command).CommandText = (string)text;
            }

            internal static object Concat(object first, object second)
            {
                // With both parts null the result is an empty string, never null.
                return string.Concat((string)first, (string)second);
            }

            internal static object ExecuteReader(object database, object command)
            {
                return ((Database)database).ExecuteReader((DbCommand)command);
            }

            internal static object GetValue(object record, int index)
            {
                // Unlike the typed getters, the indexer returns DBNull.Value for a database null
                // instead of throwing, so callers compare with DBNull rather than null.
                return ((IDataRecord)record)[index];
            }

            internal static object Split(object text, object separators, StringSplitOptions options)
            {
                // A null or empty separator array splits on white space. RemoveEmptyEntries drops
                // the blanks, so "a,,b" split on ',' gives two parts, not three.
                return ((string)text).Split((char[])separators, options);
            }

            internal static object TrimEnd(object text, object suffix)
            {
                return Util.TrimEnd((string)text, (string)suffix);
            }

            internal static object AsText(object value)
            {
                return Util.AsText(value);
            }

            internal static object ToCharArray(object text)
            {
                // Returns a new array each time, so changing it leaves the string as it was.
                return ((string)text).ToCharArray();
            }

            internal static int CountSpecialTexts(object specialTexts)
            {
                return ((Dictionary<Field, SpecialText>)specialTexts).Count;
            }

            internal static void AddRange(object collection, object values)
            {
                ((StringCollection)collection).AddRange((string[])values);
            }

            internal static int CountStrings(object set)
            {
                return ((HashSet<string>)set).Count;
            }

            internal static object UrlEncode(object text)
            {
                // Encodes spaces as '+' and other reserved characters as %XX using UTF-8, so "a
                // b&c" becomes "a+b%26c". Null input returns null.
                return System.Web.HttpUtility.UrlEncode((string)text);
            }

            internal static byte GetByte(object record, int index)
            {
                return ((IDataRecord)record).GetByte(index);
            }

            internal static object ExecuteDataSet(object database, object command)
            {
                return ((Database)database).ExecuteDataSet((DbCommand)command);
            }

            internal static object GetRows(object table)
            {
                // The table's live row collection, not a copy, so rows added or removed later show
                // up through it.
                return ((DataTable)table).Rows;
            }

            internal static bool IsNullOrEmpty(object text)
            {
                // A string of only white space counts as not empty and gives false.
                return string.IsNullOrEmpty((string)text);
            }

            internal static object ConcatAll(object parts)
            {
                // Null elements count as empty, and an empty array gives an empty string.
                return string.Concat((string[])parts);
            }

            internal static object GetSnapshot(object templet, object filter, Incident incident, object table)
            {
                return Data.getSnapshot((Templet)templet, (Filter)filter, incident, (string)table);
            }

            internal static object Insert(object text, int index, object value)
            {
                // Returns a new string. An index below 0 or above the text's length throws
                // ArgumentOutOfRangeException.
                return ((string)text).Insert(index, (string)value);
            }

            internal static RemindContent CreateRemindInfo(object incidentId, object templateId, object currentStatus,
                object templateType, object userId)
            {
                // The five values are passed on in the same order, and each must be a string or
                // null.
                return Reminds.MakeRemindInfo((string)incidentId, (string)templateId, (string)currentStatus,
                    (string)templateType, (string)userId);
            }

            internal static int ExecuteNonQuery(object database, CommandType commandType, object commandText)
            {
                // The returned count is the number of rows affected, as reported by the provider.
                return ((Database)database).ExecuteNonQuery(commandType, (string)commandText);
            }

            internal static bool AlwaysTrue()
            {
                return true;
            }

            internal static bool AlwaysFalse()
            {
                return false;
            }
        }

        #endregion
    }
}
