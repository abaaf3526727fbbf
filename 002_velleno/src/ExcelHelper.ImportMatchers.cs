/*
 * Holds small predicate and comparer objects that ExcelHelper's import code binds into delegates
 * for list searches and sorts over Field, Filter, FileOperation and RelatedQuery items. Each
 * object reads its state from public fields, and the caller must set those fields before the
 * delegate runs. XlsxImport, XlsImport and XmlImport share an ImportContext for the field list and
 * skip rules. They differ in how they look up header columns: an exact list of names, a list
 * checked against lowercased field names, or a name-to-index dictionary. The reference filters
 * hold a Parent pointer back to their import object so they can reach its columns.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data.Common;
using velleno.Model;
using velleno.Utility;

namespace velleno
{
	public static partial class ExcelHelper
	{
		private sealed partial class FieldHelpers
		{
			/// <summary>
			/// Both helpers cast their argument to Field, so passing anything else throws
			/// InvalidCastException.
			/// </summary>
			internal static DataType GetDataType(object field)
			{
				return ((Field)field).DataType;
			}

			internal static bool IsFilePhoto(object field)
			{
				return ((Field)field).IsFilePhoto;
			}
		}

		private sealed class ColumnNameMatcher
		{
			public ColumnNameMatcher()
			{
			}

			/// <summary>
			/// Builds a fresh ColumnMatcher for each call and returns true when no entry in fields
			/// has this name, ignoring case; fields must be set first.
			/// </summary>
			internal bool ColumnMissing(string col)
			{
				ExcelHelper.ColumnMatcher matcher = new ExcelHelper.ColumnMatcher();
				matcher.col = col;
				return !this.fields.Exists(new Predicate<Field>(matcher.MatchesTargetColumn));
			}

			/// <summary>
			/// Lowers only the field name, so "Code" matches a colName of "code" but not "Code".
			/// </summary>
			internal bool MatchesColumnName(Field item)
			{
				return ExcelHelper.ColumnNameMatcher.StringsEqual(item.Name.ToLower(), this.colName);
			}

			internal bool EqualsColumnName(Field item)
			{
				return string.Equals((string)ExcelHelper.ColumnNameMatcher.GetFieldName(item), this.colName, StringComparison.OrdinalIgnoreCase);
			}

			/// <summary>
			/// String equality with == is ordinal and case-sensitive, and two nulls compare equal.
			/// </summary>
			internal static bool StringsEqual(object left, object right)
			{
				return (string)left == (string)right;
			}

			internal static object GetFieldName(object field)
			{
				return ((Field)field).Name;
			}

			public string colName;

			public List<Field> fields;

			public Predicate<Field> NameMatcher;

			public Predicate<Field> ValueMatcher;
		}

		private sealed class ColumnFinder
		{
			public ColumnFinder()
			{
			}

			/// <summary>
			/// Compares the field name with col, ignoring case.
			/// </summary>
			internal bool MatchesName(Field f)
			{
				return string.Equals(f.Name, this.col, StringComparison.OrdinalIgnoreCase);
			}

			public string col;
		}

		private sealed class ColumnMatcher
		{
			public ColumnMatcher()
			{
			}

			internal bool MatchesTargetColumn(Field f)
			{
				return ExcelHelper.ColumnMatcher.CompareNames(ExcelHelper.ColumnMatcher.GetFieldName(f), this.col, StringComparison.OrdinalIgnoreCase);
			}

			internal static object GetFieldName(object field)
			{
				return ((Field)field).Name;
			}

			internal static bool CompareNames(object left, object right, StringComparison comparison)
			{
				return string.Equals((string)left, (string)right, comparison);
			}

			public string col;
		}

		private sealed class TempColumnMatcher
		{
			public TempColumnMatcher()
			{
			}

			/// <summary>
			/// Compares the field name with temp, ignoring case.
			/// </summary>
			internal bool MatchesTargetName(Field f)
			{
				return string.Equals((string)ExcelHelper.TempColumnMatcher.GetFieldName(f), this.temp, StringComparison.OrdinalIgnoreCase);
			}

			internal static object GetFieldName(object field)
			{
				return ((Field)field).Name;
			}

			public string temp;
		}

		private sealed class ColAttrMatcher
		{
			public ColAttrMatcher()
			{
			}

			/// <summary>
			/// Uses an ordinal, case-sensitive substring test; an empty key matches any name.
			/// </summary>
			internal bool NameContains(string key)
			{
				return this.colAttr.Name.Contains(key);
			}

			public ColAttr colAttr;

			public Predicate<string> KeyMatcher;
		}

		private sealed class ImportContext
		{
			public ImportContext()
			{
			}

			/// <summary>
			/// Dynamic and Attribute fields are skipped in every mode. In update mode a field is
			/// also skipped when Power.FieldEditable rejects it for tp, so tp must be set whenever
			/// updateMode is true.
			/// </summary>
			internal bool IsSkippedField(Field f)
			{
				if (f.IsDynamicType)
				{
					return true;
				}
				if (f.DataType == DataType.Attribute)
				{
					return true;
				}
				if (this.updateMode)
				{
					return !Power.FieldEditable(f, this.tp, null);
				}
				return false;
			}

			/// <summary>
			/// All three filter matchers compare the filter name with ac.Filter exactly, so ac must
			/// be set before use.
			/// </summary>
			internal bool MatchesAcFilter(Filter ft)
			{
				return ExcelHelper.ImportContext.StringsEqual(ExcelHelper.ImportContext.GetFilterName(ft), this.ac.Filter);
			}

			internal bool MatchesAcFilterXls(Filter ft)
			{
				return ExcelHelper.ImportContext.StringsEqual(ft.Name, this.ac.Filter);
			}

			internal bool MatchesAcFilterXml(Filter ft)
			{
				return (string)ExcelHelper.ImportContext.GetFilterName(ft) == this.ac.Filter;
			}

			internal static object GetFilterName(object filter)
			{
				return ((Filter)filter).Name;
			}

			internal static bool StringsEqual(object left, object right)
			{
				return (string)left == (string)right;
			}

			public bool updateMode;

			public TempletPower tp;

			public AutoComplete ac;

			public List<Field> fields;

			public Predicate<Filter> NameFilter;

			public Predicate<Filter> ExactFilter;

			public Predicate<Filter> ValueFilter;
		}

		private sealed class XlsxImport
		{
			public XlsxImport()
			{
			}

			/// <summary>
			/// A unique key is a field that forbids both repeats and nulls and whose exact name
			/// appears among the sheet's header columns.
			/// </summary>
			internal bool IsUniqueKeyField(Field f)
			{
				return !ExcelHelper.XlsxImport.GetAllowRepeat(f) && !f.AllowNull && this.cols.Contains(f.Name);
			}

			/// <summary>
			/// Unlike IsUniqueKeyField, this check lets the field allow nulls.
			/// </summary>
			internal bool IsKeyField(Field f)
			{
				return !f.AllowRepeat && this.cols.Contains(f.Name);
			}

			/// <summary>
			/// Orders fields by their header position. A field not in cols gets index -1 and sorts
			/// first. With cols ["B","A"], field B (0) sorts before A (1).
			/// </summary>
			internal int CompareKeyFields(Field x, Field y)
			{
				return this.cols.IndexOf((string)ExcelHelper.XlsxImport.GetFieldName(x)).CompareTo(this.cols.IndexOf((string)ExcelHelper.XlsxImport.GetFieldName(y)));
			}

			/// <summary>
			/// True when some field in context.fields has FieldName equal to fn and a Name that is
			/// a header column; context must be set.
			/// </summary>
			internal bool IsTargetField(string fn)
			{
				ExcelHelper.ColumnReferenceFilter reference = new ExcelHelper.ColumnReferenceFilter();
				reference.Parent = this;
				reference.ReferenceName = fn;
				return this.context.fields.Exists(new Predicate<Field>(reference.MatchesReference));
			}

			/// <summary>
			/// Marks a relation whose key field has no header column in the sheet.
			/// </summary>
			internal bool IsRelationUnused(KeyValuePair<Field, DbCommand> kvp)
			{
				return !this.cols.Contains(kvp.Key.Name);
			}

			internal static bool GetAllowRepeat(object field)
			{
				return ((Field)field).AllowRepeat;
			}

			internal static object GetFieldName(object field)
			{
				return ((Field)field).Name;
			}

			public List<string> cols;

			public ExcelHelper.ImportContext context;

			public Predicate<string> ColumnNameMatcher;
		}

		private sealed class ColumnReferenceFilter
		{
			public ColumnReferenceFilter()
			{
			}

			internal bool MatchesReference(Field f1)
			{
				return f1.FieldName == this.ReferenceName && this.Parent.cols.Contains(f1.Name);
			}

			public string ReferenceName;

			public ExcelHelper.XlsxImport Parent;
		}

		private sealed class XlsImport
		{
			public XlsImport()
			{
			}

			/// <summary>
			/// Field names are lowered before the lookup, so "Code" is found only if cols holds
			/// "code".
			/// </summary>
			internal bool IsUniqueKeyField(Field f)
			{
				return !f.AllowRepeat && !f.AllowNull && this.cols.Contains(((string)ExcelHelper.XlsImport.GetFieldName(f)).ToLower());
			}

			internal bool IsKeyField(Field f)
			{
				return !ExcelHelper.XlsImport.GetAllowRepeat(f) && this.cols.Contains((string)ExcelHelper.XlsImport.ToLowerString(ExcelHelper.XlsImport.GetFieldName(f)));
			}

			internal int CompareKeyFields(Field x, Field y)
			{
				// Same ordering as the xlsx version, but on lowercased names; an absent name still
				// yields -1 and sorts first.
				return this.cols.IndexOf(((string)ExcelHelper.XlsImport.GetFieldName(x)).ToLower()).CompareTo(this.cols.IndexOf((string)ExcelHelper.XlsImport.ToLowerString(y.Name)));
			}

			/// <summary>
			/// Delegates to FieldReferenceFilter, which matches FieldName exactly but lowers Name
			/// for the column check.
			/// </summary>
			internal bool IsTargetField(string fn)
			{
				ExcelHelper.FieldReferenceFilter reference = new ExcelHelper.FieldReferenceFilter();
				reference.Parent = this;
				reference.ReferenceName = fn;
				return this.context.fields.Exists(new Predicate<Field>(reference.MatchesReference));
			}

			internal bool IsRelationUnused(KeyValuePair<Field, DbCommand> kvp)
			{
				// The key's name is lowered before the lookup, like the other checks in this class.
				return !this.cols.Contains(kvp.Key.Name.ToLower());
			}

			internal static object GetFieldName(object field)
			{
				return ((Field)field).Name;
			}

			internal static bool GetAllowRepeat(object field)
			{
				return ((Field)field).AllowRepeat;
			}

			internal static object ToLowerString(object value)
			{
				return ((string)value).ToLower();
			}

			public List<string> cols;

			public ExcelHelper.ImportContext context;

			public Predicate<string> NameMatcher;
		}

		private sealed class ColumnAlias
		{
			public ColumnAlias()
			{
			}

			/// <summary>
			/// Compares the field name with temp, ignoring case.
			/// </summary>
			internal bool MatchesField(Field f)
			{
				return string.Equals((string)ExcelHelper.ColumnAlias.GetFieldName(f), this.temp, StringComparison.OrdinalIgnoreCase);
			}

			internal static object GetFieldName(object field)
			{
				return ((Field)field).Name;
			}

			public string temp;
		}

		private sealed class FieldReferenceFilter
		{
			public FieldReferenceFilter()
			{
			}

			internal bool MatchesReference(Field f1)
			{
				// FieldName must equal ReferenceName exactly, while Name is lowered before it is
				// checked against the parent's cols.
				return f1.FieldName == this.ReferenceName && this.Parent.cols.Contains(((string)ExcelHelper.FieldReferenceFilter.GetFieldName(f1)).ToLower());
			}

			internal static object GetFieldName(object field)
			{
				return ((Field)field).Name;
			}

			public string ReferenceName;

			public ExcelHelper.XlsImport Parent;
		}

		private sealed class XmlImport
		{
			public XmlImport()
			{
			}

			internal bool IsUniqueKeyField(Field f)
			{
				// Membership follows the dictionary's key comparer rather than a list search.
				return !f.AllowRepeat && !f.AllowNull && this.colIndexes.ContainsKey((string)ExcelHelper.XmlImport.GetFieldName(f));
			}

			internal bool IsKeyField(Field f)
			{
				return !f.AllowRepeat && this.colIndexes.ContainsKey(f.Name);
			}

			internal int CompareKeyFields(Field x, Field y)
			{
				// Uses the indexer, so a field without a colIndexes entry throws
				// KeyNotFoundException; only sort fields that passed IsKeyField or
				// IsUniqueKeyField.
				return this.colIndexes[(string)ExcelHelper.XmlImport.GetFieldName(x)].CompareTo(this.colIndexes[y.Name]);
			}

			internal bool IsTargetField(string fn)
			{
				ExcelHelper.ColumnIndexReferenceFilter reference = new ExcelHelper.ColumnIndexReferenceFilter();
				reference.Parent = this;
				reference.ReferenceName = fn;
				return this.context.fields.Exists(new Predicate<Field>(reference.MatchesReference));
			}

			internal bool IsRelationUnused(KeyValuePair<Field, DbCommand> kvp)
			{
				return !this.colIndexes.ContainsKey(kvp.Key.Name);
			}

			internal static object GetFieldName(object field)
			{
				return ((Field)field).Name;
			}

			public Dictionary<string, int> colIndexes;

			public ExcelHelper.ImportContext context;

			public Predicate<string> NameMatcher;
		}

		private sealed class ColumnIndexReferenceFilter
		{
			public ColumnIndexReferenceFilter()
			{
			}

			internal bool MatchesReference(Field f1)
			{
				// Same rule as the list-based reference filters, but the column check is a key
				// lookup in the parent's colIndexes.
				return ExcelHelper.ColumnIndexReferenceFilter.StringsEqual(f1.FieldName, this.ReferenceName) && this.Parent.colIndexes.ContainsKey(f1.Name);
			}

			internal static bool StringsEqual(object left, object right)
			{
				return (string)left == (string)right;
			}

			public string ReferenceName;

			public ExcelHelper.XmlImport Parent;
		}

		private sealed class FileMoveMatcher
		{
			public FileMoveMatcher()
			{
			}

			internal bool IsMoveOfFile(FileOperation fo)
			{
				// Matches only move operations ("M") whose original file name equals fileName
				// exactly.
				return fo.Action == "M" && fo.OriFileName == this.fileName;
			}

			public string fileName;

			public Predicate<FileOperation> OperationMatcher;
		}

		private sealed class HiddenColumnFilter
		{
			public HiddenColumnFilter()
			{
			}

			/// <summary>
			/// Tests FieldName rather than Name; StringCollection.Contains is case-sensitive.
			/// </summary>
			internal bool IsHiddenColumn(Field f)
			{
				return this.hiddenCols.Contains(f.FieldName);
			}

			public StringCollection hiddenCols;
		}

		private sealed class RelatedQueryMatcher
		{
			public RelatedQueryMatcher()
			{
			}

			/// <summary>
			/// Matches a related query whose RefName equals QueryName by ordinal equality.
			/// </summary>
			internal bool MatchesRefName(RelatedQuery x)
			{
				return (string)ExcelHelper.RelatedQueryMatcher.GetRefName(x) == this.QueryName;
			}

			internal static object GetRefName(object query)
			{
				return ((RelatedQuery)query).RefName;
			}

			public string QueryName;
		}
	}
}
