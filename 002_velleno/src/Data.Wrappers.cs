/*
 * Thin static adapters: most take loosely typed object arguments, cast them to a concrete type
 * (string, Field, Database, DbCommand, Regex and others) and forward to one framework member or
 * one sibling helper, handing back the result typed as object where the signature says object. No
 * state is kept between calls. The database adapters expect the usual order of beginning a
 * transaction on a connection, running commands with it and then committing. A cast throws
 * InvalidCastException for an argument of another type; a null argument casts without error and
 * fails only when a member is used on it.
 */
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
        /// Both arguments are cast to string, so a null input or pattern reaches Regex.IsMatch and
        /// throws ArgumentNullException there, not at the cast.
        /// </summary>
        internal static bool RegexIsMatch(object a, object b)
        {
            return Regex.IsMatch((string)a, (string)b);
        }
        /// <summary>
        /// String concatenation treats null as empty, so "a", null, "b", null yields "ab" with no
        /// exception.
        /// </summary>
        internal static object ConcatFour(object a, object b, object c, object d)
        {
            return (string)a + (string)b + (string)c + (string)d;
        }
        internal static object LogicText(velleno.Model.LogicOperator logic)
        {
            return logicToString(logic);
        }
        /// <summary>
        /// Inserts into the builder itself and returns that same instance; for a builder holding
        /// "abc", b = 1 and c = "X", the builder becomes "aXbc". An index below zero or past the
        /// current length throws ArgumentOutOfRangeException.
        /// </summary>
        internal static object InsertText(object a, int b, object c)
        {
            return ((StringBuilder)a).Insert(b, (string)c);
        }
        internal static object RandomCode(int length)
        {
            return Util.RanCode(length);
        }
        /// <summary>
        /// The string == operator compares values ordinally, so two nulls are equal and a null is
        /// unequal to any text, unlike StringInstanceEquals which throws on a null first argument.
        /// </summary>
        internal static bool StringsEqual(object a, object b)
        {
            return (string)a == (string)b;
        }
        internal static object ToLowerText(object a)
        {
            // ToLower without arguments uses the current culture, so results for some letters
            // depend on the thread culture.
            return ((string)a).ToLower();
        }
        /// <summary>
        /// Local wall-clock time, not UTC.
        /// </summary>
        internal static DateTime CurrentTime()
        {
            return DateTime.Now;
        }
        internal static object SqlTime(DateTime dateTime)
        {
            return Time.getSqlTime(dateTime);
        }
        /// <summary>
        /// Runs raw command text on the supplied transaction; b must belong to the connection the
        /// Database works with, or the provider rejects the command.
        /// </summary>
        internal static int ExecuteNonQueryTextInTransaction(object a, object b, CommandType c, object d)
        {
            return ((Database)a).ExecuteNonQuery((DbTransaction)b, c, (string)d);
        }
        internal static void CallCommit(object a)
        {
            ((DbTransaction)a).Commit();
        }
        /// <summary>
        /// The cast to Field makes the compiler pick Field's own != operator if it declares one,
        /// and plain reference comparison otherwise.
        /// </summary>
        internal static bool FieldNotEquals(object a, object b)
        {
            return (Field)a != (Field)b;
        }
        internal static object CallMakeSortSQL(object a, System.Web.UI.WebControls.SortDirection b, object c)
        {
            return MakeSortSQL((Field)a, b, (string)c);
        }
        /// <summary>
        /// Same as RegexIsMatch but lets the caller pass options such as IgnoreCase; combinations
        /// the engine does not accept throw ArgumentOutOfRangeException.
        /// </summary>
        internal static bool RegexIsMatchWithOptions(object a, object b, System.Text.RegularExpressions.RegexOptions c)
        {
            return Regex.IsMatch((string)a, (string)b, c);
        }
        internal static object StringToCharArray(object a)
        {
            return ((string)a).ToCharArray();
        }
        /// <summary>
        /// Strips only the given characters from both ends: "--ab-" with { '-' } gives "ab". A null
        /// or empty array makes Trim remove white space instead.
        /// </summary>
        internal static object TrimChars(object a, object b)
        {
            return ((string)a).Trim((char[])b);
        }
        internal static DbType GetFieldDbType(object a)
        {
            return Fields.getDbtype((Field)a);
        }
        internal static DateTimeType CallGetDateTimeType(object a)
        {
            return Fields.getDateTimeType((Field)a);
        }
        internal static object TimeAsValue(object a, DateTimeType timeType)
        {
            return Time.AsValue((string)a, timeType);
        }
        internal static void AddDbInParameter(object a, object b, object c, DbType d, object e)
        {
            ((Database)a).AddInParameter((DbCommand)b, (string)c, d, e);
        }
        internal static object CallFilterForLikeSQL(object a)
        {
            return Util.filterForLikeSQL((string)a);
        }
        internal static DataType CallGetDataType(object a)
        {
            return Fields.getDataType((Field)a);
        }
        /// <summary>
        /// Must be preceded by a call to EnumeratorMoveNext that returned true; reading Current
        /// before the first move or after the end is not valid.
        /// </summary>
        internal static object EnumeratorCurrent(object a)
        {
            return ((System.Collections.IEnumerator)a).Current;
        }
        internal static object GetCaptureValue(object a)
        {
            return ((Capture)a).Value;
        }
        internal static bool EnumeratorMoveNext(object a)
        {
            return ((System.Collections.IEnumerator)a).MoveNext();
        }
        internal static object ExecuteScalarWithoutTransaction(object a, object b)
        {
            return ((Database)a).ExecuteScalar((DbCommand)b);
        }
        /// <summary>
        /// Scanning starts at character c, though anchors and lookbehinds still see the text before
        /// it; "a1b2" with pattern \d from 2 yields one match, "2" at index 3. A start outside the
        /// string throws ArgumentOutOfRangeException.
        /// </summary>
        internal static object GetRegexMatchesFrom(object a, object b, int c)
        {
            return ((Regex)a).Matches((string)b, c);
        }
        internal static bool IsGroupSuccess(object a)
        {
            return ((Group)a).Success;
        }
        /// <summary>
        /// An unknown group name does not throw; the indexer returns a group whose Success is
        /// false, which IsGroupSuccess reports.
        /// </summary>
        internal static object GetGroupByName(object a, object b)
        {
            return ((GroupCollection)a)[(string)b];
        }
        /// <summary>
        /// Index and Length are positions in the original input string, so Index + Length is the
        /// offset just past the captured text.
        /// </summary>
        internal static int GetCaptureIndex(object a)
        {
            return ((Capture)a).Index;
        }
        internal static int GetCaptureLength(object a)
        {
            return ((Capture)a).Length;
        }
        internal static int GetParameterCount(object a)
        {
            return ((DbParameterCollection)a).Count;
        }
        /// <summary>
        /// Returns null when no HTTP request is being served on this thread, for example inside a
        /// Task started by RunTask.
        /// </summary>
        internal static object CurrentContext()
        {
            return System.Web.HttpContext.Current;
        }
        internal static object TempletPowerOf(int tid)
        {
            return Power.getTempletPower(tid);
        }
        internal static velleno.Model.OperatePower GetMainPower(object a)
        {
            return ((velleno.Model.TempletPower)a).MainPower;
        }
        internal static object GetViewSetting(object a)
        {
            return ((velleno.Model.Templet)a).ViewSetting;
        }
        internal static bool CollectionHasItems(object a)
        {
            return Util.Have((System.Collections.ICollection)a);
        }
        internal static int GetCondFormatListCount(object a)
        {
            return ((List<velleno.Model.CondFormat>)a).Count;
        }
        internal static int GetFieldListCount(object a)
        {
            return ((List<Field>)a).Count;
        }
        internal static object RegexReplaceText(object a, object b, object c)
        {
            return Regex.Replace((string)a, (string)b, (string)c);
        }
        /// <summary>
        /// Splits on any of the given characters; "a,,b" with { ',' } gives { "a", "", "b" }, or {
        /// "a", "b" } with RemoveEmptyEntries.
        /// </summary>
        internal static object SplitWithOptions(object a, object b, StringSplitOptions c)
        {
            return ((string)a).Split((char[])b, c);
        }
        /// <summary>
        /// The connection must already be open, otherwise BeginTransaction throws
        /// InvalidOperationException.
        /// </summary>
        internal static object BeginDbTransaction(object a)
        {
            return ((DbConnection)a).BeginTransaction();
        }
        /// <summary>
        /// Command first, transaction second, the reverse of ExecuteNonQueryTextInTransaction;
        /// commands sent this way take effect only when CallCommit runs on the same transaction.
        /// </summary>
        internal static int ExecuteNonQueryInTransaction(object a, object b, object c)
        {
            return ((Database)a).ExecuteNonQuery((DbCommand)b, (DbTransaction)c);
        }
        internal static int FindSqlKeywordIndex(object a, object b)
        {
            return DbHelper.getSqlKeywordIndex((string)a, (string)b);
        }
        internal static void SetCommandText(object a, object b)
        {
            ((DbCommand)a).CommandText = (string)b;
        }
        /// <summary>
        /// b is a zero-based column ordinal; a DBNull value or a column that is not a 32-bit
        /// integer throws instead of converting.
        /// </summary>
        internal static int GetRecordInt32(object a, int b)
        {
            return ((System.Data.IDataRecord)a).GetInt32(b);
        }
        internal static object GetTransactionConnection(object a)
        {
            return ((DbTransaction)a).Connection;
        }
        internal static object GetExceptionMessage(object a)
        {
            return ((Exception)a).Message;
        }
        internal static object ExecuteCommandReader(object a, object b)
        {
            return ((Database)a).ExecuteReader((DbCommand)b);
        }
        internal static bool GetFieldIsAutoFill(object a)
        {
            return ((Field)a).IsAutoFill;
        }
        internal static object CallGetDefaultValue(object a)
        {
            return getDefaultValue((Field)a);
        }
        internal static void SetFieldDataType(object a, velleno.Model.DataType b)
        {
            ((Field)a).DataType = b;
        }
        internal static object NotNull(object value, object fallback)
        {
            return Util.ToNotNull(value, fallback);
        }
        /// <summary>
        /// An index outside 0 to Length - 1 throws IndexOutOfRangeException.
        /// </summary>
        internal static char CharAt(object a, int b)
        {
            return ((string)a)[b];
        }
        /// <summary>
        /// Returns -1 when b is absent and 0 when b is empty; without a StringComparison argument
        /// the search is culture-sensitive.
        /// </summary>
        internal static int IndexOfText(object a, object b)
        {
            return ((string)a).IndexOf((string)b);
        }
        internal static bool ValidateByRegex(Util.ValidateType a, object b, object c, bool d)
        {
            return Util.RegexValidate(a, (string)b, (string)c, d);
        }
        internal static bool CallCheckUserName(object a)
        {
            return Users.CheckUserName((string)a);
        }
        /// <summary>
        /// Parsing follows the current culture, so the same text can give different dates or a
        /// FormatException on another server culture.
        /// </summary>
        internal static DateTime ParseDateTime(object a)
        {
            return DateTime.Parse((string)a);
        }
        internal static object CallGetFieldValue(object a, object b)
        {
            return getFieldValue((ObjItem)a, (Field)b);
        }
        internal static bool GetFieldIsDynamicType(object a)
        {
            return ((Field)a).IsDynamicType;
        }
        internal static int GetFieldTempletId(object a)
        {
            return ((Field)a).TempletId;
        }
        internal static bool GetCarryoverEnabled(object a)
        {
            return ((Carryover)a).Enabled;
        }
        internal static CarryMoment GetCarryMoment(object a)
        {
            return ((Carryover)a).CarryMoment;
        }
        internal static DetailMap GetDetailMap(object a)
        {
            return ((Carryover)a).DetailMap;
        }
        /// <summary>
        /// Task.Run queues the delegate on the thread pool and returns the started Task at once;
        /// exceptions thrown inside stay in that Task and are not raised to the caller.
        /// </summary>
        internal static object RunTask(object a)
        {
            return System.Threading.Tasks.Task.Run((System.Action)a);
        }
        internal static bool GetCarryoverAutoRun(object a)
        {
            return ((Carryover)a).AutoRun;
        }
        /// <summary>
        /// Strictly later: equal times give false. DateTime comparison uses ticks only, so a local
        /// and a UTC value are compared without conversion.
        /// </summary>
        internal static bool IsLater(DateTime first, DateTime second)
        {
            return first > second;
        }
        internal static int GetCarryoverDictionaryCount(object a)
        {
            return ((Dictionary<string, KeyValuePair<Templet, Carryover>>)a).Count;
        }
        internal static object GetCarryoverUniqueKey(object a, int b)
        {
            return ((Carryover)a).UniqueKey(b);
        }
        /// <summary>
        /// As with FieldNotEquals, the operators of Filter decide; without overloads this and
        /// FilterEquals compare references.
        /// </summary>
        internal static bool FilterNotEquals(object a, object b)
        {
            return (Filter)a != (Filter)b;
        }
        internal static object GetCarryoverCondition(object a)
        {
            return ((velleno.Model.Carryover)a).Condition;
        }
        internal static void CallSystemLog(object a)
        {
            Users.SystemLog((string)a);
        }
        internal static void SetCarryoverLastRun(object a, DateTime b)
        {
            ((Carryover)a).LastRun = b;
        }
        internal static void CallUpdateExtSetting(object a)
        {
            Templets.UpdateExtSetting((Templet)a);
        }
        internal static object GetWorkFlowOfTemplet(object a)
        {
            return ((Templet)a).WorkFlow;
        }
        internal static object CreateSqlStringCommand(object a, object b)
        {
            return ((Database)a).GetSqlStringCommand((string)b);
        }
        internal static object CurrentUserName()
        {
            return Util.getUserName();
        }
        internal static bool FilterEquals(object a, object b)
        {
            return (Filter)a == (Filter)b;
        }
        internal static object GetFilterName(object a)
        {
            return ((Filter)a).Name;
        }
        internal static DateTimeType GetFieldDateTimeType(object a)
        {
            return ((Field)a).DateTimeType;
        }
        /// <summary>
        /// StartsWith without a StringComparison is culture-sensitive, and an empty b always gives
        /// true.
        /// </summary>
        internal static bool StringStartsWith(object a, object b)
        {
            return ((string)a).StartsWith((string)b);
        }
        internal static object TrimStartChars(object a, object b)
        {
            return ((string)a).TrimStart((char[])b);
        }
        internal static object TimeAsText(object a, DateTimeType timeType)
        {
            return Time.AsText((string)a, timeType);
        }
        internal static object GetFieldName(object a)
        {
            return ((velleno.Model.Field)a).Name;
        }
        internal static object ReplaceText(object a, object b, object c)
        {
            return ((string)a).Replace((string)b, (string)c);
        }
        internal static bool CallIsNumeric(object a)
        {
            return Util.IsNumeric((string)a);
        }
        internal static DateTime CallGetTimePoint(object a, bool atEnd)
        {
            return Time.getTimePoint((string)a, atEnd);
        }
        internal static object OperatorText(CondOperator op)
        {
            return operationToString(op);
        }
        /// <summary>
        /// Calls the instance method, so a null a throws NullReferenceException, while a null b
        /// just gives false.
        /// </summary>
        internal static bool StringInstanceEquals(object a, object b, StringComparison c)
        {
            return ((string)a).Equals((string)b, c);
        }
        /// <summary>
        /// Replaces at most d matches from the left, with -1 meaning all; a Regex for "a" on "aaa"
        /// with "b" and d = 2 gives "bba".
        /// </summary>
        internal static object RegexReplaceCount(object a, object b, object c, int d)
        {
            return ((Regex)a).Replace((string)b, (string)c, d);
        }
        internal static object GetCommandParameters(object a)
        {
            return ((DbCommand)a).Parameters;
        }
        internal static object TrimText(object a)
        {
            return ((string)a).Trim();
        }
        /// <summary>
        /// Takes the suffix as a string and goes through Util.TrimEnd, unlike TrimEndChars which
        /// hands a character set to String.TrimEnd.
        /// </summary>
        internal static object TrimEndText(object a, object b)
        {
            return Util.TrimEnd((string)a, (string)b);
        }
        internal static object TrimEndChars(object a, object b)
        {
            return ((string)a).TrimEnd((char[])b);
        }
        /// <summary>
        /// Returns the zero-based index where the string was stored, which equals the count before
        /// the add.
        /// </summary>
        internal static int StringCollectionAdd(object a, object b)
        {
            return ((System.Collections.Specialized.StringCollection)a).Add((string)b);
        }
        internal static int GetStringCollectionCount(object a)
        {
            return ((System.Collections.Specialized.StringCollection)a).Count;
        }
        internal static object CallNoneAs(object a, object b)
        {
            return Util.NoneAs((string)a, (string)b);
        }
        /// <summary>
        /// b must be a real object[]; "{0}-{1}" with { 1, 2 } gives "1-2", and a placeholder index
        /// beyond the array throws FormatException.
        /// </summary>
        internal static object FormatString(object a, object b)
        {
            return string.Format((string)a, (object[])b);
        }
        internal static object GetDefaultSort(object a)
        {
            return ((velleno.Model.ViewSetting)a).DefaultSort;
        }
        /// <summary>
        /// HttpContext.Session is null when session state is not enabled for the request, so
        /// GetSessionValue would then fail on the cast result.
        /// </summary>
        internal static object GetSession(object a)
        {
            return ((System.Web.HttpContext)a).Session;
        }
        internal static object GetSessionValue(object a, object b)
        {
            // The session indexer returns null for a missing key rather than throwing.
            return ((System.Web.SessionState.HttpSessionState)a)[(string)b];
        }
        /// <summary>
        /// Runs the text outside any transaction on a connection the Database opens for this call.
        /// </summary>
        internal static int ExecuteNonQueryText(object a, CommandType b, object c)
        {
            return ((Database)a).ExecuteNonQuery(b, (string)c);
        }
        internal static void MarkUpdated()
        {
            Time.SetLastUpdatedTime();
        }
        internal static bool OperationLogEnabled()
        {
            return Sys.EnOperaLog;
        }
        internal static object DirById(int dirid)
        {
            return Dirs.getDirById(dirid);
        }
        internal static bool HasDirPower(int dirid, velleno.Model.OperatePower op)
        {
            return Power.chkDirPower(dirid, op);
        }

        /// <summary>
        /// Looks up a field of template tid by name through Fields.getField; the name is cast to
        /// string first.
        /// </summary>
        internal static object GetTempletField(int tid, object a)
        {
            return Fields.getField(tid, (string)a);
        }


        /// <summary>
        /// Disposes through the IDisposable interface, so the object's explicit Dispose
        /// implementation is reached as well.
        /// </summary>
        internal static void DisposeObject(object a)
        {
            ((IDisposable)a).Dispose();
        }
        /// <summary>
        /// Removes every parameter from the collection, so the same command can be given new
        /// parameters and run again.
        /// </summary>
        internal static void ClearParameters(object a)
        {
            ((System.Data.Common.DbParameterCollection)a).Clear();
        }
        /// <summary>
        /// Fills the array a in place from static data identified by the field handle b; the
        /// array's element type and length must fit that data or the runtime throws.
        /// </summary>
        internal static void InitializeArrayData(object a, System.RuntimeFieldHandle b)
        {
            System.Runtime.CompilerServices.RuntimeHelpers.InitializeArray((Array)a, b);
        }
    }
}
