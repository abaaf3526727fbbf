/*
 * Configures a template's edit view: its named layouts, the default layout and its rules, what
 * happens after saving, scanning options and the starting row count of the detail table.
 * FindLayout looks up a name exactly in Layouts. GetLayout adds fallbacks to DefaultLayout and
 * then to the first layout.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;

namespace velleno.Model
{
    /// <summary>
    /// 编辑视图中的设置
    /// </summary>
    [Serializable]
    public class EditSetting
    {
        public EditSetting()
        {
            DefaultLayout = null;
            DefaultLayoutRules = null;
            Layouts = null;
            LayoutChangable = true;
            // AfterSaved gets a fresh instance, but ScanSet, RowsScan, RowsHiddenCols and Layouts
            // start null, so readers must check these for null.
            AfterSaved = new AfterSaved();
            ScanSet = null;
            RowsScan = null;
            RowsHiddenCols = null;
            // A new edit form shows one detail row unless this is changed.
            RowsInitCount = 1;
        }

        /// <summary>
        /// 缺省版式名称
        /// </summary>
        public string DefaultLayout { get; set; }

        /// <summary>
        /// 默认版式的对应规则
        /// </summary>
        public List<DefaultLayoutRule> DefaultLayoutRules { get; set; }

        /// <summary>
        /// 编辑视图版式集合
        /// </summary>
        public List<EditLayout> Layouts { get; set; }

        /// <summary>
        /// 版式是否允许用户自行更改
        /// </summary>
        public bool LayoutChangable { get; set; }

        /// <summary>
        /// 保存完毕后的动作
        /// </summary>
        public AfterSaved AfterSaved { get; set; }

        /// <summary>
        /// 扫描和表头扫描的按钮组布局
        /// </summary>
        public ScanSet ScanSet { get; set; }

        /// <summary>
        /// 表体扫描配置
        /// </summary>
        public RowsScan RowsScan { get; set; }

        /// <summary>
        /// 表体对应的列。
        /// </summary>
        public StringCollection RowsHiddenCols { get; set; }

        /// <summary>
        /// 表体初始行数
        /// </summary>
        public int RowsInitCount { get; set; }

        /// <summary>
        /// 根据版式名称查找编辑视图版式
        /// </summary>
        public EditLayout FindLayout(string layoutName)
        {
            if (Layouts == null) { return null; }

            // Names are compared ordinally and case-sensitively, and the first match is returned.
            return Layouts.Find(el => el.Name == layoutName);
        }

        /// <summary>
        /// 查找一个版式，如果不存在则用当前对象的缺省值版式
        /// </summary>
        public EditLayout GetLayout(string layoutName)
        {
            // An empty string returns null at once. A null name is not replaced by DefaultLayout;
            // it simply fails the first lookup and falls through to it.
            if (layoutName == "") { return null; }

            EditLayout er = FindLayout(layoutName);
            if (er == null)
            {
                er = FindLayout(DefaultLayout);
                // With no match for either name, the first layout is used. For example, Layouts
                // [A, B] with DefaultLayout "Z" and a request for "X" returns A.
                if (er == null && Layouts != null && Layouts.Count > 0)
                {
                    return Layouts[0];
                }
            }
            return er;
        }
    }
}
