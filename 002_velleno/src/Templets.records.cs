using System.Collections.Generic;
using velleno.Model;

namespace velleno
{
    // Members the record pages (004: table, detail) call on Templets: the foreign key of a form that another form
    // relates to, and the carry-over that a related form's carry-over takes along.
    public static partial class Templets
    {
        /// <summary>
        /// 作为附属表单时，关联主表单的外键字段的ID；不是附属表单时为null
        /// </summary>
        public static int? getForeignKeyFieldId(Templet t, List<Templet> allTemplets = null)
        {
            foreach (Templet main in allTemplets ?? getTemplets())
                if (main.Relations != null)
                    foreach (Relation r in main.Relations)
                        if (r.TempletTable == t.TableName)
                        {
                            Field f = Fields.getField(t.ID, r.ForeignKeyField);
                            if (f != null) return f.ID;
                        }
            return null;
        }

        /// <summary>
        /// 主表单（main）结转时能否同步结转附属表单（sub）：两者之间有关联
        /// </summary>
        public static bool SyncCarryoverable(Templet main, Templet sub)
        {
            return main.Relations != null && main.Relations.Exists(r => r.TempletTable == sub.TableName);
        }
    }
}
