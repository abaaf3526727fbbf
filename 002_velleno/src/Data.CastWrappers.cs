/*
 * Thin internal wrappers that accept loosely typed object arguments, cast them to concrete model,
 * ADO.NET, collection, regex or Enterprise Library types, and forward to one property, operator or
 * method. Because each cast happens at call time, a mismatched argument fails with
 * InvalidCastException inside the wrapper rather than at compile time. Several wrappers forward to
 * Data's own helpers, such as CloneObjItem, getIdenString and delObjItems, or to the Power,
 * Fields, Util and Users classes. No state is shared. The ADO.NET wrappers keep the library's
 * order: open a connection before using it, and roll back only a live transaction.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Collections;
using System.Collections.Specialized;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using velleno.Model;
using velleno.Utility;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    public static partial class Data
    {
        /// <summary>
        /// Compares the two values as getData_setting, so both arguments must hold that type or the
        /// cast throws InvalidCastException.
        /// </summary>
internal static bool SettingEquals(object left, object right)
        => ((Model.getData_setting)left) == ((Model.getData_setting)right);


/// <summary>
/// Casts both sides to getData_setting before applying its != operator, so the same cast rule as
/// SettingEquals applies.
/// </summary>
internal static bool SettingNotEquals(object left, object right)
        => ((Model.getData_setting)left) != ((Model.getData_setting)right);


/// <summary>
/// tarDirID is passed to CloneObjItem unchanged, and the clone is returned as object so callers
/// need no ObjItem reference.
/// </summary>
internal static object CallCloneObjItem(object item, int tarDirID)
        => CloneObjItem((Model.ObjItem)item, tarDirID);


internal static bool CallChkPower(int dirid, int tid)
        => Power.chkPower(dirid, tid);


internal static bool CallProtected(object templet, Operate protectMode)
        => Power.Protected((Model.Templet)templet, protectMode);


internal static bool GetFieldAllowNull(object field)
        => ((Model.Field)field).AllowNull;


/// <summary>
/// The write goes through the caller's reference, so the caller's own ObjItem changes; C# would
/// reject this assignment if ObjItem were a struct.
/// </summary>
internal static void SetObjItemDirId(object item, int value)
        => ((Model.ObjItem)item).DirId = value;


internal static void SetObjItemId(object item, int value)
        => ((Model.ObjItem)item).ID = value;


/// <summary>
/// tarPower is cast to TempletPower and templet to Templet, in the same argument order
/// Power.AllowOperate takes.
/// </summary>
internal static bool CallAllowOperate(object item, velleno.Model.Operate om, object tarPower, object templet)
        => Power.AllowOperate((Model.ObjItem)item, om, ((Model.TempletPower)tarPower), (Model.Templet)templet);


internal static object CallGetIdenString(object templet, object item, bool emptyAsTempletName, bool clearTagIfEnEditor)
        => getIdenString((Model.Templet)templet, (Model.ObjItem)item, emptyAsTempletName, clearTagIfEnEditor);


internal static object GetThumbSetting(object viewSetting)
        => ((Model.ViewSetting)viewSetting).ThumbSetting;


/// <summary>
/// StringCollection.Contains matches with string equality, so the match is case-sensitive and a
/// null a is a legal probe.
/// </summary>
internal static bool StringCollectionContains(object collection, object a)
        => ((StringCollection)collection).Contains((string)a);


internal static bool CallFieldReadable(object field, object power)
        => Power.FieldReadable((Model.Field)field, (Model.TempletPower)power);


internal static object CallGetQuerySrcField(Model.Query q)
        => Fields.getQuerySrcField(q);


internal static bool GetFieldEnEditor(object field)
        => ((Model.Field)field).EnEditor;


/// <summary>
/// The collection is cast to the non-generic ICollection, so any collection type is accepted here,
/// not only StringCollection.
/// </summary>
internal static bool CallContainsItem(object collection, object item)
        => Util.ContainsItem((System.Collections.ICollection)collection, (string)item);


internal static int CallCountCharsAsCHS(object text)
        => Util.CountCharsAsCHS((string)text);


/// <summary>
/// For example, MinInt(3, 7) gives 3 and MinInt(-2, 0) gives -2.
/// </summary>
internal static int MinInt(int a, int b)
        => Math.Min(a, b);


internal static bool GetFieldIsFilePhoto(object field)
        => ((Model.Field)field).IsFilePhoto;


internal static int GetFieldId(object field)
        => ((Model.Field)field).ID;


internal static object CallFormatSize(long a)
        => Util.FormatSize(a);


/// <summary>
/// List&lt;T&gt; is invariant, so passing a List&lt;object&gt; throws InvalidCastException even if
/// every element is a string; a null list throws NullReferenceException.
/// </summary>
internal static int GetStringListCount(object list)
        => ((List<string>)list).Count;


internal static int MaxInt(int a, int b)
        => Math.Max(a, b);


internal static void CallClearObjIndexCache()
        => ClearObjIndexCache();


/// <summary>
/// The value is stored as object, so its type is checked against the setting only by SettingsBase.
/// </summary>
internal static void SetSettingsValue(object settings, object name, object value)
        => ((SettingsBase)settings)[(string)name] = value;


internal static int GetObjIndexListCount(object list)
        => ((List<ObjIndex>)list).Count;


internal static void SetFilterTempletId(object filter, int value)
        => ((Model.Filter)filter).TempletID = value;


internal static object GetDirName(object dir)
        => ((Model.Dir)dir).DirName;


internal static void SetFilterName(object filter, object value)
        => ((Model.Filter)filter).Name = (string)value;


internal static bool GetAdminMadeByOther(object power)
        => ((Model.TempletPower)power).AdminMadeByOther;


internal static object GetTempletSecOptions(object templet)
        => ((Model.Templet)templet).SecOptions;


internal static object GetExceptiveRoles(object secOptions)
        => ((Model.SecOptions)secOptions).ExceptiveRoles;


internal static bool CallInRoles(object roles)
        => Users.InRoles((StringCollection)roles);


internal static int GetFilterListCount(object list)
        => ((List<Model.Filter>)list).Count;


internal static object CallGetSqlInCommand(Model.TempletRelationKey trk)
        => getSqlInCommand(trk);


internal static void CallSetLastTaskChanged()
        => Time.SetLastTaskChanged();


internal static void CallDataDeleted(object templet)
        => DataDeleted((Model.Templet)templet);


internal static void CallOperaLog(object message)
        => Users.OperaLog((string)message);


internal static int CallDelObjItems(int tid, object ids)
        => delObjItems(tid, (string)ids);


internal static bool TempletNotEquals(object left, object b)
        => ((Model.Templet)left) != ((Model.Templet)b);


/// <summary>
/// Setting RowFilter re-evaluates the view immediately, so GetDataViewCount afterwards returns only
/// the rows passing the filter; a malformed expression throws during this assignment.
/// </summary>
internal static void SetRowFilter(object view, object filter)
        => ((DataView)view).RowFilter = (string)filter;


internal static int GetDataViewCount(object view)
        => ((DataView)view).Count;


/// <summary>
/// The string indexer looks up the column by name and throws ArgumentException when no such column
/// exists.
/// </summary>
internal static object GetRowViewValue(object rowView, object column)
        => ((DataRowView)rowView)[(string)column];


internal static int GetSerialInitValue(object rule)
        => ((Model.AutoNumberRule)rule).SerialInitValue;


/// <summary>
/// AcceptChanges marks every remaining row Unchanged and drops rows in the Deleted state, so later
/// change tracking starts fresh.
/// </summary>
internal static void CallAcceptChanges(object table)
        => ((DataTable)table).AcceptChanges();


/// <summary>
/// Monitor.Exit throws SynchronizationLockException unless the current thread holds the lock on
/// this same object through an earlier Monitor.Enter.
/// </summary>
internal static void CallMonitorExit(object lockObject)
        => Monitor.Exit(lockObject);


internal static object GetAppSettings()
        => ConfigurationManager.AppSettings;


/// <summary>
/// A missing key yields null, not an exception.
/// </summary>
internal static object GetNameValue(object collection, object name)
        => ((NameValueCollection)collection)[(string)name];


/// <summary>
/// string.Equals accepts nulls: two nulls compare equal, and one null against a string compares
/// unequal.
/// </summary>
internal static bool StringEquals(object a, object b, StringComparison c)
        => string.Equals((string)a, (string)b, c);


internal static bool CallIsMatchRule(object content, object ruleContent, DataType dataType)
        => Comm.IsMatchRule((string)content, (string)ruleContent, dataType);


internal static object GetMatchEnumerator(object matches)
        => ((MatchCollection)matches).GetEnumerator();


/// <summary>
/// The evaluator is called once per match, and its return value replaces that match's text.
/// </summary>
internal static object RegexReplaceWithEvaluator(object regex, object input, object eval)
        => ((Regex)regex).Replace((string)input, (MatchEvaluator)eval);


internal static bool CallNoCond(object s)
        => DbHelper.NoCond((string)s);


internal static object GetSecCondition(object secOptions)
        => ((Model.SecOptions)secOptions).Condition;


/// <summary>
/// The replacement string is parsed for substitutions, so $1 or ${name} inside sec expands to
/// captured groups.
/// </summary>
internal static object RegexReplace(object regex, object input, object sec)
        => ((Regex)regex).Replace((string)input, (string)sec);


internal static object CallClearSql(object s)
        => ClearSql((string)s);


/// <summary>
/// Uses the static Regex.Replace, which builds or reuses a cached Regex for pt on each call.
/// </summary>
internal static object RegexReplacePattern(object s, object pt, object eval)
        => Regex.Replace((string)s, (string)pt, (MatchEvaluator)eval);


/// <summary>
/// The value is in seconds; ADO.NET treats 0 as no time limit.
/// </summary>
internal static void SetCommandTimeout(object command, int value)
        => ((DbCommand)command).CommandTimeout = value;


internal static object CallGetUnionKeysCountCmd(object templet)
        => getUnionKeysCountCmd((Model.Templet)templet);


internal static object GetOperationCondition(object operation)
        => ((Operation)operation).Condition;


internal static int GetActionListCount(object list)
        => ((List<Model.Action>)list).Count;


internal static int GetIntListCount(object list)
        => ((List<int>)list).Count;


internal static object GetValidatorMsg(object templet)
        => ((Model.Templet)templet).ValidatorMsg;


/// <summary>
/// Rollback throws InvalidOperationException if the transaction was already committed or rolled
/// back.
/// </summary>
internal static void CallRollback(object transaction)
        => ((DbTransaction)transaction).Rollback();


internal static object GetUnionKeys(object templet)
        => ((Model.Templet)templet).UnionKeys;


internal static object GetNumberFormat(object field)
        => ((Model.Field)field).NumberFormat;


internal static bool CallSelectFromQuery(object expr)
        => DbHelper.SelectFromQuery((string)expr);


internal static object CallGetSqlCond(object where)
        => DbHelper.getSqlCond((string)where);


internal static bool CallProtectedConditionally(object templet, Operate protectMode)
        => Power.ProtectedConditionally((Model.Templet)templet, protectMode);


/// <summary>
/// The connection comes back closed; OpenConnection opens it, and the caller owns its disposal.
/// </summary>
internal static object CallCreateConnection(object database)
        => ((Database)database).CreateConnection();


internal static object CallTrimStr(object text, int maxChars)
        => Util.TrimStr((string)text, maxChars);


/// <summary>
/// Runs the command on the transaction's connection and returns the first column of the first row,
/// or null when the result has no rows.
/// </summary>
internal static object ExecuteScalarCommand(object database, object command, object transaction)
        => ((Database)database).ExecuteScalar((DbCommand)command, (DbTransaction)transaction);


internal static object ExecuteScalarText(object database, object transaction, CommandType commandType, object commandText)
        => ((Database)database).ExecuteScalar((DbTransaction)transaction, commandType, (string)commandText);


internal static object GetAutoNumberRule(object field)
        => ((Model.Field)field).AutoNumberRule;


internal static bool GetRandomString(object rule)
        => ((Model.AutoNumberRule)rule).RandomString;


internal static byte GetSerialDigit(object rule)
        => ((Model.AutoNumberRule)rule).SerialDigit;


internal static object GetTimeFormat(object rule)
        => ((Model.AutoNumberRule)rule).TimeFormat;


internal static void OpenConnection(object connection)
        => ((DbConnection)connection).Open();


/// <summary>
/// The returned reader holds the transaction's connection busy until it is disposed.
/// </summary>
internal static object ExecuteReaderText(object database, object transaction, CommandType commandType, object commandText)
        => ((Database)database).ExecuteReader((DbTransaction)transaction, commandType, (string)commandText);


internal static object GetSuffix(object rule)
        => ((Model.AutoNumberRule)rule).Suffix;


/// <summary>
/// With no transaction argument, the Database opens and closes its own connection for this call;
/// the result is the affected row count.
/// </summary>
internal static int ExecuteNonQueryCommand(object database, object command)
        => ((Database)database).ExecuteNonQuery((DbCommand)command);


internal static void DisposeComponent(object component)
        => ((System.ComponentModel.Component)component).Dispose();


/// <summary>
/// StringEnumerator.Current is valid only after MoveNext has returned true.
/// </summary>
internal static object GetEnumeratorCurrent(object enumerator)
        => ((StringEnumerator)enumerator).Current;


internal static object GetStringCollectionEnumerator(object collection)
        => ((StringCollection)collection).GetEnumerator();


internal static bool CallMayasUnionKey(object field)
        => Fields.MayasUnionKey((Model.Field)field);


internal static object CallGetCondValue(object field, object s)
        => getCondValue((Model.Field)field, s);


internal static bool CallCheckAcLimit(object field, AutoComplete ac, object pot)
        => CheckAcLimit((Model.Field)field, ac, pot);


internal static object GetValidator(object templet)
        => ((Model.Templet)templet).Validator;


internal static int GetRelationListCount(object list)
        => ((List<Model.Relation>)list).Count;


internal static object CallGetInvalidMsg(object cur)
        => getInvalidMsg((Model.Templet)cur);


internal static Model.UserAttrs GetUserAttrs()
        => Sys.UserAttrs;


internal static object GetDefaultVal(object field)
        => ((Model.Field)field).DefaultVal;


internal static bool StringContains(object text, object value)
        => ((string)text).Contains((string)value);


internal static byte GetSecLevel(object item)
        => ((Model.ObjItem)item).SecLevel;


internal static int GetFilterConditionListCount(object list)
        => ((List<Model.FilterCondition>)list).Count;


internal static bool CallIsDbNullOrNull(object value)
        => Util.IsDbNullOrNull(value);


internal static object GetCharArray(object text)
        => ((string)text).ToCharArray();


/// <summary>
/// Decimal arithmetic is exact in base 10, so DecimalEquals(DecimalMultiply(0.1m, 3), 0.3m) is
/// true, unlike the same sum in double.
/// </summary>
internal static bool DecimalEquals(decimal a, decimal b)
        => a == b;


/// <summary>
/// A product beyond decimal's range throws OverflowException instead of wrapping.
/// </summary>
internal static decimal DecimalMultiply(decimal a, decimal b)
        => a * b;


internal static bool DecimalLessOrEqual(decimal a, decimal b)
        => a <= b;


/// <summary>
/// string.Compare is culture-sensitive, and a null string sorts before any non-null string.
/// </summary>
internal static int StringCompare(object strA, object strB)
        => string.Compare((string)strA, (string)strB);


/// <summary>
/// DateTime comparisons use Ticks only and ignore Kind, so a Utc and a Local value with equal ticks
/// compare equal.
/// </summary>
internal static bool DateLessOrEqual(DateTime a, DateTime b)
        => a <= b;


internal static bool DateGreaterOrEqual(DateTime a, DateTime b)
        => a >= b;


internal static bool CallIsHtmlValue(object field)
        => Fields.IsHtmlValue((Model.Field)field);


/// <summary>
/// A null suffix b throws ArgumentNullException.
/// </summary>
internal static bool StringEndsWith(object a, object b, StringComparison c)
        => ((string)a).EndsWith((string)b, c);




/// <summary>
/// The MD5 instance is IDisposable, and the caller owns it; ComputeHash on it returns 16 bytes.
/// </summary>
internal static object CreateMd5()
        => System.Security.Cryptography.MD5.Create();


/// <summary>
/// Encoding.UTF8 has a byte order mark only in GetPreamble; GetBytes output does not include it.
/// </summary>
internal static object GetUtf8Encoding()
        => Encoding.UTF8;


/// <summary>
/// ComputeHash hashes the whole array in one pass and throws ArgumentNullException for null data.
/// </summary>
internal static object ComputeHash(object algorithm, object data)
        => ((System.Security.Cryptography.HashAlgorithm)algorithm).ComputeHash((byte[])data);


/// <summary>
/// GetString throws when the column holds DBNull, so callers must check IsDBNull first.
/// </summary>
internal static object GetRecordString(object record, int index)
        => ((IDataRecord)record).GetString(index);


internal static object CallDecodeBase64(object text)
        => Util.DecodeBase64((string)text);


internal static object CallGetValue(int tid, object field, int rid)
        => getValue(tid, (string)field, rid);


internal static object CallSqlLogicExp(LogicOperator logic, object sql, object s)
        => sqlLogicExp(logic, (string)sql, (string)s);


internal static DataOpera GetDataOpera(object workFlow)
        => ((Model.WorkFlow)workFlow).DataOpera;
    }
}
