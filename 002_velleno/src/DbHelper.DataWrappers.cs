/*
 * Infers which SQL Server release produced a backup file and supplies a large set of private
 * wrappers that take object arguments, cast them to a concrete type and delegate to Enterprise
 * Library `Database`, ADO.NET, XML, string or project helpers. `getMssqlVerFromBak` is the only
 * routine with its own logic, running a header query through the shared `Sys.db` instance. The
 * wrappers hold no state. Each is one cast plus one call, so callers must pass objects of exactly
 * the expected runtime type.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Xml;
using System.Collections;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;
using System.Collections.Specialized;

namespace velleno
{
 public static partial class DbHelper
    {
        /// <summary>
        /// Runs `RESTORE HEADERONLY`, reads `CompatibilityLevel` from the first row of the first
        /// result table and maps that text to a `DatabaseType`. Any exception, or any level not
        /// matched below, yields `defaultVer`. For example "110" gives `SQLServer2012`, while "170"
        /// falls through to `defaultVer`.
        /// </summary>
        public static DatabaseType getMssqlVerFromBak(string path, DatabaseType defaultVer = DatabaseType.SQLServer2008)
        {
            try
            {
                // The file path is bound as the `@path` parameter instead of being spliced into
                // the SQL text, so quotes in the path cannot break the statement.
                DbCommand cmd = Sys.db.GetSqlStringCommand("RESTORE HEADERONLY FROM DISK = @path");
                Sys.db.AddInParameter(cmd, "@path", DbType.String, path);
                // Only the first backup set in the file is examined. An empty result makes
                // `Rows[0]` throw, and the catch below turns that into `defaultVer`.
                string bakver = Sys.db.ExecuteDataSet(cmd).Tables[0].Rows[0]["CompatibilityLevel"].ToString();
                switch (bakver)
                {
                    case "80" :
                        return DatabaseType.SQLServer2000;
                    case "90" :
                        return DatabaseType.SQLServer2005;
                    case "100" :
                        return DatabaseType.SQLServer2008;
                    case "110" :
                        return DatabaseType.SQLServer2012;
                    case "120" :
                        return DatabaseType.SQLServer2014;
                    case "130" :
                        return DatabaseType.SQLServer2016;
                    case "140" :
                        return DatabaseType.SQLServer2017;
                    default:
                        // Levels past 140 are checked by length and middle character before the
                        // exact match. For "150", the length is 3 and `c` is '5', so
                        // `SQLServer2019` is returned. For "155", `c` is '5' but the exact test
                        // fails, so it breaks out and returns `defaultVer`.
                        if (bakver.Length == 3)
                        {
                            var c = bakver[1];
                            switch (c)
                            {
                                case '5': //150
                                    if (bakver == "150") return DatabaseType.SQLServer2019;
                                    break;
                                case '6': //160
                                    if (bakver == "160") return DatabaseType.SQLServer2022;
                                    break;
                            }
                        }
                        // Leaves the switch so the final return supplies `defaultVer`.
                        break;
                 }
            }
            catch
            {
                // Every failure, including I/O, permission or SQL errors, is swallowed and
                // reported only as the default version.
                return defaultVer;
            }

            return defaultVer;
        }



        /// <summary>
        /// The helpers below are small typed wrappers that take object arguments and cast them. A
        /// wrong runtime type throws InvalidCastException at the cast, not in the wrapped call.
        /// </summary>
        private static object CreateDbConnection(object db) => ((Database)db).CreateConnection();

        private static Type TypeFromHandle(RuntimeTypeHandle handle) => Type.GetTypeFromHandle(handle);

        private static bool TypesEqual(Type a, Type b) => a == b;

        private static object RowAt(object rows, int index) => ((DataRowCollection)rows)[index];

        /// <summary>
        /// The name is cast to string, so this uses the column-name indexer. An unknown column name
        /// throws `ArgumentException`.
        /// </summary>
        private static object CellOf(object row, object name) => ((DataRow)row)[(string)name];

        /// <summary>
        /// String `==` compares ordinally and case-sensitively. Two nulls are equal, and a single
        /// null is unequal to anything.
        /// </summary>
        private static bool EqualsOrdinal(object a, object b) => (string)a == (string)b;

        private static int LengthOf(object s) => ((string)s).Length;

        /// <summary>
        /// An index outside 0 to Length-1 throws `IndexOutOfRangeException`.
        /// </summary>
        private static char CharAt(object s, int index) => ((string)s)[index];

        private static bool TrueConst() => true;

        private static bool FalseConst() => false;

        private static DataType FieldDataType(object f) => ((Field)f).DataType;

        private static object FieldArgument(object f) => ((Field)f).Argument;

        /// <summary>
        /// Unlike its neighbours, `f` is passed through without a cast.
        /// </summary>
        private static DbType DbTypeOf(object f) => Fields.getVariableDbType(f);

        private static object FieldName(object f) => ((Field)f).FieldName;

        private static object RandomCodeOf(int n) => Util.RanCode(n);

        /// <summary>
        /// `string.Concat` treats null as empty, so `Concat(null, "a")` returns "a".
        /// </summary>
        private static object Concat(object a, object b) => string.Concat((string)a, (string)b);
        /// <summary>
        /// These four route an object-typed database to the upgrade routines, casting it to
        /// `Database` first.
        /// </summary>
        private static bool CallCheckDb(object db) => CanUpgrade((Database)db);

        private static void CallInitDb(object db) => FinishUpgrade((Database)db);

        private static bool CallNeedUpgrade17(object db) => NeedUpgrade17((Database)db);

        private static void CallUpgrade17(object db) => Upgrade17((Database)db);

















        private static bool CallTryExecute(object db, object sql) => TryExecute((Database)db, (string)sql);

        private static object ExecuteScalarAdmin(object db, CommandType ct, object commandText) => ((Database)db).ExecuteScalar(ct, (string)commandText);

        private static bool IsDbNullOrNull(object value) => Util.IsDbNullOrNull(value);

        /// <summary>
        /// The returned reader keeps its connection open until it is closed or disposed, for
        /// example through `DisposeObj`.
        /// </summary>
        private static object ExecuteReaderAdmin(object db, CommandType ct, object commandText) => ((Database)db).ExecuteReader(ct, (string)commandText);

        private static object GetField(object rec, object name) => ((IDataRecord)rec)[(string)name];

        /// <summary>
        /// Only `DBNull` counts here, so a plain null returns false, unlike `IsDbNullOrNull` above.
        /// </summary>
        private static bool IsDbNullObj(object value) => Convert.IsDBNull(value);

        private static void SetDefaultView(object setting, DataViews v) => ((ViewSetting)setting).DefaultView = v;

        /// <summary>
        /// True for null or "". A non-string argument throws at the cast.
        /// </summary>
        private static bool IsNullOrEmpty(object s) => string.IsNullOrEmpty((string)s);

        private static object GetDetailSetting(object viewSetting) => ((ViewSetting)viewSetting).DetailSetting;

        private static void SetDefaultLayout(object detailSetting, object layout) => ((DetailSetting)detailSetting).DefaultLayout = (string)layout;

        private static void AddInParameter(object db, object cmd, object name, DbType dbType, object val) => ((Database)db).AddInParameter((DbCommand)cmd, (string)name, dbType, val);

        private static int ExecuteNonQueryDb(object db, object cmd) => ((Database)db).ExecuteNonQuery((DbCommand)cmd);

        private static bool ReaderRead(object rdr) => ((IDataReader)rdr).Read();

        private static int ExecuteNonQueryDbSimple(object db, CommandType ct, object commandText) => ((Database)db).ExecuteNonQuery(ct, (string)commandText);

        private static object TablesOf(object ds) => ((DataSet)ds).Tables;

        private static object Current(object enumerator) => ((IEnumerator)enumerator).Current;

        private static object SelectSingleNode(object node, object xpath) => ((XmlNode)node).SelectSingleNode((string)xpath);

        private static object CreateElement(object doc, object name) => ((XmlDocument)doc).CreateElement((string)name);

        /// <summary>
        /// Throws `NullReferenceException` when `a` is null, because `Equals` is called on it.
        /// </summary>
        private static bool EqualsWith(object a, object b, StringComparison comparison) => ((string)a).Equals((string)b, comparison);

        private static int GetAttributesCount(object node) => ((XmlNamedNodeMap)node).Count;

        /// <summary>
        /// Returns the removed attribute, or null when no attribute exists at that index.
        /// </summary>
        private static object RemoveAt(object attrs, int i) => ((XmlAttributeCollection)attrs).RemoveAt(i);

        private static bool HasChildNodes(object node) => ((XmlNode)node).HasChildNodes;

        private static object InnerXml(object node) => ((XmlNode)node).InnerXml;

        /// <summary>
        /// This three-part overload also maps null parts to empty, so ("a", null, "c") gives "ac".
        /// </summary>
        private static object Concat(object a, object b, object c) => string.Concat((string)a, (string)b, (string)c);

        /// <summary>
        /// Setting `InnerXml` parses the text. Malformed markup throws `XmlException`.
        /// </summary>
        private static void SetInnerXml(object node, object xml) => ((XmlNode)node).InnerXml = (string)xml;

        private static object ParameterCollection(object cmd) => ((DbCommand)cmd).Parameters;

        private static object GetParam(object pc, int i) => ((DbParameterCollection)pc)[i];

        private static void SetValue(object p, object v) => ((DbParameter)p).Value = v;

        private static void DisposeObj(object d) => ((IDisposable)d).Dispose();

        /// <summary>
        /// Joins with no separator, so {"a", "b"} becomes "ab".
        /// </summary>
        private static object Join(object arr) => string.Concat((string[])arr);

        /// <summary>
        /// `InternalDataCollectionBase` is the base class of `DataTableCollection` and
        /// `DataRowCollection`, so this works for both. Advance it with `MoveNext` before reading
        /// `Current`.
        /// </summary>
        private static object EnumeratorOf(object collection) => ((InternalDataCollectionBase)collection).GetEnumerator();

        private static void SetCellObj(object row, object name, object obj) => ((DataRow)row)[(string)name] = obj;

        private static bool MoveNext(object e) => ((IEnumerator)e).MoveNext();

        /// <summary>
        /// Returns the number of rows affected. `behavior` decides whether a failing row stops the
        /// update, is skipped, or rolls back the whole batch.
        /// </summary>
        private static int UpdateDataSet(object db, object ds, object tableName, object insertCmd, object updateCmd, object deleteCmd, UpdateBehavior behavior) => ((Database)db).UpdateDataSet((DataSet)ds, (string)tableName, (DbCommand)insertCmd, (DbCommand)updateCmd, (DbCommand)deleteCmd, behavior);

        private static object GetSqlStringCommand(object db, object sql) => ((Database)db).GetSqlStringCommand((string)sql);

        private static object GetCellByIndex(object row, int i) => ((DataRow)row)[i];

        /// <summary>
        /// `LoadXml` replaces the entire existing content of the document.
        /// </summary>
        private static void LoadXmlIntoDoc(object doc, object xml) => ((XmlDocument)doc).LoadXml((string)xml);

        private static object InnerText(object node) => ((XmlNode)node).InnerText;

        private static int Add(object sc, object s) => ((StringCollection)sc).Add((string)s);

        /// <summary>
        /// Case-sensitive. Text that is neither a member name nor a number throws
        /// `ArgumentException`.
        /// </summary>
        private static object ParseEnum(Type t, object s) => Enum.Parse(t, (string)s);

        /// <summary>
        /// Throws `FormatException` for non-numeric text and `OverflowException` outside the
        /// `Int32` range.
        /// </summary>
        private static int ParseInt(object s) => int.Parse((string)s);

        /// <summary>
        /// `s` is passed without a cast, so either a member name or an underlying value can be
        /// checked.
        /// </summary>
        private static bool IsDefinedEnum(Type t, object s) => Enum.IsDefined(t, s);

        private static void SetTableDefaultLayout(object setting, object layout) => ((TableSetting)setting).DefaultLayout = (string)layout;

        private static object ExecuteDataSetSimple(object db, CommandType ct, object commandText) => ((Database)db).ExecuteDataSet(ct, (string)commandText);

        private static object Rows(object table) => ((DataTable)table).Rows;

        private static object ReplaceText(object s, object oldV, object newV) => ((string)s).Replace((string)oldV, (string)newV);

        /// <summary>
        /// The connection must already be open, or `BeginTransaction` throws.
        /// </summary>
        private static object BeginTransaction(object conn) => ((DbConnection)conn).BeginTransaction();

        /// <summary>
        /// This overload and the other transaction-taking ones run on the transaction's own
        /// connection. The transaction must be ended by `CommitTran` or `RollbackTran`.
        /// </summary>
        private static int ExecuteNonQueryDbTran(object db, object tran, CommandType ct, object commandText) => ((Database)db).ExecuteNonQuery((DbTransaction)tran, ct, (string)commandText);

        private static object GetTable(object ds, int i) => ((DataTableCollection)ds)[i];

        private static object AsText(object o) => Util.AsText(o);

        private static void SetValidator(object ext, object v) => ((TempletExtSetting)ext).Validator = (Filter)v;

        private static object Serialize(object setting) => Util.XmlSerialiaze(setting);

        private static void RollbackTran(object tran) => ((DbTransaction)tran).Rollback();

        private static object ExecuteDataSetDb(object db, object cmd) => ((Database)db).ExecuteDataSet((DbCommand)cmd);

        /// <summary>
        /// Takes a `DataColumn` filter expression and returns a `DataRow[]`, which is empty when
        /// nothing matches.
        /// </summary>
        private static object SelectRows(object rows, object where) => ((DataTable)rows).Select((string)where);

        private static object ExecuteReaderDbTran(object db, object tran, CommandType ct, object commandText) => ((Database)db).ExecuteReader((DbTransaction)tran, ct, (string)commandText);

        private static int ExecuteNonQueryDbCmdTran(object db, object cmd, object tran) => ((Database)db).ExecuteNonQuery((DbCommand)cmd, (DbTransaction)tran);

        private static void CommitTran(object tran) => ((DbTransaction)tran).Commit();
    }
}
