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
        /// rather than at the call site. NoInlining keeps each wrapper as its own call.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        static ExcelHelper()
        {
            // The template tags are those of expRegex, regField and regVar as declared (the templated export and the
            // Word library read {Field}, {# Field #} and {@ Var @}); an older generation's {{Name}}, [Name] and $Var$
            // patterns were set here over them.
            // These names are record attributes, kept apart from template-defined fields. Matching
            // against this array is by exact string, so casing must agree wherever it is checked.
            RecordAttrs = new string[] { "ID", "Builder", "LastMender", "LastModified", "SecLevel" };
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool StringEquals(object a, object b) { return (string)a == (string)b; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool RegexIsMatch(object a, object b) { return ((Regex)a).IsMatch((string)b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool ReturnTrue()
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool ReturnFalse()
        {
            return false;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTempletById(int tid) { return Templets.getTempletById(tid); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsProtected(int tid, Operate protectMode) { return Power.Protected(tid, protectMode); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTempletName(object a) { return ((Templet)a).Name; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ConcatThree(object a, object b, object c) { return string.Concat((string)a, (string)b, (string)c); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ServerMapPath(object a, object b) { return ((HttpServerUtility)a).MapPath((string)b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool CollectionHasItems(object a) { return Util.Have((ICollection)a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTableDefaultLayout(object a) { return ((TableSetting)a).GetDefaultLayout(); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetIgnoreCaseComparer() { return StringComparer.OrdinalIgnoreCase; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCommandTimeout(object a, int b) { ((DbCommand)a).CommandTimeout = b; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool StringCollectionContains(object a, object b) { return ((StringCollection)a).Contains((string)b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetTempletDefaultDir(object a) { return ((Templet)a).DefaultDir; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void InitializeArrayData(object a, RuntimeFieldHandle b) { RuntimeHelpers.InitializeArray((Array)a, b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetFieldName(object a) { return ((Field)a).Name; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetColumnName(object a, object b) { ((ExcelColumnAttribute)a).Name = (string)b; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetDynamicColumnCount(object a) { return ((List<DynamicExcelColumn>)a).Count; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static double MaxValue(double a, double b) { return Math.Max(a, b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object DynamicColumnsToArray(object a) { return ((List<DynamicExcelColumn>)a).ToArray(); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDynamicColumns(object a, object b) { ((MiniExcelLibs.Configuration)a).DynamicColumns = (DynamicExcelColumn[])b; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SaveExcelFile(object a, object b, bool c, object d, ExcelType e, object f, bool g) { MiniExcel.SaveAs((string)a, b, c, (string)d, e, (IConfiguration)f, g); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTempletField(int tid, object a) { return Fields.getField(tid, (string)a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetColumnIndex(object a, int b) { ((ExcelColumnAttribute)a).Index = b; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object RegexReplaceText(object a, object b, object c) { return Regex.Replace((string)a, (string)b, (string)c); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ExecuteCommandReader(object a, object b) { return ((Database)a).ExecuteReader((DbCommand)b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetRecordValue(object a, object b) { return ((IDataRecord)a)[(string)b]; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DataType GetFieldDataType(object a) { return ((Field)a).DataType; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetFieldContentLen(object a) { return ((Field)a).ContentLen; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetFieldArgument(object a) { return ((Field)a).Argument; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object SplitWithOptions(object a, object b, StringSplitOptions c) { return ((string)a).Split((char[])b, c); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsNullOrEmptyString(object a) { return string.IsNullOrEmpty((string)a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ConcatTwo(object a, object b) { return string.Concat((string)a, (string)b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetRandomCode(int a) { return Util.RanCode(a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object TrimEndChars(object a, object b) { return ((string)a).TrimEnd((char[])b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDirName(int dirid) { return Dirs.getDirName(dirid); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetValueDictionaryCount(object a) { return ((Dictionary<string, object>)a).Count; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ConcatFour(object a, object b, object c, object d) { return string.Concat((string)a, (string)b, (string)c, (string)d); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool ReaderRead(object a) { return ((IDataReader)a).Read(); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DisposeObject(object a) { ((IDisposable)a).Dispose(); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAutoFilter(object a, bool b) { ((OpenXmlConfiguration)a).AutoFilter = b; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DbType GetFieldDbType(object a) { return Fields.getDbtype((Field)a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetFieldNumFormat(object a) { return Fields.getNumFormat((Field)a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCustomFormat(object a) { return ((NumberFormat)a).CustomFormat; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static byte GetDecimalBitLength(object a) { return ((NumberFormat)a).DecimalBitLength; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetFullDecimalBits(object a) { return ((NumberFormat)a).FullDecimalBits; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object PadRightText(object a, int b, char c) { return ((string)a).PadRight(b, c); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ReplaceText(object a, object b, object c) { return ((string)a).Replace((string)b, (string)c); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetNumberUnit(object a) { return ((NumberFormat)a).Unit; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsNullOrEmptyValue(object a) { return Util.IsNullOrEmpty(a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetFieldEnEditor(object a) { return ((Field)a).EnEditor; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDecimalText(decimal d, object a, bool withFix) { return Comm.getDoubleTxt(d, (NumberFormat)a, withFix); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DateTimeType GetFieldDateTimeType(object a) { return ((Field)a).DateTimeType; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ValueAsText(object a) { return Util.AsText(a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDateTimeText(DateTime dt, DateTimeType dtType) { return Time.getTimeText(dt, dtType); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object TrimChars(object a, object b) { return ((string)a).Trim((char[])b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object FormatFieldValue(object a, object b, bool c) { return valueFormatExport((Field)a, b, c); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object SplitText(object a, object b) { return ((string)a).Split((char[])b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPicturePath(object a, object b) { ((MiniWordPicture)a).Path = (string)b; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool RegexIsMatchPattern(object a, object b, RegexOptions c) { return Regex.IsMatch((string)a, (string)b, c); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ConcatArray(object a) { return string.Concat((string[])a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCurrentHttpContext() { return HttpContext.Current; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetRequestFilePath(object a) { return ((HttpRequest)a).FilePath; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetContextRequest(object a) { return ((HttpContext)a).Request; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object UrlEncodeText(object a) { return HttpUtility.UrlEncode((string)a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool EndsWithComparison(object a, object b, StringComparison c) { return ((string)a).EndsWith((string)b, c); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSchemaTable(object a, Guid b, object c) { return ((OleDbConnection)a).GetOleDbSchemaTable(b, (object[])c); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTableRows(object a) { return ((DataTable)a).Rows; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetEnumeratorCurrent(object a) { return ((IEnumerator)a).Current; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetRowValue(object a, object b) { return ((DataRow)a)[(string)b]; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetReaderColumnName(object a, int b) { return ((DbDataReader)a).GetName(b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object TrimText(object a) { return ((string)a).Trim(); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int IndexOfChar(object a, char b) { return ((string)a).IndexOf(b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object SubstringText(object a, int b, int c) { return ((string)a).Substring(b, c); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object TrimToLength(object a, int b) { return Util.TrimStr((string)a, b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object RegexMatchText(object a, object b) { return ((Regex)a).Match((string)b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetMatchGroups(object a) { return ((Match)a).Groups; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetNamedGroup(object a, object b) { return ((GroupCollection)a)[(string)b]; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetColAttrCount(object a) { return ((Dictionary<int, ColAttr>)a).Count; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetIntListCount(object a) { return ((List<int>)a).Count; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetDataTypeMapCount(object a) { return ((Dictionary<DataType, string>)a).Count; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFieldDataType(object a, DataType b) { ((Field)a).DataType = b; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetUploadAllowedExtensions(bool isPhoto, bool forClient) { return Comm.getUploadAllowedExts(isPhoto, forClient); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFieldContentLen(object a, int b) { ((Field)a).ContentLen = b; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool EnumeratorMoveNext(object a) { return ((IEnumerator)a).MoveNext(); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool ValidateByRegex(Util.ValidateType a, object b, object c, bool d) { return Util.RegexValidate(a, (string)b, (string)c, d); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsDbNullOrNullValue(object a) { return Util.IsDbNullOrNull(a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool EndsWithText(object a, object b) { return ((string)a).EndsWith((string)b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTempletSecOptions(object a) { return ((Templet)a).SecOptions; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool UserInRoles(object a) { return Users.InRoles((StringCollection)a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTempletByName(object a) { return Templets.getTemplet((string)a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetFreshTempletPower(int tid, object a) { return Power.getFreshTempletPower(tid, (string)a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetTempletId(object a) { return ((Templet)a).ID; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object CreateSqlStringCommand(object a, object b) { return ((Database)a).GetSqlStringCommand((string)b); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddCommandInParameter(object a, object b, object c, DbType d, object e) { ((Database)a).AddInParameter((DbCommand)b, (string)c, d, e); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDirectoryPath(object a) { return Path.GetDirectoryName((string)a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTempletPower(int tid) { return Power.getTempletPower(tid); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetFieldListCount(object a) { return ((List<Field>)a).Count; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DateTime GetNow() { return DateTime.Now; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTempletUnionKeys(object a) { return ((Templet)a).UnionKeys; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetStringEnumeratorCurrent(object a) { return ((StringEnumerator)a).Current; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool FieldMayBeUnionKey(object a) { return Fields.MayasUnionKey((Field)a); }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetParameterCount(object a) { return ((DbParameterCollection)a).Count; }
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetParameterAt(object a, int b) { return ((DbParameterCollection)a)[b]; }
    }
}
