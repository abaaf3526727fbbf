using System;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno
{
    // The rest of the rows page (multi-row entry): the cell of a field in the entry grid.
    public partial class rows
    {
        /// <summary>
        /// 录入表格中字段的单元格：fid 为字段ID，val 为值的文本（脚本据此编辑和提交），显示值的HTML；只读时禁用
        /// </summary>
        private HtmlTableCell MakeCell(Field f, object value, bool readOnly, int rowIndex)
        {
            var cell = new HtmlTableCell();
            cell.Attributes["fid"] = f.ID.ToString();
            cell.Attributes["dt"] = ((int)f.DataType).ToString();
            if (readOnly) cell.Attributes["disabled"] = "disabled";
            else if (f.AutoComplete.HasValue)
            {
                // the cell's text box is made in the browser: the auto-complete's attributes (advac's double-click) go on the cell
                var tb = new TextBox();
                SetAutoComplete(tb, f, f.AutoComplete.Value, cell);
                foreach (string key in tb.Attributes.Keys) cell.Attributes[key] = tb.Attributes[key];
            }
            if (!Util.IsNullOrEmpty(value))
            {
                cell.Attributes["val"] = value is DateTime ? ((DateTime)value).ToString(Time.getFormat(f.DateTimeType)) : Util.AsText(value);
                // Values imported from a sheet come as the sheet holds them (text, double): shown as their text.
                try { cell.InnerHtml = ui.makeValueHtml(f, 0, value, PhotoDisplay.Photo); }
                catch (InvalidCastException) { cell.InnerText = Util.AsText(value); }
            }
            return cell;
        }
    }
}
