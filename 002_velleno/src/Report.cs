/*
 * Declares plain data holders with no behaviour of their own: a field name paired with its
 * database type, a bag of report state (commands, values and flags, with several arrays named for
 * groups), two table-name strings, and a template paired with a list of map items. All members are
 * public fields that callers set and read directly.
 */
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using velleno.Model;
using MiniExcelLibs;
using MiniExcelLibs.Csv;
using Newtonsoft.Json;
using System.Data.OleDb;
using static System.Collections.Specialized.BitVector32;
using System.Security.Policy;
using ICSharpCode.SharpZipLib.Zip;

namespace velleno
{
    /// <summary>
    /// Being a struct, a FieldItem is copied on assignment, so changing a copy's fields leaves the
    /// original unchanged.
    /// </summary>
    struct FieldItem
    {
        public string UniqueName;
        public DbType DbType;
        public FieldItem(string fieldName, DbType dbType)
        {
            UniqueName = fieldName;
            DbType = dbType;
        }
    }

    class ReportContext
    {
        public string TableName;
        public bool[] NeedMergeGroup;
        public DbCommand[] GroupCommands;
        public object[] GroupValues;
        public List<DbType> DbTypes;
        public int[] SortFieldIndex;
        public bool HasCountColumn;
        public DbCommand DetailCommand;
        public DataTable DetailTable;
        public int ColumnCount;
        public int DetailFieldCount;
    }

    class SqlParts
    {
        public string Table;
        public string FromTable;
    }

    class UnionContext
    {
        public Templet Templet;
        public List<MapItem> Maps;

        /// <summary>
        /// Keeps the given list reference itself, so later changes to that list are seen through
        /// Maps.
        /// </summary>
        public UnionContext(Templet t, List<MapItem> maps)
        {
            Templet = t;
            Maps = maps;
        }
    }

}
