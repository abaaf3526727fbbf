/*
 * Bundles what pages need to know about one model: its Templet record, its TempletPower, a preview
 * field, and flags for adding and owner editing.
 */
using velleno.Model;
using velleno.Utility;
using velleno.DAL;
namespace velleno.web
{
    /// <summary>
    /// Because this is a struct, assigning or passing it copies the fields, so setting a flag on
    /// the copy leaves the original as it was.
    /// </summary>
    public struct AboutTemplet
    {
        public TempletPower TempletPower;
        //当前模型绑定了可以预览的字段.这样可以在列表页直接弹出窗口查看详细
        public Field PreViewField;
        //当前模型是否允许添加数据.可以用来判断是否"显示添加数据按钮",如果为false,则该按钮不显示(与什么"允许添加数据"的权限判断无关)
        public bool AllowAddData;
        //当前模型的主表是否允许本人修改数据.如果为false,则主表对应的"修改数据"的自己提交的数据只能查看,不能修改(即,对主表而言,下面三个页面要受这个控制:h_frmDataEdit.aspx,h_listData_my.aspx,hHome_My.aspx)
        public bool AllowMainEdit;
        //当前模型信息
        public Templet Templet;
    }
}
