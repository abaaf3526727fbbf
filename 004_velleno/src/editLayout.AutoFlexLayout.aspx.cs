/*
 * Regroups the controls built by the mobile automatic layout into a wrapping flex container. Each
 * field's name element is paired with the control that follows it as one flex item.
 */
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.HtmlControls;

namespace velleno
{
    public partial class editLayout : MyPage
    {
        /// <summary>
        /// 自动版式（弹性）：各字段的名称和输入区组成一项，依次排成可换行的弹性布局
        /// </summary>
        private void autoFlexLayout()
        {
            autoLayout_Mobile();
            ControlCollection controls = content.ContentTemplateContainer.Controls;
            var items = new List<Control>();
            // The children are copied to a list before the collection is cleared, so they can be
            // re-added in their original order.
            foreach (Control c in controls) items.Add(c);
            controls.Clear();
            var flex = new HtmlGenericControl("div");
            flex.Attributes["class"] = "flex-layout";
            controls.Add(flex);
            for (int i = 0; i < items.Count; i++)
            {
                var name = items[i] as HtmlGenericControl;
                // A name element is paired only if its class is exactly in-name and another
                // control follows it. A trailing name, and every other control, is added after the
                // flex container in order.
                if (name != null && name.Attributes["class"] == "in-name" && i + 1 < items.Count)
                {
                    var item = new HtmlGenericControl("div");
                    item.Attributes["class"] = "flex-item";
                    item.Controls.Add(name);
                    item.Controls.Add(items[++i]);
                    flex.Controls.Add(item);
                }
                else controls.Add(items[i]);
            }
        }
    }
}
