/*
 * Holds a template's table-view settings: named layouts, the default layout and its rules, and the
 * left-side navigation reports and filter. FindLayout looks up a name exactly. GetLayout resolves
 * a request through the named layout, DefaultLayout and the first layout, and builds an automatic
 * layout when none of these exists. GetDefaultLayout is GetLayout applied to DefaultLayout.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 表格视图中的设置
    /// </summary>
    [Serializable]
    public class TableSetting
    {
        public TableSetting()
        {
            DefaultLayout = null;
            DefaultLayoutRules = null;
            Layouts = null;
            LayoutChangable = true;
            // NavReports, DefaultNav and NavFilter start null, meaning no navigation is set up.
            NavReports = null;
            DefaultNav = null;
            NavFilter = null;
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
        /// 表格视图版式集合
        /// </summary>
        public List<TableLayout> Layouts { get; set; }

        /// <summary>
        /// 版式是否允许用户自行更改
        /// </summary>
        public bool LayoutChangable { get; set; }

        /// <summary>
        /// 与该表格视图关联在一起的报表，可以用左侧小图标快速打开。
        /// </summary>
        public List<string> NavReports { get; set; }

        /// <summary>
        /// 默认选中的左侧导航
        /// </summary>
        public string DefaultNav { get; set; }

        /// <summary>
        /// 过滤导航
        /// </summary>
        public string NavFilter { get; set; }


        /// <summary>
        /// 根据版式名称查找表格视图版式
        /// </summary>
        public TableLayout FindLayout(string layoutName)
        {
            if (Layouts == null) { return null; }

            return Layouts.Find(el => el.Name == layoutName);
        }

        /// <summary>
        /// 查找一个版式，如果不存在则用当前对象的缺省值版式；如果连缺省值版式都没有，那么如果有自定义的版式，就用第一个自定义的，否则使用自动版式
        /// </summary>
        public TableLayout GetLayout(string layoutName)
        {
            // A null Layouts list or an empty-string name yields a freshly built automatic layout,
            // never null. A null name instead means the default layout.
            if (Layouts == null || layoutName == "") { return GetAutoLayout(); }

            if (layoutName == null) { layoutName = DefaultLayout; }
            TableLayout er = FindLayout(layoutName);
            if (er == null)
            {
                // If the name is not found, DefaultLayout is tried next, then the first layout.
                // For example, with Layouts [A, B], DefaultLayout "Z" and a request for "X", A is
                // returned. With an empty list, the automatic layout is returned.
                er = FindLayout(DefaultLayout);
                if (er == null)
                {
                    if (Layouts.Count > 0)
                    {
                        return Layouts[0];
                    }
                    else
                    {
                        return GetAutoLayout();
                    }
                }
            }
            return er;
        }

        /// <summary>
        /// 返回当前的缺省版式。如果没有找到根据默认规则的版式，俺么使用该变量中定义的缺省版式；如果连缺省版式都没有，那么如果有自定义的版式，就用第一个自定义的，否则使用自动版式
        /// </summary>
        public TableLayout GetDefaultLayout()
        {
            // If DefaultLayout is an empty string, this returns the automatic layout. If it is
            // null, the lookup falls through to the first layout.
            return GetLayout(this.DefaultLayout);
        }

        private TableLayout GetAutoLayout()
        {
            // Name "" passes the setter, which rejects only null. Each call builds a new object,
            // so callers may change it without affecting other callers.
            TableLayout er = new TableLayout() { Name = "" };
            // The automatic layout hides every name of the BaseAttribute enum plus the "No."
            // column.
            er.HiddenCols.AddRange(Enum.GetNames(typeof(BaseAttribute)));
            er.HiddenCols.Add("No.");

            return er;
        }

        /// <summary>
        /// 所属模板的名称
        /// </summary>
        public string Name { get; set; }
    }
}
