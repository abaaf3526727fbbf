/*
 * Gathers a template's per-view settings: the default view, the default sort and filter, the edit,
 * table, report, chart, detail, overview and thumbnail settings, and related queries and condition
 * formats. The default sort is guarded so it can never be null. Reports and Charts are read-only
 * shortcuts into the nested settings and are left out of XML.
 */
using System;
using System.Collections.Generic;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 内置视图的设置信息
    /// </summary>
    [Serializable]
    public class ViewSetting
    {
        private SortSetting defaultSort;

        public ViewSetting()
        {
            DefaultView = DataViews.Table;
            MobileDefView = null;
            // A new view sorts by last-modified time, newest first.
            DefaultSort = new SortSetting(SortAccording.LastModified, SortAccording.LastModified.ToString(), SortDirection.Descending);
            DefaultFilter = null;
            EditSetting = new EditSetting();
            TableSetting = new TableSetting();
            ReportSetting = new ReportSetting();
            ChartSetting = new ChartSetting();
            DetailSetting = new DetailSetting();
            OverViewSetting = new OverViewSetting();
            ThumbSetting = new ThumbSetting();
            // Querys, UnionQueries and CondFormats start null, and MobileDefView has no value, so
            // the desktop default applies until it is set.
            Querys = null;
            UnionQueries = null;
            CondFormats = null;
        }

        /// <summary>
        /// 缺省默认视图的类型。如果为null则自动选择表格模式
        /// </summary>
        public DataViews DefaultView { get; set; }

        /// <summary>
        /// 缺省手机端视图
        /// </summary>
        public DataViews? MobileDefView { get; set; }

        /// <summary>
        /// 默认排序
        /// </summary>
        public SortSetting DefaultSort
        {
            // The getter returns a new SortSetting built from the three stored members. Changing
            // the returned object does not alter the stored default; it has to be assigned back
            // through the setter.
            get { return new SortSetting(defaultSort.According, defaultSort.SortExpression, defaultSort.SortDirection); }
            set
            {
                // Null is rejected so that the getter always has a stored sort to read from.
                if (value == null)
                {
                    throw new Exception("默认排序设置不允许为Null！");
                }
                defaultSort = value;
            }
        }

        /// <summary>
        /// 默认过滤器
        /// </summary>
        public string DefaultFilter { get; set; }

        /// <summary>
        /// 编辑视图
        /// </summary>
        public EditSetting EditSetting { get; set; }

        /// <summary>
        /// 表格视图
        /// </summary>
        public TableSetting TableSetting { get; set; }

        /// <summary>
        /// 报表视图
        /// </summary>
        public ReportSetting ReportSetting { get; set; }

        /// <summary>
        /// 统计视图
        /// </summary>
        public ChartSetting ChartSetting { get; set; }

        /// <summary>
        /// 详情视图
        /// </summary>
        public DetailSetting DetailSetting { get; set; }

        /// <summary>
        /// 总览视图
        /// </summary>
        public OverViewSetting OverViewSetting { get; set; }

        /// <summary>
        /// 缩略图视图
        /// </summary>
        public ThumbSetting ThumbSetting { get; set; }

        /// <summary>
        /// 列指定的查询
        /// </summary>
        public List<RelatedQuery> Querys { get; set; }

        /// <summary>
        /// 异构查询
        /// </summary>
        public List<UnionQuery> UnionQueries { get; set; }

        /// <summary>
        /// 单元格条件色
        /// </summary>
        public List<CondFormat> CondFormats { get; set; }

        /// <summary>
        /// This follows the ShouldSerializeX pattern used by XmlSerializer, so MobileDefView is
        /// left out when it has no value.
        /// </summary>
        public bool ShouldSerializeMobileDefView()
        {
            return MobileDefView.HasValue;
        }

        /// <summary>
        /// 查找指定名称的查询
        /// </summary>
        /// <summary>
        /// 统计报表（ReportSetting 中的）
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public List<Report> Reports
        {
            // Returns null instead of throwing when ReportSetting is null. The same applies to
            // Charts with ChartSetting.
            get { return ReportSetting == null ? null : ReportSetting.Reports; }
        }

        /// <summary>
        /// 图表（ChartSetting 中的）
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public List<Chart> Charts
        {
            get { return ChartSetting == null ? null : ChartSetting.Charts; }
        }

        public RelatedQuery FindQuery(string qid)
        {
            if (Querys == null) { return null; }

            // The match is an exact string comparison on ID, the first match is returned, and a
            // null Querys list gives null.
            return Querys.Find(q => { return q.ID == qid; });
        }
    }
}
