/*
 * Supplies the record pages with the attributes every record carries and with the way to the page
 * that shows a data view. toShowData decides the view, ToViewPage redirects, and getViewPage picks
 * the page file for that view. The reader setting is stored through Data.SetLastReader before the
 * redirect, so the target page can read it.
 */
using System.Web;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno
{
    // The members that the record pages (view, table, dir, thumb, search, advSearch, adv_Search) use on ui:
    // which page shows a data view, and the way there.
    public partial class ui
    {
        /// <summary>
        /// 记录的属性（BaseAttribute 的各个值，不含同值的别名）
        /// </summary>
        public static readonly BaseAttribute[] BaseAttributes = { BaseAttribute.Builder, BaseAttribute.LastMender, BaseAttribute.LastModified, BaseAttribute.SecLevel, BaseAttribute.ID };

        /// <summary>
        /// 属性的名称（即记录的属性名），不受同值别名的影响
        /// </summary>
        public static string AttrName(BaseAttribute attr)
        {
            // The default branch maps ID and any value that is not listed above to "ID", so an
            // alias sharing a value with one of the listed members still gets that member's name.
            switch (attr)
            {
                case BaseAttribute.Builder: return "Builder";
                case BaseAttribute.LastMender: return "LastMender";
                case BaseAttribute.LastModified: return "LastModified";
                case BaseAttribute.SecLevel: return "SecLevel";
                default: return "ID";
            }
        }

        /// <summary>
        /// 显示该数据视图的页面；newVersion 时加上新的版本号 v，使列表页不沿用上次的翻页状态
        /// </summary>
        public static string getViewPage(DataViews view, bool newVersion)
        {
            string page;
            // Views without a page of their own, including Table, fall to table.aspx.
            switch (view)
            {
                case DataViews.Thumbnail: page = "thumb.aspx"; break;
                case DataViews.Overview: page = "summary.aspx"; break;
                case DataViews.Detail: page = "detail.aspx"; break;
                case DataViews.Chart: page = "chart.aspx"; break;
                case DataViews.Report: page = "report.aspx"; break;
                default: page = "table.aspx"; break;
            }
            // For example, Detail with newVersion gives "detail.aspx?v=" followed by
            // Util.RanCode(3), while the same call without newVersion gives "detail.aspx".
            return newVersion ? page + "?v=" + Util.RanCode(3) : page;
        }

        /// <summary>
        /// 在字段列表后加入记录的属性（值为属性名）；selected 为是否选中
        /// </summary>
        public static void AppendAttrItems(ListControl list, bool selected)
        {
            // Each item shows the attribute's display name with any square brackets trimmed from
            // its ends, so "[X]" appears as "X". Its value is AttrName's plain name.
            foreach (BaseAttribute attr in BaseAttributes)
                list.Items.Add(new ListItem(Fields.getBaseAttrName(attr).Trim('[', ']'), AttrName(attr)) { Selected = selected });
        }

        /// <summary>
        /// 模板的默认数据视图
        /// </summary>
        public static DataViews getDefaultView(Templet t)
        {
            return t.ViewSetting.DefaultView;
        }

        /// <summary>
        /// 转到数据视图的页面，显示最后浏览的数据
        /// </summary>
        public static void ToViewPage(DataViews view)
        {
            // newVersion is always true here, so the target list page opens on a fresh v value.
            HttpContext.Current.Response.Redirect(getViewPage(view, true));
        }

        /// <summary>
        /// 以模板的默认视图显示最后浏览的数据
        /// </summary>
        public static void ToViewPage(Templet t)
        {
            ToViewPage(getDefaultView(t));
        }

        /// <summary>
        /// 记下数据的读取设置，转到指定的视图；未指定时用默认视图，数据同属一个模板时用该模板的默认视图，否则用列表
        /// </summary>
        public static void toShowData(getData_setting reader, DataViews? viewSpecified = null, DataViews? viewDefault = null)
        {
            // The reader is stored before the redirect, because the page reached by the redirect
            // depends on finding this setting.
            Data.SetLastReader(reader);
            // Precedence runs as follows: an explicit view wins, then the caller's default, then
            // the default view of the single templet all the data belongs to, and otherwise Table.
            DataViews view = DataViews.Table;
            if (viewSpecified.HasValue) view = viewSpecified.Value;
            else if (viewDefault.HasValue) view = viewDefault.Value;
            else
            {
                var same = Data.InSameTemplet(reader);
                // The templet is only looked up when InSameTemplet reports one templet (Key) with
                // a positive ID (Value). For example, (true, 0) or (false, 5) keep Table.
                Templet t = same.Key && same.Value > 0 ? Templets.getTempletById(same.Value) : null;
                if (t != null) view = getDefaultView(t);
            }
            ToViewPage(view);
        }
    }
}
