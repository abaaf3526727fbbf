/*
 * Serializable template permission: a main OperatePower plus read level, read and edit filters,
 * field write rights, comment power, visibility and a source template reference, with helper
 * members that derive read and write checks from these.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 一个角色（或合并后的用户）对模板的权限，对应表 TempletPower 的一行。
    /// </summary>
    [Serializable]
    public class TempletPower
    {
        /// <summary>
        /// Defaults grant nothing: MainPower None makes ObjItemRead false, ReadPower is -1, the
        /// condition lists are empty, and with WritableAllFields false every WritableField call
        /// returns false until rights are added.
        /// </summary>
        public TempletPower()
        {
            MainPower = OperatePower.None;
            ReadPower = -1;
            ReadConditions = new List<Filter>();
            EditConditions = new List<Filter>();
            WritableFieldIds = new List<int>();
        }

        /// <summary>
        /// 主权限：无、只读、编辑、管理
        /// </summary>
        public OperatePower MainPower { get; set; }

        /// <summary>可下载记录的文件</summary>
        public bool Download { get; set; }

        /// <summary>
        /// 阅读级别，可以阅读密级不高于它的记录；-1 表示不能阅读他人的记录
        /// </summary>
        public int ReadPower { get; set; }

        public List<Filter> ReadConditions { get; set; }

        public List<Filter> EditConditions { get; set; }

        /// <summary>
        /// 可以管理他人创建的记录
        /// </summary>
        public bool AdminMadeByOther { get; set; }

        public bool AllowAdd { get; set; }

        public bool WritableAllFields { get; set; }

        public List<int> WritableFieldIds { get; set; }

        public CommentPower Comment { get; set; }

        /// <summary>
        /// 模板对用户可见
        /// </summary>
        public bool Visible { get; set; }

        /// <summary>
        /// 权限引用自另一个模板时，那个模板的ID
        /// </summary>
        public int? RefFrom { get; set; }

        /// <summary>
        /// ReadMode, EditConditionComment and VisibleToOther have no storage of their own; each
        /// reads and writes ReadPower, Comment or Visible.
        /// </summary>
        public int ReadMode
        {
            get { return ReadPower; }
            set { ReadPower = value; }
        }

        public CommentPower EditConditionComment
        {
            get { return Comment; }
            set { Comment = value; }
        }

        public bool VisibleToOther
        {
            get { return Visible; }
            set { Visible = value; }
        }

        /// <summary>
        /// 可以阅读模板中的记录
        /// </summary>
        public bool ObjItemRead
        {
            // Any MainPower other than None, read-only included, counts as allowing reading.
            get { return MainPower != OperatePower.None; }
        }

        public bool IsAllFieldsWritable()
        {
            return WritableAllFields;
        }

        public bool WritableField(int fieldId)
        {
            // && binds tighter than ||, so the all-fields flag wins and otherwise the ID list is
            // searched. Example: WritableAllFields false, WritableFieldIds [3, 7]: field 7 gives
            // true, field 4 false; a null list gives false.
            return WritableAllFields || WritableFieldIds != null && WritableFieldIds.Contains(fieldId);
        }
    }
}
