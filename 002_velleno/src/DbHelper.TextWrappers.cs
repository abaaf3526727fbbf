/*
 * Wraps single framework calls behind static methods that take loosely typed object arguments,
 * cast them to the concrete type and return the result as object. The calls cover connections,
 * commands, regex matching, strings, files and monitors. Casting happens inside each wrapper, so a
 * wrong argument type throws InvalidCastException at the call. Two small nested classes carry one
 * field each, so a single method can append record IDs to a shared builder or compare filter names
 * against a stored name.
 */
using ICSharpCode.SharpZipLib.Zip;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using velleno.Model;
using System.Linq;
using System.Web;
using System.IO;
using System.Text.RegularExpressions;

namespace velleno
{
    public static partial class DbHelper
    {
        /// <summary>
        /// Returns local time, not UTC.
        /// </summary>
        internal static System.DateTime GetNow()
        {
            return DateTime.Now;
        }

        internal static void CloseConnection(object a)
        {
            ((System.Data.Common.DbConnection)a).Close();
        }

        internal static object GetConnectionString(object a)
        {
            return ((System.Data.Common.DbConnection)a).ConnectionString;
        }

        internal static object MapServerPath(object a, object b)
        {
            return ((System.Web.HttpServerUtility)a).MapPath((string)b);
        }

        /// <summary>
        /// The calling thread must own the lock on this object, otherwise
        /// SynchronizationLockException is thrown.
        /// </summary>
        internal static void ExitMonitor(object a)
        {
            System.Threading.Monitor.Exit(a);
        }

        internal static object RegexReplace(object a, object b, object c)
        {
            return ((System.Text.RegularExpressions.Regex)a).Replace((string)b, (string)c);
        }

        /// <summary>
        /// File.Move throws if the destination already exists.
        /// </summary>
        internal static void MoveFile(object a, object b)
        {
            File.Move((string)a, (string)b);
        }

        /// <summary>
        /// string.Concat treats null parts as empty, so ("a", null, "b", "c") gives "abc".
        /// </summary>
        internal static object ConcatFour(object a, object b, object c, object d)
        {
            return string.Concat((string)a, (string)b, (string)c, (string)d);
        }

        internal static object GetExceptionMessage(object a)
        {
            return ((Exception)a).Message;
        }

        /// <summary>
        /// Only casts both arguments and forwards them to getSqlKeywordIndex.
        /// </summary>
        internal static int FindSqlKeywordIndex(object a, object b)
        {
            return getSqlKeywordIndex((string)a, (string)b);
        }

        internal static object GetMatchGroups(object a)
        {
            return ((System.Text.RegularExpressions.Match)a).Groups;
        }

        /// <summary>
        /// An unknown group name does not throw; it yields a group whose Success is false, which
        /// IsGroupSuccess reports.
        /// </summary>
        internal static object GetGroupByName(object a, object b)
        {
            return ((System.Text.RegularExpressions.GroupCollection)a)[(string)b];
        }

        internal static bool IsGroupSuccess(object a)
        {
            return ((System.Text.RegularExpressions.Group)a).Success;
        }

        internal static bool IsRegexMatch(object a, object b, System.Text.RegularExpressions.RegexOptions c)
        {
            return System.Text.RegularExpressions.Regex.IsMatch((string)a, (string)b, c);
        }

        internal static object SubstringFrom(object a, int b)
        {
            return ((string)a).Substring(b);
        }

        /// <summary>
        /// The comparison is culture-sensitive because no StringComparison is passed.
        /// </summary>
        internal static bool StartsWithText(object a, object b)
        {
            return ((string)a).StartsWith((string)b);
        }

        internal static object GetRegexMatches(object a, object b)
        {
            return ((System.Text.RegularExpressions.Regex)a).Matches((string)b);
        }

        /// <summary>
        /// An index outside the collection throws ArgumentOutOfRangeException.
        /// </summary>
        internal static object GetMatchAt(object a, int b)
        {
            return ((System.Text.RegularExpressions.MatchCollection)a)[b];
        }

        internal static object GetRegexMatch(object a, object b)
        {
            return ((System.Text.RegularExpressions.Regex)a).Match((string)b);
        }

        internal static object GetCaptureValue(object a)
        {
            return ((System.Text.RegularExpressions.Capture)a).Value;
        }

        internal static object StringToCharArray(object a)
        {
            return ((string)a).ToCharArray();
        }

        /// <summary>
        /// Meant to pair with StringToCharArray: trimming "[x]" with the characters of "[]" gives
        /// "x".
        /// </summary>
        internal static object TrimChars(object a, object b)
        {
            return ((string)a).Trim((char[])b);
        }

        internal static object GetParameterName(object a)
        {
            return ((System.Data.Common.DbParameter)a).ParameterName;
        }

        internal static DbType GetParameterDbType(object a)
        {
            return ((System.Data.Common.DbParameter)a).DbType;
        }

        /// <summary>
        /// The value is in seconds, and 0 removes the limit.
        /// </summary>
        internal static void SetCommandTimeout(object a, int b)
        {
            ((System.Data.Common.DbCommand)a).CommandTimeout = b;
        }

        /// <summary>
        /// The second argument is the start and the third is the length, so ("abcdef", 2, 3) gives
        /// "cde".
        /// </summary>
        internal static object SubstringRange(object a, int b, int c)
        {
            return ((string)a).Substring(b, c);
        }

        internal static object RegexReplaceString(object a, object b, object c)
        {
            return ((System.Text.RegularExpressions.Regex)a).Replace((string)b, (string)c);
        }

        /// <summary>
        /// Rounds toward positive infinity: 2.1 gives 3 and -2.1 gives -2.
        /// </summary>
        internal static double GetCeiling(double a)
        {
            return System.Math.Ceiling(a);
        }

        /// <summary>
        /// The string-plus-object[] overload treats the string as a stored procedure name and
        /// assigns the values to its parameters in order.
        /// </summary>
        internal static object RunDataSetQuery(object a, object b, object c)
        {
            return ((Microsoft.Practices.EnterpriseLibrary.Data.Database)a).ExecuteDataSet((string)b, (object[])c);
        }

        /// <summary>
        /// Builder must be assigned before AppendRecordId runs, or the append fails on null.
        /// </summary>
        private sealed class RecordIdWriter
        {
            public System.Text.StringBuilder Builder;

            public RecordIdWriter()
            {
            }

            /// <summary>
            /// Every ID gets a trailing comma, so IDs 5 and 9 give "5,9,".
            /// </summary>
            internal void AppendRecordId(velleno.Model.ObjIndex idx)
            {
                AppendText(Builder, idx.RecordID.ToString() + ",");
            }

            internal static object AppendText(object a, object b)
            {
                return ((System.Text.StringBuilder)a).Append((string)b);
            }
        }

        /// <summary>
        /// filterName is set once, then MatchesFilter can be applied to each Filter in turn.
        /// </summary>
        private sealed class FilterNameMatcher
        {
            public string filterName;

            public FilterNameMatcher()
            {
            }

            internal bool MatchesFilter(velleno.Model.Filter item)
            {
                return NamesEqual(item.Name, filterName);
            }

            /// <summary>
            /// The == operator on strings is ordinal and case-sensitive, and two nulls compare
            /// equal.
            /// </summary>
            internal static bool NamesEqual(object a, object b)
            {
                return (string)a == (string)b;
            }
        }
    }
}
