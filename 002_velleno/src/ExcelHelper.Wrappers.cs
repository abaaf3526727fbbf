/*
 * Gathers, on the static ExcelHelper partial class, one-line internal wrappers that forward a call
 * to the framework, MiniExcel, the data library or the program's own helpers (Templets, Power,
 * Fields, Util, Comm, Time, Users, Dirs) and return its result unchanged, mostly typed as object.
 * The static constructor fills RecordAttrs once, before any static member of the class is first
 * used. Several wrappers fit together in sequence. A command is made, given parameters and run
 * through ExecuteCommandReader, then read with ReaderRead and GetRecordValue and released with
 * DisposeObject. An export builds a dynamic column list, turns it into an array, sets it on a
 * configuration and hands that to SaveExcelFile. The wrappers keep no state of their own.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Web;
using System.Data.Common;
using velleno.Model;
using System.Collections.Specialized;
using System.Data.OleDb;
using System.Text.RegularExpressions;
using MiniSoftware;
using Microsoft.Practices.EnterpriseLibrary.Data;
using MiniExcelLibs;
using MiniExcelLibs.Attributes;
using MiniExcelLibs.OpenXml;

namespace velleno
{
    public static partial class ExcelHelper
    {
        /// <summary>
        /// The helpers below are thin typed wrappers. Each one casts its object arguments to the
        /// expected type, so a caller that passes the wrong type gets an InvalidCastException here
        /// rather than at the call site.
        /// </summary>
        static ExcelHelper()
        {
            // The template tags are those of expRegex, regField and regVar as declared (the templated export and the
            // Word library read {Field}, {# Field #} and {@ Var @}); an older generation's {{Name}}, [Name] and $Var$
            // patterns were set here over them.
            // These names are record attributes, kept apart from template-defined fields. Matching
            // against this array is by exact string, so casing must agree wherever it is checked.
            RecordAttrs = new string[] { "ID", "Builder", "LastMender", "LastModified", "SecLevel" };
        }
        /// <summary>
        /// Compares with the string == operator, which is ordinal and case-sensitive and treats two
        /// nulls as equal, so "Id" against "ID" gives false.
        /// </summary>
        internal static bool StringEquals(object a, object b) { return (string)a == (string)b; }
        /// <summary>
        /// The Regex instance carries its own options; a null input string makes IsMatch throw
        /// ArgumentNullException.
        /// </summary>
        internal static bool RegexIsMatch(object a, object b) { return ((Regex)a).IsMatch((string)b); }
        internal static bool ReturnTrue()
        {
            return true;
        }
        internal static bool ReturnFalse()
        {
            return false;
        }
        /// <summary>
        /// The template id is passed straight through; what an unknown id yields is decided by
        /// Templets.getTempletById.
        /// </summary>
        internal static object GetTempletById(int tid) { return Templets.getTempletById(tid); }
        internal static bool IsProtected(int tid, Operate protectMode) { return Power.Protected(tid, protectMode); }
        internal static object GetTempletName(object a) { return ((Templet)a).Name; }
        /// <summary>
        /// string.Concat treats null parts as empty, so ("a", null, "b") gives "ab"; ConcatTwo,
        /// ConcatFour and ConcatArray behave the same way.
        /// </summary>
        internal static object ConcatThree(object a, object b, object c) { return string.Concat((string)a, (string)b, (string)c); }
        /// <summary>
        /// MapPath resolves a virtual path such as "~/x" against the application's physical root,
        /// so it needs the server utility of a live request.
        /// </summary>
        internal static object ServerMapPath(object a, object b) { return ((HttpServerUtility)a).MapPath((string)b); }
        internal static bool CollectionHasItems(object a) { return Util.Have((ICollection)a); }
        internal static object GetTableDefaultLayout(object a) { return ((TableSetting)a).GetDefaultLayout(); }
        /// <summary>
        /// With this comparer as a dictionary key comparer, "id" and "ID" land on the same entry.
        /// </summary>
        internal static object GetIgnoreCaseComparer() { return StringComparer.OrdinalIgnoreCase; }
        /// <summary>
        /// CommandTimeout is in seconds and must be set before the command is executed to apply to
        /// that run.
        /// </summary>
        internal static void SetCommandTimeout(object a, int b) { ((DbCommand)a).CommandTimeout = b; }
        /// <summary>
        /// StringCollection.Contains matches exactly, so casing must agree, unlike lookups made
        /// with the comparer from GetIgnoreCaseComparer.
        /// </summary>
        internal static bool StringCollectionContains(object a, object b) { return ((StringCollection)a).Contains((string)b); }
        internal static int GetTempletDefaultDir(object a) { return ((Templet)a).DefaultDir; }
        /// <summary>
        /// RuntimeHelpers.InitializeArray copies the static data bound to the field handle into the
        /// array; the array's element type and length must match that data.
        /// </summary>
        internal static void InitializeArrayData(object a, RuntimeFieldHandle b) { RuntimeHelpers.InitializeArray((Array)a, b); }
        internal static object GetFieldName(object a) { return ((Field)a).Name; }
        internal static void SetColumnName(object a, object b) { ((ExcelColumnAttribute)a).Name = (string)b; }
        internal static int GetDynamicColumnCount(object a) { return ((List<DynamicExcelColumn>)a).Count; }
        internal static double MaxValue(double a, double b) { return Math.Max(a, b); }
        /// <summary>
        /// ToArray takes a snapshot, so columns added to the list afterwards do not reach a
        /// configuration that already holds the array.
        /// </summary>
        internal static object DynamicColumnsToArray(object a) { return ((List<DynamicExcelColumn>)a).ToArray(); }
        /// <summary>
        /// The target is cast to MiniExcelLibs.Configuration, so a derived configuration such as an
        /// OpenXmlConfiguration is accepted as well.
        /// </summary>
        internal static void SetDynamicColumns(object a, object b) { ((MiniExcelLibs.Configuration)a).DynamicColumns = (DynamicExcelColumn[])b; }
        /// <summary>
        /// Arguments map in order to MiniExcel.SaveAs's path, value, header flag, sheet name, Excel
        /// type, configuration and overwrite flag; dynamic columns and AutoFilter must already be
        /// set on the configuration passed in.
        /// </summary>
        internal static void SaveExcelFile(object a, object b, bool c, object d, ExcelType e, object f, bool g) { MiniExcel.SaveAs((string)a, b, c, (string)d, e, (IConfiguration)f, g); }
        internal static object GetTempletField(int tid, object a) { return Fields.getField(tid, (string)a); }
        internal static void SetColumnIndex(object a, int b) { ((ExcelColumnAttribute)a).Index = b; }
        /// <summary>
        /// Static Regex.Replace: the second argument is a pattern and the third a replacement in
        /// which $ sequences are substitutions, so a literal $ must be written as $$.
        /// </summary>
        internal static object RegexReplaceText(object a, object b, object c) { return Regex.Replace((string)a, (string)b, (string)c); }
        /// <summary>
        /// The returned IDataReader holds an open reader; the caller owns it and releases it with
        /// DisposeObject once the ReaderRead loop ends.
        /// </summary>
        internal static object ExecuteCommandReader(object a, object b) { return ((Database)a).ExecuteReader((DbCommand)b); }
        /// <summary>
        /// Lookup is by column name; a database null comes back as DBNull.Value rather than null,
        /// which IsDbNullOrNullValue can test.
        /// </summary>
        internal static object GetRecordValue(object a, object b) { return ((IDataRecord)a)[(string)b]; }
        internal static DataType GetFieldDataType(object a) { return ((Field)a).DataType; }
        internal static int GetFieldContentLen(object a) { return ((Field)a).ContentLen; }
        internal static object GetFieldArgument(object a) { return ((Field)a).Argument; }
        /// <summary>
        /// With RemoveEmptyEntries, "a,,b" split on ',' yields two items; SplitText below keeps the
        /// empty middle item and yields three.
        /// </summary>
        internal static object SplitWithOptions(object a, object b, StringSplitOptions c) { return ((string)a).Split((char[])b, c); }
        internal static bool IsNullOrEmptyString(object a) { return string.IsNullOrEmpty((string)a); }
        internal static object ConcatTwo(object a, object b) { return string.Concat((string)a, (string)b); }
        internal static object GetRandomCode(int a) { return Util.RanCode(a); }
        /// <summary>
        /// Removes the given characters from the end only, so "1.500" trimmed of '0' becomes "1.5".
        /// </summary>
        internal static object TrimEndChars(object a, object b) { return ((string)a).TrimEnd((char[])b); }
        internal static object GetDirName(int dirid) { return Dirs.getDirName(dirid); }
        internal static int GetValueDictionaryCount(object a) { return ((Dictionary<string, object>)a).Count; }
        internal static object ConcatFour(object a, object b, object c, object d) { return string.Concat((string)a, (string)b, (string)c, (string)d); }
        /// <summary>
        /// Returns false once the rows are exhausted; GetRecordValue is valid only after a true
        /// result.
        /// </summary>
        internal static bool ReaderRead(object a) { return ((IDataReader)a).Read(); }
        internal static void DisposeObject(object a) { ((IDisposable)a).Dispose(); }
        internal static void SetAutoFilter(object a, bool b) { ((OpenXmlConfiguration)a).AutoFilter = b; }
        internal static DbType GetFieldDbType(object a) { return Fields.getDbtype((Field)a); }
        internal static object GetFieldNumFormat(object a) { return Fields.getNumFormat((Field)a); }
        internal static object GetCustomFormat(object a) { return ((NumberFormat)a).CustomFormat; }
        internal static byte GetDecimalBitLength(object a) { return ((NumberFormat)a).DecimalBitLength; }
        internal static bool GetFullDecimalBits(object a) { return ((NumberFormat)a).FullDecimalBits; }
        /// <summary>
        /// Pads to a total width, so "12" padded to 5 with '0' becomes "12000"; a string already
        /// that long comes back unchanged.
        /// </summary>
        internal static object PadRightText(object a, int b, char c) { return ((string)a).PadRight(b, c); }
        /// <summary>
        /// string.Replace here is ordinal and replaces every occurrence, not just the first.
        /// </summary>
        internal static object ReplaceText(object a, object b, object c) { return ((string)a).Replace((string)b, (string)c); }
        internal static object GetNumberUnit(object a) { return ((NumberFormat)a).Unit; }
        internal static bool IsNullOrEmptyValue(object a) { return Util.IsNullOrEmpty(a); }
        internal static bool GetFieldEnEditor(object a) { return ((Field)a).EnEditor; }
        /// <summary>
        /// The decimal and the flag pass straight through; only the format object is cast.
        /// </summary>
        internal static object GetDecimalText(decimal d, object a, bool withFix) { return Comm.getDoubleTxt(d, (NumberFormat)a, withFix); }
        internal static DateTimeType GetFieldDateTimeType(object a) { return ((Field)a).DateTimeType; }
        internal static object ValueAsText(object a) { return Util.AsText(a); }
        internal static object GetDateTimeText(DateTime dt, DateTimeType dtType) { return Time.getTimeText(dt, dtType); }
        internal static object TrimChars(object a, object b) { return ((string)a).Trim((char[])b); }
        /// <summary>
        /// Delegates to valueFormatExport after casting the first argument to Field.
        /// </summary>
        internal static object FormatFieldValue(object a, object b, bool c) { return valueFormatExport((Field)a, b, c); }
        internal static object SplitText(object a, object b) { return ((string)a).Split((char[])b); }
        internal static void SetPicturePath(object a, object b) { ((MiniWordPicture)a).Path = (string)b; }
        internal static bool RegexIsMatchPattern(object a, object b, RegexOptions c) { return Regex.IsMatch((string)a, (string)b, c); }
        internal static object ConcatArray(object a) { return string.Concat((string[])a); }
        /// <summary>
        /// HttpContext.Current is null when no request is in progress, for example on a background
        /// thread, so its result must be checked before GetContextRequest is called on it.
        /// </summary>
        internal static object GetCurrentHttpContext() { return HttpContext.Current; }
        internal static object GetRequestFilePath(object a) { return ((HttpRequest)a).FilePath; }
        internal static object GetContextRequest(object a) { return ((HttpContext)a).Request; }
        /// <summary>
        /// UrlEncode turns a space into "+" and other reserved characters into %XX sequences.
        /// </summary>
        internal static object UrlEncodeText(object a) { return HttpUtility.UrlEncode((string)a); }
        /// <summary>
        /// Takes an explicit StringComparison, whereas EndsWithText uses the current culture's
        /// rules.
        /// </summary>
        internal static bool EndsWithComparison(object a, object b, StringComparison c) { return ((string)a).EndsWith((string)b, c); }
        /// <summary>
        /// The Guid selects the schema rowset, such as OleDbSchemaGuid.Tables, and the object array
        /// holds restrictions, where a null entry leaves that column unfiltered.
        /// </summary>
        internal static object GetSchemaTable(object a, Guid b, object c) { return ((OleDbConnection)a).GetOleDbSchemaTable(b, (object[])c); }
        internal static object GetTableRows(object a) { return ((DataTable)a).Rows; }
        /// <summary>
        /// Current is valid only after EnumeratorMoveNext has returned true.
        /// </summary>
        internal static object GetEnumeratorCurrent(object a) { return ((IEnumerator)a).Current; }
        internal static object GetRowValue(object a, object b) { return ((DataRow)a)[(string)b]; }
        /// <summary>
        /// Column ordinals are zero-based.
        /// </summary>
        internal static object GetReaderColumnName(object a, int b) { return ((DbDataReader)a).GetName(b); }
        internal static object TrimText(object a) { return ((string)a).Trim(); }
        internal static int IndexOfChar(object a, char b) { return ((string)a).IndexOf(b); }
        /// <summary>
        /// Throws ArgumentOutOfRangeException when start plus length runs past the string, so a -1
        /// from IndexOfChar must be checked before it is used as a position.
        /// </summary>
        internal static object SubstringText(object a, int b, int c) { return ((string)a).Substring(b, c); }
        internal static object TrimToLength(object a, int b) { return Util.TrimStr((string)a, b); }
        internal static object RegexMatchText(object a, object b) { return ((Regex)a).Match((string)b); }
        internal static object GetMatchGroups(object a) { return ((Match)a).Groups; }
        /// <summary>
        /// A group name absent from the pattern yields a group whose Success is false rather than
        /// an exception.
        /// </summary>
        internal static object GetNamedGroup(object a, object b) { return ((GroupCollection)a)[(string)b]; }
        internal static int GetColAttrCount(object a) { return ((Dictionary<int, ColAttr>)a).Count; }
        internal static int GetIntListCount(object a) { return ((List<int>)a).Count; }
        internal static int GetDataTypeMapCount(object a) { return ((Dictionary<DataType, string>)a).Count; }
        internal static void SetFieldDataType(object a, DataType b) { ((Field)a).DataType = b; }
        internal static object GetUploadAllowedExtensions(bool isPhoto, bool forClient) { return Comm.getUploadAllowedExts(isPhoto, forClient); }
        internal static void SetFieldContentLen(object a, int b) { ((Field)a).ContentLen = b; }
        internal static bool EnumeratorMoveNext(object a) { return ((IEnumerator)a).MoveNext(); }
        internal static bool ValidateByRegex(Util.ValidateType a, object b, object c, bool d) { return Util.RegexValidate(a, (string)b, (string)c, d); }
        internal static bool IsDbNullOrNullValue(object a) { return Util.IsDbNullOrNull(a); }
        internal static bool EndsWithText(object a, object b) { return ((string)a).EndsWith((string)b); }
        internal static object GetTempletSecOptions(object a) { return ((Templet)a).SecOptions; }
        internal static bool UserInRoles(object a) { return Users.InRoles((StringCollection)a); }
        internal static object GetTempletByName(object a) { return Templets.getTemplet((string)a); }
        internal static object GetFreshTempletPower(int tid, object a) { return Power.getFreshTempletPower(tid, (string)a); }
        internal static int GetTempletId(object a) { return ((Templet)a).ID; }
        internal static object CreateSqlStringCommand(object a, object b) { return ((Database)a).GetSqlStringCommand((string)b); }
        internal static void AddCommandInParameter(object a, object b, object c, DbType d, object e) { ((Database)a).AddInParameter((DbCommand)b, (string)c, d, e); }
        internal static object GetDirectoryPath(object a) { return Path.GetDirectoryName((string)a); }
        internal static object GetTempletPower(int tid) { return Power.getTempletPower(tid); }
        internal static int GetFieldListCount(object a) { return ((List<Field>)a).Count; }
        /// <summary>
        /// Server local time, not UTC.
        /// </summary>
        internal static DateTime GetNow() { return DateTime.Now; }
        internal static object GetTempletUnionKeys(object a) { return ((Templet)a).UnionKeys; }
        internal static object GetStringEnumeratorCurrent(object a) { return ((StringEnumerator)a).Current; }
        /// <summary>
        /// Rejects null and rich-text fields and the photo, file, hyperlink, signature and
        /// multiple-list types; every other type passes.
        /// </summary>
        internal static bool FieldMayBeUnionKey(object a) { return Fields.MayasUnionKey((Field)a); }
        internal static int GetParameterCount(object a) { return ((DbParameterCollection)a).Count; }
        /// <summary>
        /// Indexes are zero-based, so GetParameterCount minus one is the last valid index.
        /// </summary>
        internal static object GetParameterAt(object a, int b) { return ((DbParameterCollection)a)[b]; }
    }
}
