/*
 * Serializable settings for filling a field from another table: the source and field, filter
 * conditions joined by logic operators, sort order, how results are computed and shaped, a TopN
 * limit, and flags for filling and editing.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    [Serializable]
    public struct AutoComplete
    {
        public string TempletTable;
        public string FieldName;
        public string Filter;
        public List<DynCondition> DynConditions;
        public List<LogicOperator> LogicOperators;
        public bool GroupDynConds;
        public string SortField;
        /// <summary>
        /// Uses the WebForms SortDirection type, so this assembly depends on System.Web.
        /// </summary>
        public System.Web.UI.WebControls.SortDirection SortDirection;
        public ComputeFunction ComputeFunction;
        public QueryResultMode ResultMode;
        public int TopN;
        public bool AutoFill;
        public bool Editable;
        public bool Updatable;
        public string DelimiterChars;
        public bool LimitInSource;
    }

}
