/*
 * Resolves the internal link set on a field (fid) and sends the user to where it points. A
 * query-results link without dynamic conditions redirects straight to the template view or to the
 * advanced search with its named filter. A dynamic link gets its condition values from the value
 * parameter or from the source record (rid), then runs through BLL.ObjItem.GetObjIndexes. Results
 * are cached for the template's default view, except that a single hit on an exact one-condition
 * search opens its detail page. Directory links redirect to dir.aspx.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.SqlClient;
using velleno.Model;
using velleno.Common;
using velleno.BLL;
using velleno.DAL;

namespace velleno.web
{
    public partial class LinkQuery : MyPage , System.Web.SessionState.IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {

            int fid = 0;
            if (!int.TryParse(Request["fid"], out fid))
                base.ToShowMsg("参数错误!", PromptType.Error);

            //通过字段ID得到已经设置的内部链接
            velleno.Model.Field f = velleno.DAL.Field.getFieldById(fid);
            if (f == null)
                base.ToShowMsg("链接的源字段可能已被删除！", PromptType.Notice);
            if (!f.InnerLink.HasValue)
                base.ToShowMsg("参数所指定的字段没有设置有效的链接!", PromptType.Error);

            InnerLink link = f.InnerLink.Value;

            //通过链接类型来进行相关处理
            switch (link.Target)
            {
                case InnerLinkTarget.QueryResults: 
                    velleno.Model.Templet templet = velleno.DAL.Templet.getTemplet(link.TempletTable);
                    if (templet == null) base.ToShowMsg("链接的目标已不存在!", PromptType.Notice);

                    //如果是静态链接，没有动态条件，并且有过滤器，那么通过该过滤器进入指定搜索界面
                    if (link.DynConditions == null || link.DynConditions.Count == 0)
                    {
                        // Without a filter name the link opens the template's plain view; with
                        // one, the name is URL-encoded and passed along with mode=applyFilter.
                        if (string.IsNullOrEmpty(link.Filter))
                        {
                            Response.Redirect("View.aspx?tid=" + templet.ID);
                        }
                        else
                        {
                            Response.Redirect("advSearch.aspx?tid=" + templet.ID + "&mode=applyFilter&filterName=" + Server.UrlEncode(link.Filter));
                        }
                        break;
                    }

                    // The condition values below are written into ilink, the result of
                    // funcs.FullClone(link), not into link itself.
                    InnerLink ilink = (InnerLink)funcs.FullClone(link);
                    //动态链接设置，查看动态条件设置的方式
                    //如果有QueryString参数，并且动态条件里只有一个条件，并且条件值为空，则把QueryString参数作为条件值
                    
                    string queryValue = Request["value"];
                    // The value parameter is used only when the link has exactly one dynamic
                    // condition and that condition names no target field. For example, value=42
                    // with one such condition sets its CondValue to 42, and rid is then not read.
                    if (!string.IsNullOrEmpty(queryValue) && ilink.DynConditions.Count == 1 && string.IsNullOrEmpty(ilink.DynConditions[0].TargetField))
                    {
                        ilink.DynConditions[0].CondValue = queryValue;
                    }
                    //否则则使用已登记的字段记录条件
                    else
                    {
                        int recordID = 0;
                        if (!int.TryParse(Request["rid"], out recordID))
                            base.ToShowMsg("参数错误!", PromptType.Error);
                        // The record is loaded from the template of the source field f, not from
                        // the link's target template.
                        velleno.Model.ObjItem item = velleno.DAL.ObjItem.getObjItem(f.TempletId, recordID, true);
                        if (item != null)
                        {
                            foreach (DynCondition dc in ilink.DynConditions)
                            {
                                // Conditions that already carry a value keep it; only empty ones
                                // are filled from the record.
                                if (string.IsNullOrEmpty(dc.CondValue))
                                {
                                    //如果是空的，那么按条件目标设置和内容数据得到值
                                    if (string.IsNullOrEmpty(dc.TargetField))
                                    {
                                        //如果条件目标是空的，那么按条件源设置进行定查
                                        if (item.Data.ContainsKey(f))
                                            dc.CondValue = funcs.ObjectToString(item.Data[f]);
                                    }
                                    else
                                    {
                                        // A named target field is matched by FieldName against the
                                        // record's data fields. If the record has no such field
                                        // but the name is an attribute field, the name is parsed
                                        // as a BaseAttribute member and that attribute's value is
                                        // used. If neither matches, CondValue stays empty.
                                        bool isFound = false;
                                        foreach (velleno.Model.Field fd in item.Data.Keys)
                                        {
                                            if (fd.FieldName == dc.TargetField)
                                            {
                                                isFound = true;
                                                dc.CondValue = funcs.ObjectToString(item.Data[fd]);
                                                break;
                                            }
                                        }

                                        if (!isFound)
                                        {
                                            if (velleno.DAL.Field.IsAttrField(dc.TargetField))
                                            {
                                                BaseAttribute attr = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), dc.TargetField);
                                                dc.CondValue = funcs.ObjectToString(velleno.DAL.ObjItem.getAttrValue(item, attr));
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // The query runs against the target template with its default sort, and the
                    // Description text is set on the same setting object as the filled link.
                    getData_setting gdsetting = new getData_setting(GettingDataWay.LinkQuery, ilink);
                    gdsetting.SortSetting = templet.ViewSetting.DefaultSort;
                    gdsetting.Description = "通过链接查询的『" + templet.Name + "』";
                    var res = velleno.BLL.ObjItem.GetObjIndexes(gdsetting, false);
                    // Zero results shows a notice; one or more results are cached with the
                    // setting, and then the template's default view is opened.
                    switch (res.Count)
                    {
                        case 0:
                            base.ToShowMsg("没有符合条件的项目！", PromptType.Info);
                            break;
                        case 1:
                            //仅当里面只有一个动态条件，并且条件的对比方式时等于(即精确查寻)时才进行此项检测
                            if (ilink.UseOneDynCondition && ilink.DynConditions[0].Operator == CondOperator.等于)
                            {
                                velleno.Model.Field fd = velleno.DAL.Field.getField(templet.ID, ilink.DynConditions[0].SourceField);
                                if (fd != null)
                                {
                                    //如果是文档或者内容字段，不存在多值
                                    if (fd.DataType == DataType.File || ((fd.DataType == DataType.Document || fd.DataType == DataType.Literal) && !fd.AllowRepeat))
                                    {
                                        // Response.Redirect ends the request, so the caching below
                                        // runs only when this redirect is not taken.
                                        Response.Redirect("detail.aspx?tid=" + res[0].TempletID + "&rid=" + res[0].RecordID);
                                    }
                                }
                            }
                            velleno.BLL.ObjItem.CacheObjIndexes(res, gdsetting);
                            comm.ToViewPage(templet.ViewSetting.DefaultView);
                            break;
                        default:
                            velleno.BLL.ObjItem.CacheObjIndexes(res, gdsetting);
                            comm.ToViewPage(templet.ViewSetting.DefaultView);
                            break;
                    }

                    break;                   
                case InnerLinkTarget.Direction:
                    Response.Redirect("dir.aspx?id=" + f.InnerLink.Value.TargetDirID);
                    break;
                default:
                    base.ToShowMsg("无效的链接设置！", PromptType.Notice);
                    break;
            }
        }

        /// <summary>
        /// Unhandled errors on this page are shown through the same message page, using the last
        /// exception's message.
        /// </summary>
        protected void Page_Error(object source, EventArgs e)
        {
            Exception ex = Server.GetLastError();
            base.ToShowMsg(ex.Message, PromptType.Error);
        }
    }
}
