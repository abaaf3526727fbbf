/*
 * Builds the grid view of records for one template. On first load it finds the template id (from
 * the query string or the current data), checks read and workflow rules, picks a data reader
 * setting and sets up the toolbar, column, statistics, batch, edit and filter controls from the
 * user's template power and the chosen table layout. The reader setting's hash is kept in
 * ViewState and sent to the client. On postback the page restores the template and power from
 * ViewState and uses that hash to recover the matching cached reader. getLayout caches the layout
 * per request and needs t to be set first.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Text;
using System.ComponentModel;

using velleno.Utility;
using velleno.Model;

using velleno.DAL;

namespace velleno.web
{
    public partial class table : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // noCache is true only when tid is numeric and cache equals "no" in any letter case,
            // so ?tid=5&cache=NO gives true and ?cache=no alone gives false; on postback it makes
            // the reader come from ViewState["Setting"] instead of the last-reader cache.
            noCache = Util.IsNumeric(Request["tid"]) && string.Equals(Request["cache"], "no", StringComparison.OrdinalIgnoreCase);
            if (!IsPostBack)
            {
                int tid; ObjectArray objs;
                // Without a parseable tid the template comes from the current data: a false Key
                // with a non-negative Value means mixed templates, and a negative Value means no
                // data; tid takes kv.Value in every case.
                if (!int.TryParse(Request["tid"], out tid))
                {
                    KeyValuePair<bool, int> kv = Data.InSameTemplet(null);
                    if (!kv.Key) { if (kv.Value >= 0) ToShowMsg("表格视图只能显示基于同一模板的数据!", PromptType.Alert); else ToShowMsg("当前没有数据！", PromptType.Info); }
                    tid = kv.Value;
                }
                t = Templets.getTempletById(tid);
                if (t == null) { ToShowMsg("相关模板已被删除！", PromptType.Alert); }
                if (Power.Protected(t, Operate.Read)) ToShowMsg("《" + t.Name + "》被设为禁止查看记录！", PromptType.Alert);
                if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Disable) ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);
                tp = Power.getTempletPower(t.ID);
                if (tp.MainPower == OperatePower.无权) { ToShowMsg(ui.getNoRightMsg(), PromptType.Alert); }
                // The generated id list in Session is used only when it is non-empty and its first
                // entry belongs to this template; otherwise the reader is built from the request
                // parameters.
                if (Request["range"] == "generated")
                {
                    if (Session["Generated"] == null) ToShowMsg("操作已超时", PromptType.Alert);
                    List<ObjIndex> ids = (List<ObjIndex>)Session["Generated"];
                    if(ids.Count > 0 && ids[0].TempletID == tid)
                    {
                        setting = new getData_setting(GettingDataWay.IdList, ids); setting.Description = "生成的《" + t.Name + "》";
                    }else ToShowMsg("当前没有生成任何记录！", PromptType.Alert);
                }else setting = ui.getReader(Request); //设置器
                // A sub-record add link is built only when the related template exists, the user
                // may add to it and its foreign key field is found; baseUrl carries the source
                // template, sub template and foreign key field id, plus onlyone=1 when SynAdd is
                // set.
                if (t.Relations != null)
                {
                    foreach (Relation r in t.Relations)
                    {
                        Templet subTmpl = Templets.getTemplet(r.TempletTable);
                        if (subTmpl == null) continue;
                        if (!Power.Addable(subTmpl.ID)) continue;
                        Field lf = Fields.getField(subTmpl.ID, r.ForeignKeyField);
                        if (lf == null) continue;
                        HtmlAnchor ha = new HtmlAnchor();
                        ha.InnerText = Util.TrimStr(subTmpl.Name, 8); ha.HRef = "#";
                        ha.Attributes["baseUrl"] = "edit.aspx?srctid=" + t.ID + "&tid=" + subTmpl.ID + "&rows=1&fid=" + lf.ID + (!r.SynAdd ? "" : "&onlyone=1");
                        sub_add.Controls.Add(ha);
                    }
                }
                // The sub-add menu is shown only when at least one link was added.
                ui.SetVisibility((sub_add.Controls.Count > 0), sub_add, addsub);
                UserContext uc = ui.UserContext;
                // getLayout reads t.ViewSetting, so it must run after t is loaded.
                TableLayout curLayout = getLayout(); ViewState["ShowThumbs"] = curLayout.ShowThumbs;
                ViewState["ForeKeyFieldId"] = Templets.getForeignKeyFieldId(t.ID);
                subFromFlow = SubFromFlow(tp); if (subFromFlow) setting.IgnorePower = true;
                Util.TrySetListValue(ddlPagesize, curLayout.PageSize.ToString());
                // The page size comes from the dropdown after the attempt to select the layout's
                // size, so it is whatever value the list ends up holding.
                setting.PageSize = int.Parse(ddlPagesize.SelectedValue);

                //老版电商
                aAddToCart.Visible = Sys.EnableEShop && t.EShop;
                aAddToFav.Visible = Sys.EnFavorites;

                ui.SetVisibility((tp.MainPower == OperatePower.全权), fmt, condfmt, manage, rule);

                // Users with full power always get the layouts menu; others get it only when
                // layouts are changeable and at least one layout is defined, and without
                // changeable layouts the column chooser is hidden too.
                if ((tp.MainPower == OperatePower.全权) || t.ViewSetting.TableSetting.LayoutChangable)
                {
                    if (tp.MainPower != OperatePower.全权 && (t.ViewSetting.TableSetting.Layouts == null || t.ViewSetting.TableSetting.Layouts.Count == 0))
                        ui.SetVisibility(false, layouts, btnLayout);
                    else
                        ui.UpdatePanelContent(layouts, getLayoutsMenuHtml());
                }else ui.SetVisibility(false, layouts, btnLayout, cols);
                BindLayoutList();
                InitGenerate();

                List<Field> lfs = getFields(true);
                // The column chooser lists the template fields first and then every BaseAttribute
                // name; an item is checked unless its FieldName or enum name is in the layout's
                // HiddenCols.
                foreach (Field f in lfs) { ListItem li = new ListItem(f.Name, f.FieldName); li.Selected = !curLayout.HiddenCols.Contains(li.Value); fs.Items.Add(li); }

                string[] ss = Enum.GetNames(typeof(BaseAttribute));
                for (int i = 0; i < ss.Length; i++)
                {
                    string s = ss[i]; BaseAttribute atb = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), s);
                    ListItem li = new ListItem(Fields.getBaseAttrName(atb), s); li.Selected = !curLayout.HiddenCols.Contains(li.Value); fs.Items.Add(li);
                }

                // Footer statistics need at least one Number or Currency field; ComputableFields
                // joins their names with pipes, e.g. Price and Qty give "Price|Qty". With none the
                // list is cleared, and the "Field" entry is inserted first either way.
                List<Field> nbrFld = lfs.FindAll(delegate(Field f) { return f.FormType == FormType.Number || f.FormType == FormType.Currency; });
                if (nbrFld.Count > 0)
                {
                    ui.BindComputeFuncsList(stats); stats.Items.Remove(ComputeFunction.自定义.ToString());
                    StringBuilder sb = new StringBuilder();
                    foreach (Field f in nbrFld)
                    {
                        sb.Append(f.FieldName + "|");
                    }
                    gv.Attributes["ComputableFields"] = sb.ToString().TrimEnd('|');
                }
                else { stats.Items.Clear(); }
                stats.Items.Insert(0, new ListItem("列名", "Field"));
                if (curLayout.FooterFunction != null) Util.TrySetListValue(stats, curLayout.FooterFunction.Value.ToString());

                if (curLayout.TableStyle == TableStyle.阅读型)
                {
                    form1.Attributes["class"] = "newStyle";
                }

                bool enDataAdmin = Power.EnDataAdmin(t.ID, tp);
                // Editing needs subFromFlow or power above Read, and then either DisEdit off, a
                // security condition present, or the user in an exceptive role; enDel follows the
                // same rule with DisDel.
                bool enEdit = (subFromFlow || tp.MainPower > OperatePower.Read) ? ((!t.SecOptions.DisEdit || t.SecOptions.Condition != null) || Users.InRoles(t.SecOptions.ExceptiveRoles, uc.Roles)) : false;
                bool enDel = (subFromFlow || tp.MainPower > OperatePower.Read) ? ((!t.SecOptions.DisDel || t.SecOptions.Condition != null) || Users.InRoles(t.SecOptions.ExceptiveRoles, uc.Roles)) : false;
                bool enSMS = Sys.SmsSetting.Enabled && uc.RolePower.SmsPower.AllowBatchSend;
                bool enMail = Sys.SmtpInfo.IsValid && uc.RolePower.MailPower.AllowBatchSend;
                bool showBtnAddTo = tp.AllowAdd && t.DefaultDir >= 0;
                bool showBtnExport = !Power.Protected(t, Operate.Export);
                RecordOpera behave = Profile.CommProfile.DblClickBehave;
                this.behave.Value = behave.ToString();
                if (!enEdit)
                {
                    // Index 2 is removed before index 0 so the first removal doesn't shift the
                    // second; removing 0 first would make index 2 point at what was item 3. A
                    // stored behaviour of Edit or NoOpera falls back to InPlaceOpen.
                    this.behave.Items.RemoveAt(2); this.behave.Items.RemoveAt(0); //移除“编辑记录”和“编辑单项”
                    if (behave == RecordOpera.Edit || behave == RecordOpera.NoOpera)
                        this.behave.Value = RecordOpera.InPlaceOpen.ToString();
                }

                btnDel.Visible = enDel;

                if (enSMS)
                {
                    // SMS stays enabled only if some field is marked Mobile; otherwise enSMS
                    // becomes false and the SMS controls are hidden below. Mail follows the same
                    // rule with Email fields.
                    List<Field> fds = lfs.FindAll(delegate(Field f) { return f.Mobile; });
                    if (fds.Count > 0) { ddlMobFields.DataSource = fds; ddlMobFields.DataTextField = "Name"; ddlMobFields.DataValueField = "FieldName"; ddlMobFields.DataBind(); }
                    else enSMS = false;
                }

                if (enMail)
                {
                    List<Field> fds = lfs.FindAll(delegate(Field f) { return f.Email; });
                    if (fds.Count > 0) { ddlMailFields.DataSource = fds; ddlMailFields.DataTextField = "Name"; ddlMailFields.DataValueField = "FieldName"; ddlMailFields.DataBind(); }
                    else enMail = false;
                }
                upBu.Visible = enEdit;
                ui.SetVisibility(enSMS, this.sms, btnSms); ui.SetVisibility(enMail, this.mail);
                mf.Visible = enDataAdmin;

                if (enEdit)
                {
                    // The fields are reloaded for editing; ddlValue gets a leading "0" placeholder
                    // and a width of the placeholder's text width plus 24 px, capped by max-width
                    // at 150 px.
                    lfs = Fields.getFields(t.ID, !subFromFlow, false); //允许编辑的字段 
                    ddlValue.DataSource = lfs; ddlValue.DataTextField = "Name"; ddlValue.DataValueField = "ID"; ddlValue.DataBind();
                    ddlValue.Items.Insert(0, new ListItem("-指定值-", "0"));
                    ddlValue.SelectedIndex = 0;
                    ddlValue.Style["max-width"] = "150px";
                    ddlValue.Style["width"] = (Util.getStringWidth("-指定值-") + 24) + "px";
                    // Fields that are not editable, are computed or are automatic are left out of
                    // the batch-update list, whose first entry, value "0", stands for the security
                    // level.
                    lfs.RemoveAll(delegate(Field f) { return !f.Editable || f.Computable || f.FormType == FormType.Automatic; });
                    fsUpdate.DataSource = lfs; fsUpdate.DataTextField = "Name"; fsUpdate.DataValueField = "ID"; fsUpdate.DataBind();
                    fsUpdate.Items.Insert(0, new ListItem("保密级别", "0"));
                    fsUpdate.SelectedIndex = 0;
                    SetEditControls(null, null);
                }
                btnRemove.Visible = showBtnAddTo;

                rbSelected.Attributes["onclick"] = rbAll.Attributes["onclick"] = "setBatchPop();";
                // The batch menu appears when at least one batch action (SMS, mail, export, edit,
                // delete, build, add-to or remove) is available.
                ui.SetVisibility((enSMS || enMail || showBtnExport || enEdit || enDel || buildTo.Visible || addTo.Visible || showBtnAddTo), btnBatch, aBatch, batch);
                ui.SetVisibility(showBtnExport, ExportExcel, btnPrint, exportas);
                if (!subFromFlow)
                {
                    // Outside the flow case, power below 更改 or a protected operation hides the
                    // in-place and full edit controls, and likewise the delete control.
                    if (tp.MainPower < OperatePower.更改 || Power.Protected(t, Operate.Edit)) ui.SetVisibility(false, Edit_InPlace, Edit_Full, Edit_Save, Edit_Canel);
                    if (tp.MainPower < OperatePower.更改 || Power.Protected(t, Operate.Delete)) ui.SetVisibility(false, Del);
                }
                toFind.Attributes["onclick"] = "location='search.aspx?tid=" + tid + "';";
                hereFind.Attributes["onclick"] = "showFinder(" + tid + ",'" + HttpUtility.JavaScriptStringEncode(t.Name) + "')";
                string addurl = Request["addurl"];
                // A custom addurl is kept only when IsWebUrl accepts it, and with one the add
                // buttons show without the Power.Addable check; it is JavaScript-encoded before it
                // goes into onclick.
                if (!string.IsNullOrEmpty(addurl) && !IsWebUrl(addurl)) addurl = null;
                bool addable = string.IsNullOrEmpty(addurl) ? Power.Addable(tid, tp, false, t.WorkFlow) : true;
                ui.SetVisibility(addable, addRecord, imgAdd);
                if(noCache) ui.SetVisibility(false, v6, v5, v3, sepViews); //视图管理器标签
                if (addable)
                {
                    string url = "edit.aspx?tid=" + tid + "&rows=1";
                    // A reader limited to one directory passes that directory id to the edit page.
                    if (setting.Way == GettingDataWay.WithinDir) url += "&dirid=" + (int)(setting.Argument);
                    if(!string.IsNullOrEmpty(addurl))
                    {
                        string jsAddUrl = HttpUtility.JavaScriptStringEncode(addurl);
                        addRecord.Attributes["onclick"] = "referrerTo('" + jsAddUrl + "');";
                        imgAdd.Attributes["onclick"] = "referrerTo('" + jsAddUrl + "');";
                    }else
                    {
                        addRecord.Attributes["onclick"] = "referrerTo('" + url + "');";
                        imgAdd.Attributes["onclick"] = "return toPopup('" + url + "');";
                    }
                }
                // Runs after the reader setting is fully configured, so the first page is loaded
                // with the final page size and power flags.
                ToPage(btnFirst, null); //强制重新排序、分页等

                string pName = "《" + t.Name + "》";
                // Fixed quick-browse entries use underscore-prefixed values; "_My" is added only
                // when the user can add and AdminMadeByOther is false, and visible template
                // filters follow, keyed by name.
                ddlFilters.Items.Add(new ListItem("-快捷浏览-", ""));
                ddlFilters.Items.Add(new ListItem("★ 所有" + pName, "_All"));
                ddlFilters.Items.Add(new ListItem("★ 当前选中的" + pName, "_Selected"));
                ddlFilters.Items.Add(new ListItem("★ 今天更新的" + pName, "_Today"));
                ddlFilters.Items.Add(new ListItem("★ 最近添加的" + pName, "_Last"));
                if (tp.AllowAdd && !tp.AdminMadeByOther) { ddlFilters.Items.Add(new ListItem("★ 我添加的" + pName, "_My")); }
                if (t.Filters != null)
                {
                    foreach (Filter f in t.Filters)
                    {
                        if (!f.Visible) continue;
                        ddlFilters.Items.Add(new ListItem(f.Name, f.Name));
                    }
                }
                this.rblRange.Items[1].Text = "从《" + Util.TrimStr(t.Name,12) + "》中筛选";
                setFilterButton();

                ViewState["tid"] = t.ID;
                // The same hash goes into ViewState and into the client variable serialHash; on
                // postback it is compared with the last reader's hash.
                int readerHashCode = setting.GetHashCode();
                ViewState["reader"] = readerHashCode;
                ClientScript.RegisterStartupScript(GetType(), "setSerial", "var serialHash=" + readerHashCode + ";", true);
            }
            else
            {
                // On postback the template, power and flow flag are rebuilt from the tid saved in
                // ViewState on first load.
                int tid = (int)ViewState["tid"];
                t = Templets.getTempletById(tid);
                tp = Power.getTempletPower(tid);
                subFromFlow = SubFromFlow(tp);

                if(noCache)
                {
                    setting = (getData_setting)ViewState["Setting"];
                    setting.Fresh = true;
                }else
                {
                    // If the last reader's hash differs from the stored one, another view replaced
                    // it; the stored hash finds the cached reader, which is marked Fresh and made
                    // the last reader again, and a matching hash sets Fresh to false.
                    this.setting = Data.GetLastReader();
                    int curReaderHC = setting.GetHashCode(); int preReaderHC = (int)ViewState["reader"];
                    if (curReaderHC != preReaderHC)
                    {
                        if (!Data.getCachedReader(preReaderHC, out setting))
                        {
                            ToShowMsg("可能由于您在其它窗口中打开了某个视图，当前页面已失效。请重新操作。", PromptType.Info);
                        }
                        setting.Fresh = true;
                        Data.SetLastReader(setting);
                    }else setting.Fresh = false;
                }
                if (subFromFlow)  setting.IgnorePower = true;
                // A row in edit mode is rebound on each postback so its editing controls exist for
                // the event.
                if (gv.EditIndex >-1) BindEditingRow();

                bool showFilter = false;
                // The filter UI is rebuilt when the event source is ft$btnOK or any posted form
                // key starts with ft$btn.
                if(Request.Params[postEventSourceID] == "ft$btnOK") showFilter = true;
                else foreach (string s in Request.Form.Keys)
                    {
                        if (string.IsNullOrEmpty(s)) continue;
                        if (s.StartsWith("ft$btn"))
                        {
                            showFilter = true;
                            break;
                        }
                    }
                if(showFilter) BuildFilterUI(t);
            }
            // These controls are registered as async postback triggers on every request, first
            // load or postback.
            Control[] cts = new Control[] { btnQuery, btnFilter, ddlFilters, condfmt, btnOpera, btnOpr, saveSc };
            for (int i = 0; i < cts.Length; i++)
            {
                Control ct = cts[i];
                s1.RegisterAsyncPostBackControl(ct);
            }
            // Registered through ScriptManager on upObjs so tid is also emitted on partial
            // postbacks.
            ScriptManager.RegisterStartupScript(this.upObjs, GetType(), "pageVars", "var tid = " + t.ID + ";", true); //传递页变量
        }

        /// <summary>
        /// Accepts http and https absolute URLs, and relative URLs whose first colon, if any, comes
        /// after a '/', '?' or '#'.
        /// </summary>
        private static bool IsWebUrl(string url)
        {
            Uri u;
            if (!Uri.TryCreate(url, UriKind.RelativeOrAbsolute, out u)) return false;
            if (u.IsAbsoluteUri) return u.Scheme == Uri.UriSchemeHttp || u.Scheme == Uri.UriSchemeHttps;
            // For "list/a:b" sep is 4 and colon is 6, so it passes; "edit.aspx?tid=3" has no colon
            // and passes.
            int colon = url.IndexOf(':');
            int sep = url.IndexOfAny(new[] { '/', '?', '#' });
            return colon < 0 || (sep >= 0 && sep < colon);
        }

        private TableLayout getLayout()
        {
            // Items caches the layout for the rest of the request, so repeated calls return the
            // same object.
            if (Items["Layout"] != null) return Items["Layout"] as TableLayout;
            TableSetting ts = t.ViewSetting.TableSetting;
            TableLayout layout;
            if (!IsPostBack)
            {
                // On first load the layout query parameter wins, falling back to the rule-based
                // default; its name is kept in ViewState so postbacks reuse the same layout.
                string layoutName = Request["layout"] ?? ui.GetDefaultLayout(ts.DefaultLayoutRules, ts.DefaultLayout);
                layout = ts.GetLayout(layoutName);
                ViewState["curLayoutName"] = layout.Name;
            }
            else layout = ts.GetLayout(ViewState["curLayoutName"] as string);
            Items["Layout"] = layout;
            return layout;
        }
    }
}
