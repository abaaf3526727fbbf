/*
 * Describes a query against another templet's table, linked through SourceField, TargetField and a
 * CondOperator. It also lists the FieldNames to read and can carry extra MapItem conditions.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 描述与其他模板的关联型查询
    /// </summary>
    [Serializable]
    public class UnionQuery
    {
        public string ID {
            get;
            set;
        }

        public string TempletTable {
            get;
            set;
        }

        public string SourceField {
            get;
            set;
        }

        public string TargetField {
            get;
            set;
        }

        public CondOperator CondOperator {
            get;
            set;
        }

        public List<string> FieldNames {
            get;
            set;
        }

        // 更多的查询条件
        public List<MapItem> MoreCond {
            get;
            set;
        }

        /// <summary>
        /// The operator defaults to 等于 and FieldNames starts as an empty list ready for adding; ID,
        /// TempletTable, both fields and MoreCond stay null, so callers must null-check MoreCond.
        /// </summary>
        public UnionQuery()
        {
            TempletTable = null;
            SourceField = null;
            TargetField = null;
            CondOperator = CondOperator.等于;
            FieldNames = new List<string>();
            MoreCond = null;
        }
    }
}
