using System;
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;
using System.Collections.Generic;
using System.Collections;
using System.Text;

namespace velleno
{
    public static partial class Data
    {
        /// <summary>
        /// NoInlining keeps this helper as its own stack frame, so it stays visible as a separate
        /// method in stack traces and is never folded into callers. Every helper in this class
        /// carries the same attribute for the same reason.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool sV2BeD5lMCfhJIgMiG6(object a, object b)
        {
            // Uses the static Regex cache, so repeated patterns are not recompiled on every call.
            // A null input or pattern throws ArgumentNullException.
            return Regex.IsMatch((string)a, (string)b);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object KFftiM5iWdOSovMrdba(object a, object b, object c, object d)
        {
            // A null part concatenates as an empty string, so the result is never null.
            return (string)a + (string)b + (string)c + (string)d;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object LogicText(velleno.Model.LogicOperator logic)
        {
            return logicToString(logic);
        }
        /// <summary>
        /// Inserts text in place and returns the same builder. The index must be between 0 and the
        /// current length inclusive. For example, inserting "x" at 2 into "abcd" gives "abxcd".
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object N9rQO05o2Po5xPpm5Tr(object a, int b, object c)
        {
            return ((StringBuilder)a).Insert(b, (string)c);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object RandomCode(int length)
        {
            return Util.RanCode(length);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool UHkOq15GIIKV5ubyTq6(object a, object b)
        {
            // This is ordinal string equality. It is case-sensitive, and two nulls compare as
            // equal.
            return (string)a == (string)b;
        }
        /// <summary>
        /// ToLower uses the current culture, so the result can differ between server locales.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object OkjfUn5zI4GdkTfCPJ8(object a)
        {
            return ((string)a).ToLower();
        }
        /// <summary>
        /// This is local server time, not UTC, so stored timestamps depend on the server's time
        /// zone.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static DateTime CurrentTime()
        {
            return DateTime.Now;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object SqlTime(DateTime dateTime)
        {
            return Time.getSqlTime(dateTime);
        }
        /// <summary>
        /// Runs the text inside the given transaction, so the caller must commit or roll back. The
        /// transaction's connection must be the one the Database would use.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int aQVIDjIC4Jhxd8ByXMn(object a, object b, CommandType c, object d)
        {
            return ((Database)a).ExecuteNonQuery((DbTransaction)b, (CommandType)c, (string)d);
        }
        /// <summary>
        /// Only after this call do the statements run through the transaction become durable.
        /// Skipping it leaves them to roll back when the transaction is disposed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void clW6EUI6cXsGraN7UVQ(object a)
        {
            ((DbTransaction)a).Commit();
        }
        /// <summary>
        /// This is an operator comparison on Field, which is reference inequality unless Field
        /// overloads the operator.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool qka8ySIHmLY7oDD3A8F(object a, object b)
        {
            return (Field)a != (Field)b;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object bPIPWOIsTD8s1jXUWSH(object a, System.Web.UI.WebControls.SortDirection b, object c)
        {
            return MakeSortSQL((Field)a, b, (string)c);
        }
        /// <summary>
        /// The options apply only to this match. For example, IgnoreCase makes "ABC" match the
        /// pattern "abc".
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool L2geqbIaWDkiL3swSVR(object a, object b, System.Text.RegularExpressions.RegexOptions c)
        {
            return Regex.IsMatch((string)a, (string)b, c);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object D2MRNXIRhdEGVIOhXuW(object a)
        {
            return ((string)a).ToCharArray();
        }
        /// <summary>
        /// Removes any of the given characters from both ends. A null or empty array trims
        /// whitespace instead.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object hwoYwwImJAXKb8t9ivK(object a, object b)
        {
            return ((string)a).Trim((char[])b);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static DbType CbkscsIFYyIBwD6RqQU(object a)
        {
            return Fields.getDbtype((Field)a);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static DateTimeType iX49QyI7vPoZwMEPek7(object a)
        {
            return Fields.getDateTimeType((Field)a);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object VhrEMWIjnwPUIwF1G3Y(object a, DateTimeType timeType)
        {
            return Time.AsValue((string)a, (DateTimeType)timeType);
        }
        /// <summary>
        /// Adds a named input parameter. The DbType should come from the field's metadata so that
        /// dates and numbers are typed correctly.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void DYiIikI2gCT8paB3IHi(object a, object b, object c, DbType d, object e)
        {
            ((Database)a).AddInParameter((DbCommand)b, (string)c, (DbType)d, (object)e);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object NC2OiiIXSKwbJ1fxpRf(object a)
        {
            return Util.filterForLikeSQL((string)a);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static DataType a72oEXI411QZqPomjMK(object a)
        {
            return Fields.getDataType((Field)a);
        }
        /// <summary>
        /// Valid only after MoveNext has returned true. Reading it before the first call, or after
        /// the end, is undefined or throws.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object lqYbj5IUP7SZDnHpsNl(object a)
        {
            return ((System.Collections.IEnumerator)a).Current;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object MerXNCI5LhvQcPpjWkL(object a)
        {
            return ((Capture)a).Value;
        }
        /// <summary>
        /// Returns false once the sequence is exhausted, and the caller's loop ends on that.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool f0OCLKII8wOTr5SfTsv(object a)
        {
            return ((System.Collections.IEnumerator)a).MoveNext();
        }
        /// <summary>
        /// Returns the first column of the first row. The result is null when there are no rows and
        /// DBNull.Value when that cell is SQL NULL, so callers must handle both cases.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object ft9jseIDYTaAhhNTggg(object a, object b)
        {
            return ((Database)a).ExecuteScalar((DbCommand)b);
        }
        /// <summary>
        /// Matching starts at character index b, which must be between 0 and the input length
        /// inclusive, or the call throws ArgumentOutOfRangeException. Matches are found lazily as
        /// the collection is enumerated.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object eFKlJjIbY6nJFZ6iAKd(object a, object b, int c)
        {
            return ((Regex)a).Matches((string)b, (int)c);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool qRQDjwI3Inb8p8bPTsl(object a)
        {
            return ((Group)a).Success;
        }
        /// <summary>
        /// A group name that is not in the pattern returns a group whose Success is false. It does
        /// not throw, so check Success before reading Value or Index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object U3qmCAIVRkXymdmfT1e(object a, object b)
        {
            return ((GroupCollection)a)[(string)b];
        }
        /// <summary>
        /// Index and Length, taken together, locate the match in the input. For example, a match at
        /// Index 4 with Length 3 covers characters 4 through 6. They are used to splice text back
        /// in with Insert.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int EqbeGoIKWTu8w9Bit8A(object a)
        {
            return ((Capture)a).Index;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int BYbNGeI1i6KX5L7VhmE(object a)
        {
            return ((Capture)a).Length;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int ybPnjcIhRYs0e81aH3u(object a)
        {
            return ((DbParameterCollection)a).Count;
        }
        /// <summary>
        /// Returns null outside an ASP.NET request, for example on a background task. Callers must
        /// check for null before reading Session.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object CurrentContext()
        {
            return System.Web.HttpContext.Current;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object TempletPowerOf(int tid)
        {
            return Power.getTempletPower((Int32)tid);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static velleno.Model.OperatePower VAUrK6IOiuS46yAQ5LL(object a)
        {
            return ((velleno.Model.TempletPower)a).MainPower;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object RhD2ThIwFLj3Nv5yZFw(object a)
        {
            return ((velleno.Model.Templet)a).ViewSetting;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool luWR9AIg9hsqqrhcG47(object a)
        {
            return Util.Have((System.Collections.ICollection)a);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int DbI1X1IN8ALW2eMsioa(object a)
        {
            return ((List<velleno.Model.CondFormat>)a).Count;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int f3xnCKILDhrilitN724(object a)
        {
            return ((List<Field>)a).Count;
        }
        /// <summary>
        /// Replaces every match. The replacement string can use $1-style group references, so a
        /// literal '$' in it must be written as "$$".
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object Mt9opxIyiILSMpTbyZT(object a, object b, object c)
        {
            return Regex.Replace((string)a, (string)b, (string)c);
        }
        /// <summary>
        /// With RemoveEmptyEntries, runs of separators produce no empty items. For example, "a,,b"
        /// splits into ["a","b"].
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object CJbcPDIES312vKFn6YK(object a, object b, StringSplitOptions c)
        {
            return ((string)a).Split((char[])b, (StringSplitOptions)c);
        }
        /// <summary>
        /// The connection must already be open. Only one transaction can be active per connection
        /// on most providers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object NK73JIIttdw2UJsDpw6(object a)
        {
            return ((DbConnection)a).BeginTransaction();
        }
        /// <summary>
        /// Binds the command to the transaction's connection for this call. Use the same
        /// transaction for every statement that must succeed or fail together.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int iXBTCYIdNaKJGxNQILJ(object a, object b, object c)
        {
            return ((Database)a).ExecuteNonQuery((DbCommand)b, (DbTransaction)c);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int ND9hDeI8Vqjjc7EppEO(object a, object b)
        {
            return DbHelper.getSqlKeywordIndex((string)a, (string)b);
        }
        /// <summary>
        /// Replaces the SQL text and keeps any parameters already added. Clear them first if the
        /// new text uses different names.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void dMhVI1Irdb4gfyv92Ay(object a, object b)
        {
            ((DbCommand)a).CommandText = (string)b;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int j160KJIYRJajUyIEquK(object a, int b)
        {
            return ((System.Data.IDataRecord)a).GetInt32(b);
        }
        /// <summary>
        /// Becomes null once the transaction has been committed or rolled back, so read it before
        /// ending the transaction if the connection is still needed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object wNWiFJI9rhYj6JBt05T(object a)
        {
            return ((DbTransaction)a).Connection;
        }
        /// <summary>
        /// Message alone loses the stack trace and any inner exceptions.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object DsJqS4IMugZe0M7Tf4q(object a)
        {
            return ((Exception)a).Message;
        }
        /// <summary>
        /// The reader keeps its connection open until the reader is disposed. The caller owns the
        /// reader and must close it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object YgrLjDIeP3N4sgCIGvJ(object a, object b)
        {
            return ((Database)a).ExecuteReader((DbCommand)b);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool iRGP7vInQyvPQqsxPEg(object a)
        {
            return ((Field)a).IsAutoFill;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object yr2vYaIZTgWqR4HSajL(object a)
        {
            return getDefaultValue((Field)a);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void dWLylxIBwO2xKMRSKaJ(object a, velleno.Model.DataType b)
        {
            ((Field)a).DataType = b;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object NotNull(object value, object fallback)
        {
            return Util.ToNotNull(value, fallback);
        }
        /// <summary>
        /// The index must satisfy 0 &lt;= b &lt; Length, or the call throws
        /// IndexOutOfRangeException.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static char JZ6CxUIfiTXHRoULs3G(object a, int b)
        {
            return (char)((string)a)[(Int32)b];
        }
        /// <summary>
        /// IndexOf with a string argument is culture-sensitive and returns -1 when the text is not
        /// found. An empty search string returns 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int aWGcHoIqOlLqPsf6npE(object a, object b)
        {
            return ((string)a).IndexOf((string)b);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool eqnhktIuFNG1GPqenmE(Util.ValidateType a, object b, object c, bool d)
        {
            return Util.RegexValidate((Util.ValidateType)a, (string)b, (string)c, (bool)d);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool trQdYFI0ElW0pGbQTDZ(object a)
        {
            return Users.CheckUserName((string)a);
        }
        /// <summary>
        /// Parsing uses the current culture and throws FormatException on text it cannot read.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static DateTime ctE820IT7Wu746FRorM(object a)
        {
            return DateTime.Parse((string)a);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object zIW0QBIJs8Ui0ivTuND(object a, object b)
        {
            return getFieldValue((ObjItem)a, (Field)b);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool ItygHPIlmQgv9fKB90r(object a)
        {
            return ((Field)a).IsDynamicType;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int nkRj3AIi6V0rpvDOh8m(object a)
        {
            return ((Field)a).TempletId;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool jnmmgFIvNwHxGUoH8Z7(object a)
        {
            return ((Carryover)a).Enabled;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static CarryMoment pIh9QHIPlBFpwcUh5dB(object a)
        {
            return ((Carryover)a).CarryMoment;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static DetailMap U5tPiaIoufxfk3sp4nZ(object a)
        {
            return ((Carryover)a).DetailMap;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object uTgyT8IphAg2DpcQdv2(object a)
        {
            // Starts the delegate on the thread pool and returns the Task without awaiting it.
            // Exceptions thrown inside the action stay on the returned Task and reach no caller
            // unless someone observes that Task. HttpContext.Current is generally null on the pool
            // thread, so the action should not rely on the web session.
            return System.Threading.Tasks.Task.Run((System.Action)a);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool qPXqRZIGhFXCBE5xSG1(object a)
        {
            return ((Carryover)a).AutoRun;
        }
        /// <summary>
        /// Compares ticks only and ignores DateTimeKind. Equal times return false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool IsLater(DateTime first, DateTime second)
        {
            return (DateTime)first > (DateTime)second;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int F1JcMlDQq40QlRySpcN(object a)
        {
            return ((Dictionary<string, KeyValuePair<Templet, Carryover>>)a).Count;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object TPew5JDWeV3TA56nBsZ(object a, int b)
        {
            return ((Carryover)a).UniqueKey((int)b);
        }
        /// <summary>
        /// Uses the same operator rule as the Field comparison. It is typically used as a null
        /// check against a filter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool OaBOYrDCahguBVdbn6l(object a, object b)
        {
            return (Filter)a != (Filter)b;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object Del030D6jWMTHocjBqb(object a)
        {
            return ((velleno.Model.Carryover)a).Condition;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void nQKtMlDHRnLdpMGaBgc(object a)
        {
            Users.SystemLog((string)a);
        }
        /// <summary>
        /// This changes only the object in memory. The change persists only after the template's
        /// extended settings are written back.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void NnoGKiDsP0pQ37dBFkH(object a, DateTime b)
        {
            ((Carryover)a).LastRun = (DateTime)b;
        }
        /// <summary>
        /// Persists the template's extended settings. It is called after carry-over fields such as
        /// LastRun are changed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void xIfvNxDabq6Zlsy1jib(object a)
        {
            Templets.UpdateExtSetting((Templet)a);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object zVuXskDRoFka9xFLq4J(object a)
        {
            return ((Templet)a).WorkFlow;
        }
        /// <summary>
        /// The command is created without parameters. Add values through AddInParameter rather than
        /// splicing them into the text.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object h9AdyKDmtZKibBl0Hhs(object a, object b)
        {
            return ((Database)a).GetSqlStringCommand((string)b);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object CurrentUserName()
        {
            return Util.getUserName();
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool UloEVhD7BrsNBQZ5MYO(object a, object b)
        {
            return (Filter)a == (Filter)b;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object cLgJOMDj9uEpntwZuM3(object a)
        {
            return ((Filter)a).Name;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static DateTimeType RlHRiKD2McMAYHJiAij(object a)
        {
            return ((Field)a).DateTimeType;
        }
        /// <summary>
        /// StartsWith with a string argument is culture-sensitive. An empty prefix always returns
        /// true.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool JL3nMhDXyuFa8qBsK29(object a, object b)
        {
            return ((string)a).StartsWith((string)b);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object UDKomxD4TMQPLnEN7G6(object a, object b)
        {
            return ((string)a).TrimStart((char[])b);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object tGPCWsDUSaVSAtERvsF(object a, DateTimeType timeType)
        {
            return Time.AsText((string)a, (DateTimeType)timeType);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object WMXcb2D51JLlDB0NorK(object a)
        {
            return ((velleno.Model.Field)a).Name;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object qZpLsdDIlkQ9oPCmMgG(object a, object b, object c)
        {
            return ((string)a).Replace((string)b, (string)c);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool cbxeUjDDT2GcVMRRJFG(object a)
        {
            return Util.IsNumeric((string)a);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static DateTime B1eKLtDbKcW1b8O22Mq(object a, bool atEnd)
        {
            return Time.getTimePoint((string)a, (bool)atEnd);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object OperatorText(CondOperator op)
        {
            return operationToString((velleno.Model.CondOperator)op);
        }
        /// <summary>
        /// The comparison is decided by the StringComparison argument. The source string must not
        /// be null, or Equals throws.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool YTiG2mDVePVFXnsmNxH(object a, object b, StringComparison c)
        {
            return ((string)a).Equals((string)b, (StringComparison)c);
        }
        /// <summary>
        /// Performs at most d replacements; a count of -1 replaces every match. For example, a
        /// count of 1 on "a,b,c" with the pattern "," and replacement ";" gives "a;b,c".
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object dxHKGXDK0B074M4cXvp(object a, object b, object c, int d)
        {
            return ((Regex)a).Replace((string)b, (string)c, (int)d);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object FkRvOfD1cpSjQ7X8QsY(object a)
        {
            return ((DbCommand)a).Parameters;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object ABcfNpDht4rpscm1sdS(object a)
        {
            return ((string)a).Trim();
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object bu16UJDcfuhdrp08SFA(object a, object b)
        {
            return Util.TrimEnd((string)a, (string)b);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object xK0wZXDAhIjyVWgTlcL(object a, object b)
        {
            return ((string)a).TrimEnd((char[])b);
        }
        /// <summary>
        /// Returns the index at which the string was added. Duplicates are kept.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int p4MqlWDOpft6X9U2P2D(object a, object b)
        {
            return ((System.Collections.Specialized.StringCollection)a).Add((string)b);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int uOfyebDw9CwQlHGMWK9(object a)
        {
            return ((System.Collections.Specialized.StringCollection)a).Count;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object OulWO0DgqvLqPDnx7FA(object a, object b)
        {
            return Util.NoneAs((string)a, (string)b);
        }
        /// <summary>
        /// Throws FormatException when a placeholder's index is at or beyond the array length.
        /// Literal braces must be doubled.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object SiIyKHDNT6c6bSBiONg(object a, object b)
        {
            return string.Format((string)a, (object[])b);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object mB1Vs2DLNQrrmff0los(object a)
        {
            return ((velleno.Model.ViewSetting)a).DefaultSort;
        }
        /// <summary>
        /// Session is null when session state is disabled for the handler, or when the handler does
        /// not require it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object J07BbVDyBsRtvi2rWBI(object a)
        {
            return ((System.Web.HttpContext)a).Session;
        }
        /// <summary>
        /// The indexer returns null for a key that was never set; it does not throw. Callers need
        /// to handle a missing entry.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object BfxZQvDEG0tfmmFHTRw(object a, object b)
        {
            return ((System.Web.SessionState.HttpSessionState)a)[(string)b];
        }
        /// <summary>
        /// Runs outside any transaction on a connection the Database opens and closes itself. Each
        /// call therefore commits on its own.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static int Toq14vDtssaTvWg6vgq(object a, CommandType b, object c)
        {
            return ((Database)a).ExecuteNonQuery((CommandType)b, (string)c);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void MarkUpdated()
        {
            Time.SetLastUpdatedTime();
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool OperationLogEnabled()
        {
            return Sys.EnOperaLog;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object DirById(int dirid)
        {
            return Dirs.getDirById((Int32)dirid);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static bool HasDirPower(int dirid, velleno.Model.OperatePower op)
        {
            return Power.chkDirPower((Int32)dirid, (OperatePower)op);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static object H9rANn5J5Tld55alpEx(int tid, object a)
        {
            return Fields.getField((Int32)tid, (string)a);
        }


        /// <summary>
        /// Disposes whatever is passed in, such as readers, commands, connections or transactions.
        /// Passing an object that does not implement IDisposable throws InvalidCastException, and
        /// passing null throws NullReferenceException.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void vY1PJ75u7sHeJncQhSm(object a)
        {
            ((IDisposable)a).Dispose();
        }
        /// <summary>
        /// Empties the collection so the same command can be reused with a fresh set of parameters.
        /// Without this, a repeated name would be added a second time.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void oEFCKX50IAY5sb66PhU(object a)
        {
            ((System.Data.Common.DbParameterCollection)a).Clear();
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void BnT8ei5Tw8JfqvvriTe(object a, System.RuntimeFieldHandle b)
        {
            // Fills the array in place from a static data block identified by the field handle.
            // The array's element type and length must match the data block, or the runtime
            // throws.
            System.Runtime.CompilerServices.RuntimeHelpers.InitializeArray((Array)a, b);
        }
    }
}
