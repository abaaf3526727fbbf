/*
 * Shows one template's records as a paged, sortable grid and drives every list action on it:
 * searching, filtering, layouts, conditional formats, batch edit, delete, move, generate,
 * carryover, export and mail or SMS sending. On the first request Page_Load picks the template and
 * the data reader, builds the menus and search bar, and binds the first page through ToPage. Each
 * later postback rebuilds `t`, `tp` and `ts`, and restores the reader, total, layout name, column
 * order and editing row from ViewState. Handlers change `setting`, then call ToPage or
 * showObjItems, which re-query the data and write the reader back to ViewState. Session carries
 * state across pages: the last page state, the cached field list, generated record indexes, build
 * contexts and the five conditional-format conditions.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data.Common;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.Services;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using velleno.Model;
using System.Text;
using System.IO;
using System.Text.RegularExpressions;
using velleno.Utility;
using TableStyle = velleno.Model.TableStyle;

namespace velleno
{
    public partial class table : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Snapshot of the grid's reader and page size, stored in Session under "PageState_Table"
        /// by ToPage so the same view can be restored later; it is marked serializable so it can
        /// live in an out-of-process session store.
        /// </summary>
        [Serializable]
        private class PageState
        {
            public getData_setting Reader;
            public int PageSize;
            /// <summary>
            /// Compared with the request's "v" query value: Page_Load reuses this snapshot only
            /// when both are present and equal, so a link carrying a fresh random "v" starts a new
            /// view, while reloading the same URL brings back the previous reader, page and size.
            /// </summary>
            public string Ver;

            public PageState(getData_setting reader, int pagesize, string ver)
            {
                this.Reader = reader;
                this.PageSize = pagesize;
                this.Ver = ver;
            }
        }
        protected ScriptManager s1;
        protected HtmlGenericControl path;
        protected UpdatePanel searcher;
        protected HtmlGenericControl headzone;
        protected GridView gv;
        protected UpdatePanel upObjs;
        /// <summary>
        /// curObjItemId carries the client's selection as a comma-separated list of record ids (or
        /// a single id); curFieldId carries the field id chosen for the related-data query popup.
        /// </summary>
        protected HiddenField curObjItemId, curFieldId;
        protected HtmlAnchor showslted;
        protected LinkButton btnFirst;
        protected LinkButton btnPrevious;
        protected Label lblCount;
        protected LinkButton btnNext;
        protected LinkButton btnLast;
        protected HtmlAnchor aAdd;
        protected HtmlSelect rCount;
        protected DropDownList ddlPagesize;
        protected DropDownList ddlPager;
        protected Literal recordCount;
        protected UpdatePanel upPager;
        /// <summary>
        /// Footer dropdown that doubles as the statistics picker ("Field" means no statistic) and a
        /// jump list to other views; GvRowCreated moves it into the grid's footer row.
        /// </summary>
        protected DropDownList stats;
        protected HtmlInputButton btnSelect, btnBatch, btnFilter, btnLayout, btnMore, btnBack;
        protected UpdatePanel btnArea;
        /// <summary>
        /// Column checklist: one item per field plus "No." and the base attributes; the value is
        /// the field name and Selected means the column is shown.
        /// </summary>
        protected CheckBoxList fs;
        protected pop p;
        protected DropDownList tarTemplets, queryFields, ddlRange;
        protected pop query;
        protected RadioButton rbSelected, rbAll;
        protected UpdatePanel range;
        protected DropDownList ddlMobFields;
        protected HtmlButton btnSendSms;
        protected TextBox tbSms;
        protected HtmlGenericControl sms;
        protected DropDownList ddlMailFields;
        protected HtmlGenericControl tbMail;
        protected TextBox tbSubject;
        protected HtmlButton btnSendMail;
        protected HtmlGenericControl mail;
        protected DropDownList fsUpdate, ddlValue;
        protected TextBox _tb;
        protected DropDownList _ddl;
        protected CheckBox _cb;
        protected CheckBoxList _cbl;
        protected RadioButtonList _rbl;
        protected TextBox _ck;
        protected HtmlGenericControl _uploader;
        protected TextBox _tbText, _tbUrl;
        protected HtmlTable _hl;
        protected HtmlGenericControl _sign, editArea, update;
        protected System.Web.UI.WebControls.Button btnUpdate;
        protected UpdatePanel upBu;
        protected DropDownList ddlAddTo;
        protected TextBox tbKey;
        protected Button btnAddto;
        protected UpdatePanel add;
        protected HtmlGenericControl addTo, sendbtns, sendarea, todocs, todoc;
        protected Literal phOprs, phGeners;
        protected Button btnDel, btnRemove;
        protected HtmlInputButton ExportExcel;
        protected Literal phCos;
        protected Button btnCo, btnGenerate;
        protected UpdatePanel batchBtns;
        protected pop batch;
        protected RadioButtonList rblRange;
        protected HtmlGenericControl ulFilter;
        protected pop ft;
        protected CheckBox cbFmt1, cbFmt2, cbFmt3, cbFmt4, cbFmt5;
        protected DropDownList ddlFmt1, ddlFmt2, ddlFmt3, ddlFmt4, ddlFmt5;
        protected TextBox tbColor1, tbColor2, tbColor3, tbColor4, tbColor5;
        protected TextBox tbForeColor1, tbForeColor2, tbForeColor3, tbForeColor4, tbForeColor5;
        protected CheckBox cbTop1, cbTop2, cbTop3, cbTop4, cbTop5;
        protected pop fmt;
        protected TextBox tbTitle;
        protected pop prn;
        protected PlaceHolder phLayouts;
        protected HtmlGenericControl olRules;
        protected HtmlAnchor aAddRule;
        protected CheckBox cbDisChange;
        protected pop manage;
        protected DropDownList ddlAll;
        protected CheckBox cbRoles;
        protected TextBox tbRoles;
        protected RadioButtonList rblOpera;
        protected CheckBox cbDevice;
        protected DropDownList ddlDevice;
        protected pop rule;
        protected DropDownList dnFilter;
        protected HtmlGenericControl dnf;
        protected CheckBoxList cblDn;
        protected DropDownList defDn;
        protected pop dnSet;
        protected DropDownList ddlfc;
        protected pop fcode;
        protected HtmlAnchor cols, condfmt, exportas, aPrint, saveSc;
        protected HtmlInputCheckBox cbf;
        protected HtmlGenericControl lblFilter;
        protected HtmlInputCheckBox cbell;
        protected DropDownList sls;
        protected HtmlAnchor slMenu, Edit_Save, Edit_Canel,
            addsub, aGen, aAddToFav, aAddToCart, Edit_Full, Edit_InPlace, Del, aOpr, aBatch;
        protected HtmlSelect behave;
        protected HtmlGenericControl sub_add, sub_gen;
        protected HtmlAnchor hereFind, mydata, toFilters, setlink, seticon;
        protected DropDownList ddlRs;
        protected HtmlGenericControl sepline, navzone, datanav, editTool;
        protected UpdatePanel layouts;
        protected System.Web.UI.WebControls.Button btnQuery, btnOpera, btnOpr, btnGlq;
        protected HtmlForm form1;
        /// <summary>
        /// Current template; set from the "tid" query value on the first request and from
        /// ViewState["tid"] on postbacks.
        /// </summary>
        private Templet t;
        /// <summary>
        /// Current user's power over `t`; it is re-fetched on each request rather than carried in
        /// ViewState.
        /// </summary>
        private TempletPower tp;
        /// <summary>
        /// Reader that describes which records the grid shows (way, argument, extra filters, sort,
        /// page index and size); serialized into ViewState["r"] after every query.
        /// </summary>
        private getData_setting setting;
        private TableSetting ts;
        /// <summary>
        /// True when the page is opened as a sub-form inside a flow instance the user may read;
        /// several permission checks are bypassed when it is set.
        /// </summary>
        private bool subOfFlow;
        /// <summary>
        /// True when the template forbids editing records that match a condition and this user is
        /// not exempt; rows that match lose their operation links.
        /// </summary>
        private bool editProtectCondly;
        /// <summary>
        /// oprColWidth collects the widest operation-link cell during row binding so GvDataBound
        /// can size that column; total is the record count from the last query.
        /// </summary>
        private int oprColWidth, total;

        /// <summary>
        /// Typed access to the request's profile, used for the double-click behaviour and the
        /// filter-range preference.
        /// </summary>
        protected ProfileCommon Profile
        {
            get
            {
                return (ProfileCommon)(this.Context.Profile);
            }
        }

        /// <summary>
        /// Typed access to the application instance generated from global.asax.
        /// </summary>
        protected global::ASP.global_asax ApplicationInstance
        {
            get
            {
                return (global::ASP.global_asax)(this.Context.ApplicationInstance);
            }
        }

        /// <summary>
        /// Builds the whole page on the first request and restores the per-request state on
        /// postbacks; the async-postback controls are registered on every request.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            // The first-request branch decides the template, permissions and reader before
            // anything that depends on `setting` runs (InitAddRecord reads setting.Way and ToPage
            // queries with it).
            if (!IsPostBack)
            {
                //IsPostBack虽然做到了防止误刷新页面，但并没有做到防止误退回
                //所以有时修改表单后退回一页，退回到原来的那一页
                //然后刷新就会出现意外情况，比如刷新后要求一个相关查看的参数值为空

                Response.Cache.SetCacheability(HttpCacheability.NoCache);
                // No-cache plus no-store makes the browser fetch the page again on Back instead of
                // showing a stale copy.
                Response.Cache.SetNoStore();

                int tid;
                // With no numeric "tid", the template is taken from the current data selection:
                // Key says whether all the data belongs to one template and Value holds its id,
                // where a negative id means there is no data.
                if (!Int32.TryParse(Request["tid"], out tid))
                {
                    var x = Data.InSameTemplet(null);
                    tid = x.Value;
                    if (!x.Key) ToShowMsg(tid >= 0 ? "表格视图只能显示同一模板的数据！" : "当前没有数据！", PromptType.Info);
                }
                t = Templets.getTempletById(tid);
                if (t == null) ToShowMsg("相关模板已被删除！", PromptType.Alert);
                // Reading must be allowed both by the template's protection settings and by the
                // user's power (checked below); a workflow form whose data is read-only cannot be
                // browsed here.
                if (Power.Protected(t, Operate.Read))
                    ToShowMsg("《" + t.Name + "》被设为禁止浏览！", PromptType.Alert);
                if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Readonly)
                    ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);

                tp = Power.getTempletPower(tid);
                if (tp.MainPower == OperatePower.None) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                var roles = ui.My.Roles;
                // Conditional edit protection applies only when editing is disabled under a
                // condition, the user holds none of the exempt roles, and the current custom
                // action is not exempt from protection.
                editProtectCondly = t.SecOptions.DisEdit && t.SecOptions.Condition != null
                    && !Users.InRoles(t.SecOptions.ExceptiveRoles, roles) && !Data.DiyActionNoProtect();
                bool fromGenerated = false;
                // "range=generated" shows the records that the last generate or add-to action
                // stored in Session["Generated"]; the list is used only when its first entry
                // belongs to this template.
                if (Request["range"] == "generated")
                {
                    var g = (List<ObjIndex>)Session["Generated"];
                    if (g == null) ToShowMsg("操作已超时", PromptType.Alert);
                    if (g.Count > 0 && g[0].TempletID == tid)
                    {
                        setting = new getData_setting(GettingDataWay.Indexes, Data.ToRecords(tid, g));
                        setting.Description = "生成的《" + t.Name + "》";
                    }
                    else ToShowMsg("当前没有生成任何记录！", PromptType.Alert);
                }
                else
                {
                    setting = null;
                    // Select mode opened from another template ("to") narrows the list by that
                    // template's generator condition for this source table, so only records that
                    // could be generated from are offered.
                    if (Request["mode"] == "select")
                        if (Int32.TryParse(Request["to"], out int to))
                        {
                            var toT = Templets.getTempletById(to);
                            if (toT != null && toT.Generators != null)
                            {
                                var g = toT.Generators.Find(item => item.SourceTemplet == t.TableName);
                                if (g != null && g.Condition != null)
                                {
                                    //在附属表单 选取主表单 时根据生成条件limit
                                    var filter = Util.FullClone<Filter>(g.Condition);
                                    filter.TempletID = t.ID;
                                    ViewState["Limit"] = filter;
                                    setting = new getData_setting(GettingDataWay.Filter, filter);
                                    setting.Description = t.Name;
                                }
                            }
                        }

                    // A stored page state wins over both the limit reader and the request's reader
                    // when its version matches "v"; fromGenerated then stops the layout's page
                    // size from overwriting the restored one and keeps the restored page index.
                    var ps = Session["PageState_Table"] as PageState;
                    if (ps != null && Request["v"] != null && ps.Ver == Request["v"])
                    {
                        setting = ps.Reader;
                        setting.PageSize = ps.PageSize;
                        fromGenerated = true;
                    }
                    else if (setting == null) setting = ui.getReader(Request);
                }
                ts = t.ViewSetting.TableSetting;
                var curLayout = getLayout();
                ViewState["ShowThumbs"] = curLayout.ShowThumbs;
                // The search and filter UI is shown when the template is visible to the user, or
                // when the request does not pass "searchable=0".
                bool btnVisible = tp.Visible || Request["searchable"] != "0";
                if (headzone.Visible)
                {
                    // Breadcrumb: the template link comes first, and sb.Insert(2, …) places the
                    // default-filter attribute right after "<a", giving "<a filter=\"…\" href=…>".
                    StringBuilder sb = new StringBuilder("<a href=\"table.aspx?tid=" + tid + "\" id=\"allData\">" + t.Name + "</a>");
                    if (!string.IsNullOrEmpty(t.ViewSetting.DefaultFilter))
                        sb.Insert(2, " filter=\"" + Util.EncodeBase64(t.ViewSetting.DefaultFilter) + "\"");
                    // Folders are prepended from the template's own folder up to the root,
                    // stopping at ParentID 0 or a missing folder, so the path reads root / … /
                    // folder / template.
                    if (t.FolderID > 0)
                    {
                        var folder = Templets.getFolder(t.FolderID);
                        while (folder != null)
                        {
                            sb.Insert(0, "<a href=\"templets.aspx?mode=data&folder=" + folder.ID + "\">" + folder.Name + "</a><b>/</b>");
                            if (folder.ParentID == 0) break;
                            folder = Templets.getFolder(folder.ParentID);
                        }
                    }
                    // Works out which named filters are already in use so their buttons can be
                    // marked current: a Filter reader uses its filter's name when no extra filters
                    // were added, a FindResult reader uses its Value, and a Templet reader uses
                    // every extra filter's name only if all of them are named template filters,
                    // otherwise none.
                    if (Util.Have(t.Filters) && btnVisible)
                    {
                        List<string> hotFilters = new List<string>();
                        if (setting.Way == GettingDataWay.Filter)
                        {
                            if (!Util.Have(setting.Filters))
                                hotFilters.Add(((Filter)setting.Argument).Name);
                        }
                        else if (setting.Way == GettingDataWay.FindResult)
                        {
                            if (!Util.Have(setting.Filters))
                                hotFilters.Add(((KeyValuePair<int, string>)setting.Argument).Value);
                        }
                        else if (setting.Way == GettingDataWay.Templet)
                        {
                            if (Util.Have(setting.Filters))
                                foreach (var f in setting.Filters)
                                    if (!string.IsNullOrEmpty(f.Name) && t.Filters.Exists(x => x.Name == f.Name))
                                        hotFilters.Add(f.Name);
                                    else
                                    {
                                        hotFilters.Clear();
                                        break;
                                    }
                        }
                        var sb1 = new StringBuilder();
                        int aged = 0;
                        int pageSize = 20;

                        // At most 20 filter buttons are drawn (pageSize here is only that cap);
                        // hidden filters still appear when they are the one in use.
                        foreach (var filter in t.Filters)
                        {
                            bool matched = hotFilters.Contains(filter.Name);
                            if (filter.Visible || matched)
                            {
                                if (matched)
                                    sb1.Append("<button type=\"button\" class=\"btn sec cur\" filter=\"" + Util.EncodeBase64(filter.Name) + "\">" + filter.Name + "</button>");
                                else
                                    sb1.Append("<button type=\"button\" class=\"btn sec\" filter=\"" + Util.EncodeBase64(filter.Name) + "\">" + filter.Name + "</button>");
                                aged++;
                                if (aged >= pageSize) break;
                            }
                        }
                        // The filter strip is hidden by a class rather than left out, so the
                        // checkbox can toggle it on the client.
                        if (sb1.Length > 0)
                        {
                            sb.Append("<span id=\"filters\"" + (curLayout.ShowFilter ? "" : " class=\"hide\"") + "><b>|</b>" + sb1.ToString() + "</span>");
                            lblFilter.Visible = true;
                            cbf.Checked = curLayout.ShowFilter;
                        }
                    }
                    path.InnerHtml = sb.ToString();
                }

                InitAddSubRecord();

                List<Templet> allTemplets = Templets.getTemplets();
                // Stored for later postbacks; Templets.getForeignKeyFieldId gets the full template
                // list since relations are defined on other templates.
                ViewState["ForeKeyFieldId"] = Templets.getForeignKeyFieldId(t, allTemplets);
                subOfFlow = SubOfFlow(tp);
                ViewState["SubOfFlow"] = subOfFlow;

                // A restored page state keeps its own page size; otherwise the layout decides it,
                // and the page-size dropdown is synced to whichever value won.
                if (!fromGenerated) setting.PageSize = curLayout.PageSize;
                Util.TrySetListValue(ddlPagesize, setting.PageSize.ToString());
                aAddToCart.Visible = Sys.EnableEShop && t.EShop;
                aAddToFav.Visible = Sys.EnFavorites;
                saveSc.Visible = Request.IsAuthenticated;
                toFilters.HRef = "filters.aspx?tid=" + tid;
                bool fullPower = tp.MainPower == OperatePower.All;
                ui.SetVisible(fullPower, fmt, condfmt, manage, rule, toFilters);
                // The layouts menu appears for full power, or when layout changes are allowed and
                // at least one layout exists; when changes are allowed but no layout exists the
                // menu and button are hidden, and when changes are not allowed the column chooser
                // goes as well.
                if (fullPower || ts.LayoutChangable)
                    if (fullPower || Util.Have(ts.Layouts))
                        layouts.ContentTemplateContainer.Controls.Add(new LiteralControl(getLayoutsMenuHtml()));
                    else
                        ui.SetVisible(false, layouts, btnLayout);//不允许改版式时，版式为空, 那么按钮是没用的
                else ui.SetVisible(false, layouts, btnLayout, cols, p);

                BindLayoutList();
                InitGenerate(allTemplets);
                InitCarryover(allTemplets, fullPower);

                // Passing true forces the session field cache to be rebuilt for this template in
                // the current layout's column order before columns, statistics and batch lists are
                // bound.
                List<Field> fields = getFields(true);
                BindColNames(curLayout, fields);
                InitComputeList(fields);
                if (curLayout.FooterFunction.HasValue)
                    Util.TrySetListValue(stats, curLayout.FooterFunction.Value.ToString());
                // Builds the form's CSS classes; e.g. search hidden, overflow shown and
                // horizontal-grid style give "nosearch newStyle noell".
                string formClass = btnVisible ? "" : "nosearch ";
                if (curLayout.ShowOverflow)
                {
                    cbell.Checked = true;
                    formClass += curLayout.TableStyle == TableStyle.HorizontalGrid ? "newStyle noell" : "noell";
                }
                else if (curLayout.TableStyle == TableStyle.HorizontalGrid) formClass += "newStyle";
                if (!string.IsNullOrEmpty(formClass)) form1.Attributes["class"] = formClass.Trim();

                Items["tid"] = tid;
                RolePower rp = ui.My.RolePower;
                // Batch edit needs write power (or flow sub-form access) and must not be blocked
                // by an unconditional edit ban unless the user holds an exempt role; delete
                // follows the same rule with the delete ban.
                bool oprsPerm = (subOfFlow || tp.MainPower > OperatePower.Read) &&
                    (!(t.SecOptions.DisEdit && t.SecOptions.Condition == null) || Users.InRoles(t.SecOptions.ExceptiveRoles, roles));
                bool delPerm = (subOfFlow || tp.MainPower > OperatePower.Read) &&
                    (!(t.SecOptions.DisDel && t.SecOptions.Condition == null) || Users.InRoles(t.SecOptions.ExceptiveRoles, roles));
                bool smsBatch = Sys.SmsSetting.Enabled && rp.SmsPower.AllowBatchSend;
                bool mailBatch = Sys.SmtpInfo.IsValid && rp.MailPower.AllowBatchSend;
                bool btnRemoveVisible = tp.AllowAdd && t.DefaultDir >= 0;
                var exportAllow = !Power.Protected(t, Operate.Export);
                var printAllow = !Power.Protected(t, Operate.Print);
                // The user's saved double-click command preselects the behaviour list; without
                // edit rights the items at index 2 and 0 are removed, in that order so the second
                // removal still hits the original first item, and an edit-type default falls back
                // to opening in place.
                var colDbs = Profile.CommProfile.DblClickBehave;//用户设的默认双击命令
                behave.Value = colDbs.ToString();
                if (!oprsPerm)
                {
                    behave.Items.RemoveAt(2);
                    behave.Items.RemoveAt(0);
                    if (colDbs == RecordOpera.Edit || colDbs == RecordOpera.None)
                        behave.Value = RecordOpera.InPlaceOpen.ToString();
                }
                btnDel.Visible = delPerm;
                // Batch SMS and mail stay on only if the shown fields include a mobile-phone or
                // e-mail field respectively; the mail list also skips columns hidden in the
                // current layout.
                if (smsBatch) smsBatch = InitBatchSms(fields);
                if (mailBatch) mailBatch = InitBatchMail(fields, curLayout);
                upBu.Visible = oprsPerm;
                sms.Visible = smsBatch;
                mail.Visible = mailBatch;
                // When any batch channel is enabled, each user-type field gets a button that calls
                // toBatchSend with its field name; sendarea is shown only if at least one such
                // button was made.
                if (smsBatch || mailBatch || (Sys.EnableMessage && rp.MsgPower.AllowBatchSend) || (Sys.Weixin.Enabled && rp.WeixinPower.AllowBatchSend))
                {
                    foreach (var f in fields) if (Fields.IsUserField(f))
                        {
                            var btn = new HtmlInputButton("button");
                            btn.Attributes["class"] = "btn small outline";
                            btn.Attributes["onclick"] = "toBatchSend('" + f.FieldName + "');";
                            btn.Value = f.Name;
                            sendbtns.Controls.Add(btn);
                        }
                }
                sendarea.Visible = sendbtns.Controls.Count > 0;
                if (oprsPerm) InitBatchEdit(fields);

                editTool.Visible = tp.MainPower > OperatePower.Read;

                // One export button per document template; e.g. file "report.docx" gives class
                // "btn smaller outline docx" and onclick exportDocs('report').
                todoc.Visible = exportAllow && Util.Have(t.DocTemplates);
                if (todoc.Visible)
                    foreach (var dt in t.DocTemplates)
                    {
                        var btn = new HtmlButton();
                        btn.InnerText = dt.Name;
                        btn.Attributes["class"] = "btn smaller outline " + (Path.GetExtension(dt.FileName).TrimStart('.'));
                        btn.Attributes["onclick"] = "return exportDocs('" + Path.GetFileNameWithoutExtension(dt.FileName) + "');";
                        todocs.Controls.Add(btn);
                    }

                btnRemove.Visible = btnRemoveVisible;
                rbSelected.Attributes["onclick"] = rbAll.Attributes["onclick"] = "setBatchPop();";
                ui.SetVisible(exportAllow, ExportExcel, exportas);
                aPrint.Visible = printAllow;

                // Outside a flow sub-form, in-place and full edit need write power and an
                // unprotected Edit operation, and delete needs write power and an unprotected
                // Delete operation.
                if (!subOfFlow)
                {
                    if (tp.MainPower < OperatePower.Write || Power.Protected(t, Operate.Edit))
                        ui.SetVisible(false, Edit_InPlace, Edit_Full, Edit_Save, Edit_Canel);
                    if (tp.MainPower < OperatePower.Write || Power.Protected(t, Operate.Delete))
                        ui.SetVisible(false, Del);
                }

                hereFind.Attributes["onclick"] = "showFinder(" + tid + ",'" + t.Name + "')";
                if (Profile.CommProfile.FilterInAll) rblRange.SelectedValue = "All";
                InitAddRecord();
                // ToPage with btnFirst resets to page 0; a restored page state passes null so its
                // saved page index is kept.
                ToPage(fromGenerated ? null : btnFirst, null);
                // The batch menu shows if any batch action is available, counting the HTML already
                // rendered into the generate, operation and carryover placeholders.
                bool btnOprVisible = smsBatch || mailBatch || exportAllow || oprsPerm || delPerm || addTo.Visible
                    || btnRemoveVisible || phGeners.Text.Length > 0 || phOprs.Text.Length > 0 || phCos.Text.Length > 0;
                ui.SetVisible(btnOprVisible, btnBatch, aBatch, batch, fcode);
                // The field-code list offers every field plus the base attributes, for inserting
                // field codes into batch mail or SMS text.
                if (smsBatch || mailBatch)
                {
                    Util.BindList(ddlfc, fields, "Name", "FieldName");
                    foreach (BaseAttribute ba in ui.BaseAttributes)
                        ddlfc.Items.Add(new ListItem(Fields.getBaseAttrName(ba), ui.AttrName(ba)));
                }
                InitSearcher(curLayout.SearchLayout);
                ViewState["tid"] = tid;
                // Select mode hides the batch, layout, more and print tools by class, turns Back
                // into Cancel and shows the select button; call-history mode hides adding,
                // navigation and the header.
                if (Request["mode"] == "select")
                {
                    foreach (HtmlControl c in new HtmlControl[] { btnBatch, btnLayout, btnMore, aPrint })
                        c.Attributes["class"] = "hide";
                    btnBack.Value = "取消";
                    form1.Attributes["title"] = "可直接双击选取某行";
                    ui.SetVisible(false, showslted, aAdd);
                    btnSelect.Visible = true;
                }
                else if (Request["mode"] == "callhistory")
                {
                    //历史日志 直接看视图
                    ui.SetVisible(false, aAdd, mydata, btnBack, btnGlq, headzone);
                }

                InitDataNav();

                // Declares the client variable tid for the page's scripts, plus the mobile pop-up
                // help when it is enabled for this user and not yet dismissed.
                String script = "var tid=" + tid + ";";
                if (IsMobile && Sys.AllowPopHelp && ui.My.AllowPopHelper && Profile.PopHelper.AllowShow("table_m"))
                {
                    script += "ShowPopHelp('table_m', 2000);";
                }
                ScriptManager.RegisterStartupScript(upObjs, GetType(), "pageInit", script, true);
            }
            else
            {
                // Postback branch: everything the first request computed is restored from
                // ViewState, and the reader is parsed back from the JSON that showObjItems saved.
                var tid = (int)ViewState["tid"];
                // the page's scripts name the form after a full postback too (the first answer's scripts are not sent again)
                ScriptManager.RegisterStartupScript(this, GetType(), "pageInit", "var tid=" + tid + ";", true);
                t = Templets.getTempletById(tid);
                tp = Power.getTempletPower(tid);
                editProtectCondly = t.SecOptions.DisEdit && t.SecOptions.Condition != null
                    && !Users.InRoles(t.SecOptions.ExceptiveRoles, ui.My.Roles) && !Data.DiyActionNoProtect();
                subOfFlow = (bool)ViewState["SubOfFlow"];
                total = (int)ViewState["Total"];
                setting = ui.ParseReader(ViewState["r"] as string);
                ts = t.ViewSetting.TableSetting;
                // the layouts' menu is made on the first answer only: a whole-page postback (a box's 确定) draws it again
                if (!s1.IsInAsyncPostBack && (tp.MainPower == OperatePower.All || ts.LayoutChangable && Util.Have(ts.Layouts)))
                    layouts.ContentTemplateContainer.Controls.Add(new LiteralControl(getLayoutsMenuHtml()));
                // The row being edited in place must be rebuilt on every postback so its input
                // controls exist when the save handler reads their posted values.
                if (gv.EditIndex > -1)
                    BindEditingRow(gv.Rows[gv.EditIndex]);
                // The quick-filter controls are created dynamically; when the filter box's OK
                // button posted back they are rebuilt here so BuildFilter can read their checked
                // boxes and values.
                if (Request.Form[postEventSourceID] == "ft$btnOK")
                    BuildFilterUI();
            }
            // Reset before any row binding in this request, so the operation column width is
            // measured from the rows bound now.
            oprColWidth = 0;
            foreach (Control c in new Control[] { btnQuery, btnFilter, condfmt, btnGlq, btnOpera, btnOpr, saveSc })
                s1.RegisterAsyncPostBackControl(c);
        }

        /// <summary>
        /// Sets up the data-navigation panel from the template's reports: the report dropdown lists
        /// only reports chosen as navigation reports, and full-power users also get the settings
        /// box with every report and the navigation filter.
        /// </summary>
        private void InitDataNav()
        {
            var reports = t.ViewSetting.ReportSetting.Reports;
            if (reports != null && reports.Count > 0)
            {
                // The navigation filter chooser is offered only when the template has named
                // filters; its empty value means the whole table.
                dnf.Visible = Util.Have(t.Filters);
                if (dnf.Visible)
                {
                    Util.BindList(dnFilter, t.Filters, "Name", "Name");
                    dnFilter.Items.Insert(0, new ListItem("-全表-", ""));
                    Util.TrySetListValue(dnFilter, t.ViewSetting.TableSetting.NavFilter);
                }
                string rn;
                foreach (var r in reports)
                {
                    rn = r.Name;
                    if (ts.NavReports.Contains(rn))
                        ddlRs.Items.Add(new ListItem(rn, rn));
                }
                // With navigation reports, the default one is preselected and the settings link is
                // hidden by class; with none, the navigation zone is hidden.
                if (ddlRs.Items.Count > 0)
                {
                    Util.TrySetListValue(ddlRs, ts.DefaultNav);
                    setlink.Attributes["class"] = "f-setting hide";
                }
                else navzone.Attributes["class"] = "hide";

                if (tp.MainPower == OperatePower.All)
                {
                    var tsNav = ts.NavReports;
                    foreach (var r in reports)
                    {
                        rn = r.Name;
                        var li = new ListItem(rn, rn);
                        li.Selected = tsNav.Contains(rn);
                        cblDn.Items.Add(li);
                    }
                    Util.BindList(defDn, reports, "Name", "Name");
                    defDn.Items.Insert(0, new ListItem("- 选择 -", ""));
                    Util.TrySetListValue(defDn, ts.DefaultNav);
                }
                else
                {
                    // For other users a single report needs no picker, so the dropdown and
                    // separator are hidden; with no report the whole navigation block goes.
                    if (ddlRs.Items.Count > 0)
                    {
                        if (ddlRs.Items.Count == 1)
                        {
                            ddlRs.Attributes["class"] = "hide";
                            sepline.Visible = false;
                        }
                    }
                    else datanav.Visible = false;
                    ui.SetVisible(false, seticon, setlink, dnSet);
                }
            }
            else ui.SetVisible(false, datanav, dnSet);
        }

        /// <summary>
        /// Draws the search bar for a named search layout into the searcher panel; on the first
        /// request it also fills the layout picker, and on postbacks it clears and redraws the bar
        /// and refreshes the panel.
        /// </summary>
        private void InitSearcher(string searchLayout)
        {
            // sl stays null when no layout name is given or the template has no search settings,
            // in which case the bar is left empty.
            var sl = string.IsNullOrEmpty(searchLayout) || t.Search == null ? null : t.Search.FindLayout(searchLayout);
            if (!IsPostBack)
                if (tp.MainPower == OperatePower.All || ts.LayoutChangable)
                {
                    if (t.Search != null)
                        Util.BindList(sls, t.Search.Layouts, "Name", "Name");
                    sls.Items.Insert(0, new ListItem("-搜索栏-", ""));
                    // Data admins get an extra "add layout" entry handled by SwitchSearcher; for
                    // others the picker is hidden when it holds only the empty first item.
                    if (Power.EnDataAdmin(t.ID, tp))
                        sls.Items.Add(new ListItem("-添加搜索版式-", "AddLayout"));
                    else if (sls.Items.Count < 2)//仅有一个为空的项
                        slMenu.Visible = false;
                }
                else slMenu.Visible = false;
            else searcher.ContentTemplateContainer.Controls.Clear();
            if (sl != null)
            {
                if (sls.Visible) Util.TrySetListValue(sls, sl.Name);
                // Normal mode shows one input per placeholder condition of the layout's filter;
                // any exception while building it is shown as a gray message in place of the bar.
                if (sl.Mode == SearchMode.Normal)
                {
                    searcher.ContentTemplateContainer.Controls.Add(new LiteralControl("<b id='ranger'></b>"));
                    try
                    {
                        HtmlGenericControl ul = new HtmlGenericControl("ul");
                        ul.ID = "conds";
                        ul.Attributes["rel"] = Util.EncodeBase64(sl.Name);
                        var filter = sl.Filter;
                        // The layout is unusable if it lacks a filter, conditions or placeholders,
                        // or has more placeholders than conditions.
                        if (filter == null || filter.Filters == null || sl.PlaceHolders == null) throw new Exception("搜索版式已失效");
                        int len = filter.Filters.Count, phLen = sl.PlaceHolders.Count;
                        if (len < phLen) throw new Exception("搜索版式已失效");
                        TextBox tb2 = null;
                        DateTimeType dtType = DateTimeType.Date;
                        // With a single placeholder, list-type conditions search as soon as a
                        // value is picked; with several, a change searches only when CondFull
                        // allows it and a search button is added.
                        bool isSinglePh = phLen == 1;//单占位
                        bool containsBtn = false;
                        string value1 = "", value2 = "", dateFmt = "";

                        // Walks every condition, but only indexes listed in PlaceHolders get an
                        // input; the rest stay fixed parts of the stored filter.
                        for (int i = 0; i < len; i++)
                            //占位，添加搜索
                            if (sl.PlaceHolders.Contains(i))
                            {
                                // The last placeholder is the last entry in PlaceHolders; it
                                // receives the search button and never the "or" marker.
                                bool isLastPh = i == sl.PlaceHolders[phLen - 1];
                                var fc = filter.Filters[i];
                                Field f = Fields.getField(t.ID, fc.FieldName);
                                if (f == null) throw new Exception("搜索版式已失效");
                                CondOperator op = fc.Operator;
                                bool isBetween = op == CondOperator.介于;
                                DataType type = Fields.getDataType(f);
                                string fName = f.Name;
                                if (type == DataType.Attribute)
                                    fName = fName.Trim("[]".ToCharArray());
                                HtmlGenericControl li = new HtmlGenericControl("li");
                                ul.Controls.Add(li);
                                DbType dbtype = Fields.getDbtype(f);
                                // Date values are shown in the field's date format, with date-time
                                // fields narrowed to date; a value matching the Now pattern is
                                // replaced by today's date text.
                                if (dbtype == DbType.DateTime)
                                {
                                    dtType = Fields.getDateTimeType(f);
                                    if (dtType == DateTimeType.Date || dtType == DateTimeType.DateTime)
                                        dtType = DateTimeType.Date;
                                    dateFmt = Time.getFormat(dtType);
                                    // A value starting with "{" is a JSON date span; it is turned
                                    // into start and end points and shown as the two ends of the
                                    // range.
                                    if (fc.Value1.StartsWith("{"))
                                    {
                                        //旧版的日期区间值 兼容处理
                                        var ds = Util.ParseJson<DateSpan>(fc.Value1);
                                        var dp = Data.getDatePoints(ds);
                                        value1 = Time.getTimeText(dp.Key, dateFmt);
                                        value2 = Time.getTimeText(dp.Value, dateFmt);
                                    }
                                    else
                                    {
                                        if (Regs.Now.IsMatch(fc.Value1))
                                            value1 = Time.getTimeText(DateTime.Now, dateFmt);
                                        else
                                            value1 = fc.Value1;
                                        if (isBetween && Regs.Now.IsMatch(fc.Value2))
                                            value2 = Time.getTimeText(DateTime.Now, dateFmt);
                                        else
                                            value2 = fc.Value2;
                                    }
                                }
                                else
                                {
                                    // Non-date values have variables replaced, and the second
                                    // value is read only for the between operator.
                                    value1 = Data.ReplaceVarValue(fc.Value1);
                                    if (isBetween)
                                        value2 = Data.ReplaceVarValue(fc.Value2);
                                }
                                var real = Fields.getRealField(f);
                                switch (type)
                                {
                                    // List-like fields (single or multiple choice, yes/no and the
                                    // security-level attribute) use choices instead of a text box.
                                    case DataType.SingleList:
                                    case DataType.MultipleList:
                                    case DataType.YesNo:
                                    case DataType.Attribute when (BaseAttribute)f.Argument == BaseAttribute.SecLevel:
                                        li.Controls.Add(new LiteralControl("<span title='" + fName + op.ToString() + "' class='fname'>" + Util.TrimStr(fName, 5) + "</span>"));
                                        IEnumerable<string> ddlDataSource = real.Options;
                                        if (type == DataType.YesNo)
                                            ddlDataSource = new string[] { "是", "否" };
                                        else if (type == DataType.Attribute)
                                            ddlDataSource = Enum.GetNames(typeof(SecLevels));
                                        if (isSinglePh)
                                            containsBtn = true;
                                        // A single placeholder with at most 8 choices renders one
                                        // button per choice; the class "it" + (position in the
                                        // field's options + 1) lets the client style each option,
                                        // e.g. the third option gets "it3".
                                        if (isSinglePh && ddlDataSource.Count() <= 8)
                                        {
                                            //单选项 用按钮
                                            var options = ddlDataSource.ToList();
                                            foreach (var op_item in options)
                                            {
                                                HtmlInputButton its = new HtmlInputButton();
                                                its.Attributes["class"] = "btn its" + f.ID + " it" + (real.Options.IndexOf(op_item) + 1);
                                                its.Value = op_item;
                                                its.Attributes["onclick"] = "doFind(this)";
                                                li.Controls.Add(its);
                                            }
                                        }
                                        else
                                        {
                                            var ddl1 = new DropDownList();
                                            ddl1.DataSource = ddlDataSource;
                                            ddl1.DataBind();
                                            // Fields that allow empty values get a blank choice
                                            // with the value "[Null]", which doSearch turns back
                                            // into an empty string.
                                            if (real.AllowNull)
                                                ddl1.Items.Add(new ListItem("", "[Null]"));
                                            ddl1.Items.Insert(0, new ListItem("- 选择 -", ""));
                                            if (isSinglePh)
                                            {
                                                ddl1.SelectedIndex = 0;
                                                ddl1.Attributes["onchange"] = "doFind();";
                                            }
                                            else
                                            {
                                                //多搜索才能比较，所以加入比较方法
                                                ddl1.Attributes["onchange"] = "if(CondFull(this))doFind();";
                                                if (!string.IsNullOrEmpty(value1))
                                                    Util.TrySetListValue(ddl1, value1);
                                            }
                                            li.Controls.Add(ddl1);
                                        }
                                        break;
                                    default:
                                        // For the largest/smallest operators the box holds a row
                                        // count, not a field value, so it is narrow, followed by a
                                        // "rows" label, and gets neither a date picker nor
                                        // auto-complete.
                                        var needRange = op == CondOperator.最大的 || op == CondOperator.最小的;
                                        var disname = fName;
                                        if (needRange) disname += op == CondOperator.最大的 ? "最大" : "最小";
                                        li.Controls.Add(new LiteralControl("<span title='" + fName + op.ToString() + "' class='fname"
                                            + (dbtype == DbType.DateTime && isBetween ? " dateTrigger" : "") + "'>" + Util.TrimStr(disname, 5) + "</span>"));
                                        var tb1 = new TextBox();
                                        tb1.Text = value1;
                                        li.Controls.Add(tb1);
                                        // Between draws two boxes joined by a tilde; numeric boxes
                                        // get the "tb3" class and others "tb2", while a single box
                                        // gets "tb3" or "tb".
                                        if (isBetween)
                                        {
                                            li.Controls.Add(new LiteralControl("<span class='sepchr'>～</span>"));
                                            tb2 = new TextBox();
                                            tb1.CssClass = (dbtype == DbType.Decimal ? "tb3" : "tb2");
                                            tb2.CssClass = (dbtype == DbType.Decimal ? "tb3" : "tb2");
                                            tb2.Text = value2;
                                            li.Controls.Add(tb2);
                                        }
                                        else tb1.CssClass = (dbtype == DbType.Decimal ? "tb3" : "tb");
                                        // Date boxes open the date picker on focus and then move
                                        // focus to the next box; browser autocomplete is switched
                                        // off so its history list does not cover the picker.
                                        if (dbtype == DbType.DateTime && !needRange)
                                        {
                                            string js = "WdatePicker({el:this,dateFmt:'" + dateFmt + "',onpicked:focusNext})";
                                            tb1.Attributes.Add("onfocus", js);
                                            tb1.Attributes["autocomplete"] = "off";//注意 否则点击方框也会弹出历史列表
                                            if (isBetween)
                                            {
                                                tb2.Attributes.Add("onfocus", js);
                                                tb2.Attributes["autocomplete"] = "off";
                                            }
                                        }
                                        if (needRange)
                                        {
                                            tb1.Width = 30;
                                            li.Controls.Add(new LiteralControl("<span class='gray'> 行</span>"));
                                        }
                                        else if (dbtype != DbType.DateTime)
                                            if (real.DataType != DataType.Text || (!real.EnEditor && real.ContentLen <= 100))
                                            {
                                                //文本若开启了编辑器或长度超过100则不作自动完成
                                                string acfid = t.ID + "|" + (f.DataType == DataType.Attribute ? f.FieldName : f.ID.ToString());
                                                tb1.Attributes["acfid"] = acfid;
                                                tb1.Attributes["autocomplete"] = "off";
                                                // With the contains operator the box accepts several
                                                // items separated by full-width or ASCII commas, and
                                                // is widened (more so when there are several
                                                // conditions).
                                                if (op == CondOperator.包含)
                                                {
                                                    tb1.Attributes["chars"] = "，,";//设为多项输入
                                                    tb1.CssClass += (len > 1 ? " wider1" : " wider2");//防止搜索框太窄影响输入
                                                }
                                                if (isBetween)
                                                    tb2.Attributes["acfid"] = acfid;
                                            }
                                        break;
                                }
                                // Shows an "or" marker after a placeholder whose link to the next
                                // condition is Or; the check skips the last condition and the last
                                // placeholder.
                                if (i < len - 1 && !isLastPh && filter.LogicOperators[i] == LogicOperator.Or)
                                    li.Controls.Add(new LiteralControl("<span class='logicTxt'>或</span>"));
                                if (isLastPh && !containsBtn)
                                {
                                    var btn = new HtmlButton();
                                    btn.ID = "btnFind";
                                    btn.Attributes["type"] = "button";
                                    btn.Attributes["class"] = "btn rd";
                                    btn.Attributes["onclick"] = "doFind();";
                                    btn.InnerText = "搜索";
                                    // When some conditions are fixed (fewer placeholders than
                                    // conditions), the button's tooltip describes the whole
                                    // layout.
                                    if (phLen < len) btn.Attributes["title"] = ui.getLayoutDescription(t.ID, sl);
                                    li.Controls.Add(btn);
                                }
                            }
                        searcher.ContentTemplateContainer.Controls.Add(ul);
                        string inresDom = "<div id=\"rangeSet\"><i id=\"triangle\"></i>" +
                                "<input type=\"checkbox\" onchange=\"switchRange();\" id=\"inres\"></input><label for=\"inres\">在结果中搜索</label></div>";
                        searcher.ContentTemplateContainer.Controls.Add(new LiteralControl(inresDom));
                        // initFind receives whether this is a postback so the client can tell a
                        // first draw from a redraw.
                        ScriptManager.RegisterStartupScript(searcher, GetType(), "initac", "initFind(" + IsPostBack.ToString().ToLower() + ");", true);
                    }
                    catch (Exception ex)
                    {
                        HtmlGenericControl div = new HtmlGenericControl("div");
                        div.Attributes["class"] = "infoico gray inlineBlock";
                        div.InnerText = ex.Message;
                        searcher.ContentTemplateContainer.Controls.Add(div);
                    }
                }
                else
                {
                    //导航树版式,地梯预算版式
                    bool inline = sl.Mode == SearchMode.Tile;
                    HtmlGenericControl divs = new HtmlGenericControl("div");
                    HtmlGenericControl divul = new HtmlGenericControl("div");
                    HtmlGenericControl divdo = new HtmlGenericControl("div");
                    divs.ID = "navbox";
                    HtmlGenericControl ul = new HtmlGenericControl("ul");
                    ul.ID = "ulLevel";
                    foreach (var fc in sl.Filter.Filters)
                    {
                        Field f = Fields.getField(t.ID, fc.FieldName);
                        if (f != null)
                        {
                            HtmlGenericControl li = new HtmlGenericControl("li");
                            li.Attributes["fid"] = f.ID.ToString();
                            var type = Fields.getDataType(f);
                            switch (type)
                            {
                                case DataType.SingleList:
                                case DataType.MultipleList:
                                case DataType.YesNo:
                                case DataType.Attribute when (BaseAttribute)f.Argument == BaseAttribute.SecLevel:
                                    // Marks list-like fields as having a fixed set of keys.
                                    li.Attributes["type"] = "static";
                                    break;
                            }
                            HtmlGenericControl b = new HtmlGenericControl("b");
                            b.InnerText = f.Name + "：";
                            li.Controls.Add(b);
                            HtmlGenericControl span2 = new HtmlGenericControl("span");
                            span2.Attributes["class"] = "items";
                            li.Controls.Add(span2);
                            // Tile mode loads keys for every row at once; tree mode loads only the
                            // first row and hides the rest until a key above is picked.
                            if (inline || ul.Controls.Count == 0) span2.InnerHtml = getKeys(f.ID, null);
                            else li.Attributes["class"] = "hide";
                            ul.Controls.Add(li);
                        }
                    }
                    // If every condition field was deleted, a message replaces the key rows.
                    if (ul.Controls.Count > 0)
                    {
                        divul.Controls.Add(ul);
                        ScriptManager.RegisterStartupScript(searcher, GetType(), "initnavfind", "navBoxUpdated();", true);
                    }
                    else
                    {
                        HtmlGenericControl div = new HtmlGenericControl("div");
                        div.Attributes["class"] = "infoico gray";
                        div.InnerText = "该搜索版式的条件字段已被删除！";
                        divul.Controls.Add(div);
                    }
                    divul.Attributes["class"] = "freecol";
                    divdo.ID = "divDo";
                    divdo.Attributes["class"] = "f-search1 f0";
                    divdo.Attributes["title"] = "执行搜索";
                    divdo.Attributes["onclick"] = "doNavSearch()";
                    divs.Controls.Add(divul);
                    divs.Controls.Add(divdo);
                    searcher.ContentTemplateContainer.Controls.Add(divs);
                    // The searcher's class is set to the mode name so the client styles the bar;
                    // on postbacks it is set once more below.
                    if (!IsPostBack) ScriptManager.RegisterStartupScript(searcher, GetType(), "setMode", "$('#searcher').attr('class','" + sl.Mode + "');", true);
                }
                if (IsPostBack)
                    ScriptManager.RegisterStartupScript(searcher, GetType(), "setMode", "$('#searcher').attr('class','" + sl.Mode + "');", true);
            }
            if (IsPostBack) searcher.Update();
        }

        [WebMethod]
        public static string getKeys(int fid, string json)
        {
            return ui.getKeys(fid, json);
        }

        /// <summary>
        /// Switching the search layout redraws the bar, or leaves the page for the layout editor
        /// when the "add layout" entry is chosen; data admins may be shown a hint about saving the
        /// table layout.
        /// </summary>
        protected void SwitchSearcher(object sender, EventArgs e)
        {
            var name = sls.SelectedValue;
            if (name == "AddLayout") Response.Redirect("advSearch.aspx?tid=" + t.ID);
            else
            {
                InitSearcher(name);
                var scripts = new List<string>(new string[] { "$('#tools').hide();" });
                if (!string.IsNullOrEmpty(name) && Power.EnDataAdmin(t.ID, tp) && ui.AllowPopHelp("saveTableLayout")) scripts.Add("ShowPopHelp('saveTableLayout', 100);");
                ScriptManager.RegisterStartupScript(searcher, GetType(), "hidemenu", string.Join("", scripts), true);
            }
        }

        /// <summary>
        /// Builds the "add sub-record" menu: one link per related sub-template the user may add to
        /// and whose foreign-key field still exists; the whole menu is hidden when no link was
        /// made.
        /// </summary>
        private void InitAddSubRecord()
        {
            if (t.Relations != null)
                foreach (var r in t.Relations)
                {
                    var it = Templets.getTemplet(r.TempletTable);//附属表单
                    if (it == null || !Power.Addable(it.ID, false)) continue;
                    var field = Fields.getField(it.ID, r.ForeignKeyField);//附属中的中间键
                    if (field == null) continue;
                    HtmlAnchor sublnk = new HtmlAnchor();
                    sublnk.InnerText = Util.TrimStr(it.Name, 8);
                    sublnk.HRef = "#";
                    // The link opens the editor for one sub-record tied through the foreign-key
                    // field; "onlyone=1" is added when the relation adds sub-records in sync.
                    sublnk.Attributes["baseUrl"] = "edit.aspx?srctid=" + t.ID + "&tid=" + it.ID + "&rows=1&fid=" + field.ID
                        + (r.SynAdd ? "&onlyone=1" : "");
                    sub_add.Controls.Add(sublnk);
                }
            ui.SetVisible(sub_add.Controls.Count > 0, sub_add, addsub);
        }

        /// <summary>
        /// 初始化页脚的统计和视图列表
        /// </summary>
        /// <param name="fields"></param>
        private void InitComputeList(List<Field> fields)
        {
            StringBuilder sb = new StringBuilder();
            // Only decimal fields can be summarized; age and duration formats are left out because
            // their displayed values are converted and cannot be summed.
            foreach (Field f in fields)
                if (Fields.getDbtype(f) == DbType.Decimal
                    && !Fields.getNumFormat(f).SpecialFormat.Is(NumSpecialFormat.Age, NumSpecialFormat.Duration))
                    //年龄 时长需按条件格式换算，不能计算
                    sb.Append(f.FieldName + "|");
            // The items are rebuilt from scratch; "≡" with value "Field" means no statistic and is
            // the value other handlers test for before refreshing the footer.
            ListItemCollection computes = stats.Items;
            computes.Clear();
            computes.Add(new ListItem("≡", "Field"));
            if (sb.Length > 0)
            {
                computes.Add(new ListItem("合计", "sum"));
                computes.Add(new ListItem("平均值", "avg"));
                computes.Add(new ListItem("最大值", "max"));
                computes.Add(new ListItem("最小值", "min"));
                computes.Add(new ListItem("计数", "count"));
                // The summable field names, joined by "|", e.g. "Price|Qty", for the footer
                // computation.
                ViewState["computeable"] = sb.ToString().TrimEnd('|');
            }
            // The other view pages are offered unless the request carries "cache=no" (any case).
            if (!"no".Equals(Request["cache"], StringComparison.OrdinalIgnoreCase))
            {
                computes.Add(new ListItem("图表视图", "chart.aspx"));
                computes.Add(new ListItem("报表视图", "report.aspx"));
                computes.Add(new ListItem("概要视图", "summary.aspx"));
                computes.Add(new ListItem("缩略视图", "thumb.aspx"));
                computes.Add(new ListItem("详情视图", "detail.aspx"));
            }
        }

        /// <summary>
        /// Shows the Add link when the user may add records or the request supplies a usable
        /// "addurl"; a supplied URL replaces the default editor link.
        /// </summary>
        private void InitAddRecord()
        {
            string addurl = Request["addurl"];
            if (!String.IsNullOrEmpty(addurl) && !IsLinkable(addurl)) addurl = null;
            bool addable = Power.Addable(t.ID, tp, false, t.WorkFlow);
            bool visible = addable || !String.IsNullOrEmpty(addurl);
            aAdd.Visible = visible;
            mydata.Visible = addable;
            if (visible)
            {
                if (!String.IsNullOrEmpty(addurl))
                    aAdd.HRef = addurl;
                else
                {
                    var url = "edit.aspx?tid=" + t.ID;
                    // When the grid reads one directory, new records are created in that directory
                    // by passing its id.
                    if (setting.Way == GettingDataWay.Directory)//从目录中读取数据进行显示时
                        url += "&dirid=" + (int)setting.Argument;
                    aAdd.HRef = url;
                }
            }
        }

        /// <summary>
        /// Accepts an absolute URL only with http or https; a relative URL is accepted when no
        /// colon appears before its first '/', '?' or '#'. E.g. "edit.aspx?x=a:b" passes (the
        /// prefix is "edit.aspx") while "mailto:x" fails. Strings that do not parse as a URI fail.
        /// </summary>
        private static bool IsLinkable(string url)
        {
            Uri uri;
            if (!Uri.TryCreate(url.Trim(), UriKind.RelativeOrAbsolute, out uri)) return false;
            if (uri.IsAbsoluteUri) return uri.Scheme == Uri.UriSchemeHttp || uri.Scheme == Uri.UriSchemeHttps;
            int end = url.IndexOfAny(new[] { '/', '?', '#' });
            return (end < 0 ? url : url.Substring(0, end)).IndexOf(':') < 0;
        }

        /// <summary>
        /// Lists the e-mail fields among the given ones that are shown in the current layout, binds
        /// them to the mail-field dropdown, and returns whether any exist.
        /// </summary>
        private bool InitBatchMail(List<Field> fields, TableLayout curLayout)
        {
            var vl_email = fields.FindAll(f =>
            {
                if (curLayout.HiddenCols.Contains(f.FieldName)) return false;
                // The real field is examined so fields that take their type from another field are
                // classed by that field's type.
                f = Fields.getRealField(f);
                return f.DataType == DataType.SpecialText
                && ((SpecialTexts)f.Argument).Type == SpecialText.EMail;
            });
            bool result = vl_email.Count > 0;
            if (result)
            {
                ddlMailFields.DataSource = vl_email;
                ddlMailFields.DataTextField = "Name";
                ddlMailFields.DataValueField = "FieldName";
                ddlMailFields.DataBind();
            }
            return result;
        }

        /// <summary>
        /// Same as the mail list but for mobile-phone fields, without the hidden-column check.
        /// </summary>
        private bool InitBatchSms(List<Field> fields)
        {
            List<Field> sms = fields.FindAll((f) =>
            {
                f = Fields.getRealField(f);
                if (f.DataType == DataType.SpecialText)
                    return ((SpecialTexts)f.Argument).Type == SpecialText.MobilePhone;
                return false;
            });
            bool result = sms.Count > 0;
            if (result)
            {
                ddlMobFields.DataSource = sms;
                ddlMobFields.DataTextField = "Name";
                ddlMobFields.DataValueField = "FieldName";
                ddlMobFields.DataBind();
            }
            return result;
        }

        /// <summary>
        /// Fills the batch-edit lists: the value source (a typed value, re-run auto-fill, or copy
        /// from another field) and the fields that may be batch-updated.
        /// </summary>
        private void InitBatchEdit(List<Field> fields)
        {
            ddlValue.DataSource = fields;
            ddlValue.DataTextField = "Name";
            ddlValue.DataValueField = "ID";
            ddlValue.DataBind();
            // Both inserts go to index 0, so the final order is "specified value" (0), "auto-fill
            // value" (1), then the fields by id; BatchUpdate reads these numbers.
            ddlValue.Items.Insert(0, new ListItem("-自动填充值-", "1"));
            ddlValue.Items.Insert(0, new ListItem("-指定值-", "0"));
            ddlValue.SelectedIndex = 0;
            //保证完整显示文字
            ddlValue.Style["max-width"] = "150px";
            // Sizes the dropdown to the text width of the first entry plus 24 px for the arrow,
            // capped by the 150 px max-width.
            ddlValue.Style["width"] = Util.getStringWidth("-指定值-") + 24 + "px";
            bool sysAdminable = ui.My.RolePower.SysAdmin;
            var afs = new List<int>();
            // Keeps fields that allow repeated values, are not query or dynamic types, are not
            // variables (unless a system admin and the variable updates on edit), and are writable
            // by this user or reached through a flow sub-form. Every auto-fill field's id is
            // collected along the way, whatever the filter decides.
            List<Field> last = fields.FindAll(f =>
            {
                if (f.IsAutoFill) afs.Add(f.ID);//收集自填字段
                bool result = !(f.AllowRepeat && f.DataType != DataType.Query && !f.IsDynamicType)
                    || f.DataType == DataType.Variable && (!sysAdminable || !((VarSetting)f.Argument).UpdateOnEdit);
                result = result || !subOfFlow && !tp.WritableField(f.ID);
                return !result;
            });
            // The "auto-fill fields" choice (-1) is offered only to full-power users when
            // auto-fill fields exist; their ids are kept in ViewState for BatchUpdate.
            bool rf = tp.MainPower == OperatePower.All && afs.Count > 0;
            ViewState["ReFill"] = rf ? afs : null;
            fsUpdate.DataSource = last;
            fsUpdate.DataTextField = "Name";
            fsUpdate.DataValueField = "ID";
            fsUpdate.DataBind();
            // Value 0 stands for the security-level attribute, which BatchUpdate looks up by
            // attribute name.
            fsUpdate.Items.Insert(0, new ListItem("保密级别", "0"));
            if (rf)
                fsUpdate.Items.Add(new ListItem("-自动填充字段-", "-1"));
            fsUpdate.SelectedIndex = 0;
            SetEditControls(null, null);
        }

        /// <summary>
        /// Returns the current table layout, cached in Items for the rest of the request. The first
        /// request takes the "layout" query value or the default from the layout rules; postbacks
        /// reload by the name kept in ViewState["curLayoutName"].
        /// </summary>
        private TableLayout getLayout()
        {
            if (Items["Layout"] != null) return Items["Layout"] as TableLayout;
            string key; TableLayout layout;
            if (!IsPostBack)
            {
                key = Request["layout"] ?? ui.GetDefaultLayout(ts.DefaultLayoutRules, ts.DefaultLayout);
                layout = ts.GetLayout(key);
                ViewState["curLayoutName"] = layout.Name;
            }
            else
            {
                key = ViewState["curLayoutName"] as string;
                layout = ts.GetLayout(key);
            }
            Items["Layout"] = layout;
            return layout;
        }

        /// <summary>
        /// 生成结转菜单
        /// </summary>
        /// <param name="allTemplets">所有模板(因为有附属同步操作)</param>
        /// <param name="fullPower">是否拥有完全控制权限</param>
        private void InitCarryover(List<Templet> allTemplets, bool fullPower)
        {
            // Builds one button per enabled carryover. Full-power users may run any permitted one;
            // others only those not run automatically and currently inside their time window.
            // Buttons that cannot run are drawn disabled with the reason when outside the window
            // or not permitted.
            StringBuilder sb = new StringBuilder();
            if (Util.Have(t.Carryovers))
            {
                foreach (Carryover item in t.Carryovers)
                    if (item.Enabled)
                    {
                        // A carryover counts as automatic when its timing is enabled and it runs
                        // on a schedule or on change; e.g. an automatic one inside its window, for
                        // a user without full power, ends with toCarryover false and, being inside
                        // the window and permitted, gets no button at all.
                        bool auto = item.CarryMoment.Enabled && (item.AutoRun || item.CarryMoment.OnChange);
                        bool toCarryover;
                        if (fullPower || !auto && Data.InMoment(item.CarryMoment)) toCarryover = Power.Carryoverable(t, item);
                        else toCarryover = false;
                        // When another template carries this one over in sync from its own
                        // carryover, running it here is suppressed; carryovers that themselves
                        // sync others are not checked.
                        if (toCarryover && !Util.Have(item.SyncCarryover))
                        {
                            //当附属表单数据由主表单同步结转时 不显示结转菜单
                            if (allTemplets.Exists(other => Util.Have(other.Carryovers)
                                    && other.Carryovers.Exists(coItem => coItem.Enabled
                                                                    && coItem.SyncCarryover != null
                                                                    && coItem.SyncCarryover.Contains(t.TableName)
                                                                    && Templets.SyncCarryoverable(other, t))))
                                toCarryover = false;
                        }
                        if (toCarryover)
                            sb.AppendLine("<input type='button' class='btn smaller' onclick=\"carryover('" + item.ID + "');\" value='"
                                + Util.EncodeHtmlQuots(item.ButtonText) + "' />");
                        else if (!Data.InMoment(item.CarryMoment))
                            sb.AppendLine("<input type='button' class='btn smaller' disabled title='当前非操作时段' value='"
                                + Util.EncodeHtmlQuots(item.ButtonText) + "' />");
                        else if (!Power.Carryoverable(t, item))
                            sb.AppendLine("<input type='button' class='btn smaller' disabled title='没有权限' value='"
                                + Util.EncodeHtmlQuots(item.ButtonText) + "' />");
                    }
            }
            phCos.Text = sb.ToString();
        }

        /// <summary>
        /// 生成工具按钮菜单
        /// </summary>
        /// <param name="templets"></param>
        private void InitGenerate(List<Templet> templets)
        {
            // Builds the generate menus and buttons for every template whose generator uses this
            // table as its source; it also fills the "add to" list from relations of those
            // templates.
            StringBuilder generateSb = new StringBuilder();
            foreach (var templet in templets)
            {
                if (templet.Generators == null || templet.Generators.Count == 0)
                    //仅对存在生成设置的处理
                    continue;
                var g = templet.Generators.Find(item => item.SourceTemplet == t.TableName);
                if (g == null)
                    continue;
                var tp = Power.getTempletPower(templet.ID);

                // The generator targets its own template when Target lists that table; only then
                // is the plain "generate" entry offered.
                bool byBuildOnly = g.Target.Contains(templet.TableName);//是否指定为通过生成构建的方法添加
                // Adding by generation needs add power on the target and must not collide with a
                // relation of this template that adds that target in sync.
                bool canAddBy = Power.Addable(templet.ID, tp, false, templet.WorkFlow)
                    && (t.Relations == null || !t.Relations.Exists(r => r.TempletTable == templet.TableName && r.SynAdd));//不允许同步添加
                // Generation is shown when the user can add to the target or may start its
                // workflow; ToEdit opens the editor with this template as the source, otherwise
                // the client gets the target id in "generTo".
                if (byBuildOnly)
                    //满足权限 或允许流程启动 才显示生成按钮
                    if (canAddBy || wf.Startable(templet.WorkFlow, ui.My.UserInfo))
                    {
                        HtmlAnchor sublnk = new HtmlAnchor();
                        sublnk.InnerText = Util.TrimStr(templet.Name, 8);
                        sublnk.HRef = "#";
                        if (g.ToEdit)
                            sublnk.Attributes["baseUrl"] = "edit.aspx?srctid="
                                + t.ID + "&tid=" + templet.ID
                                + (templet.WorkFlow == null ? "" : "&mode=flow");
                        else sublnk.Attributes["generTo"] = templet.ID + "";
                        sub_gen.Controls.Add(sublnk);
                    }

                // Looks for other templates t2 that hold the generator's target as a non-synced
                // sub-template, with key and foreign-key fields that can act as such; each match
                // can generate t2 records linked through the target.
                foreach (var t2 in templets)
                {
                    if (t2.ID == t.ID || t2.Relations == null || t2.Relations.Count <= 0)
                        continue;
                    foreach (var r in t2.Relations)
                    {
                        if (!r.SynAdd && r.TempletTable == templet.TableName)//是附属于当前(循环到)模板的子模板
                        {
                            //查找外键和关联字段的字段名,确保关联的模板存在
                            var kf = Fields.getField(t2.ID, r.KeyField);
                            var ffk = Fields.getField(templet.ID, r.ForeignKeyField);
                            if (kf != null && ffk != null && Fields.MayasKey(kf) && Fields.MayasForeignKey(ffk))
                            {
                                var addfk = t2.WorkFlow == null || t2.WorkFlow.DataOpera == DataOpera.Enable;
                                if (g.Target.Contains(t2.TableName))
                                {
                                    var addable = canAddBy && Power.Addable(t2.ID, Power.getTempletPower(t2.ID), false, t2.WorkFlow);
                                    //追加到菜单
                                    if (wf.Startable(t2.WorkFlow, ui.My.UserInfo) && Power.Addable(templet, tp, t2.WorkFlow.StartNode, t2.ID) || addfk && addable)
                                        //满足流程处理的生成 或者可操作附属数据
                                        generateSb.Append("<input type='button' class='btn smaller'" +
                                        " onclick=\"toGener('" + templet.ID + "|" + ffk.ID + "|" + kf.ID + "|" + t2.ID + "');\"" +
                                        " value='生成" + t2.Name + "' />");
                                }
                                //能操作附属数据时 追加到添加到下拉和键值显示框
                                if (canAddBy)
                                    if (addfk)
                                        ddlAddTo.Items.Add(new ListItem(t2.Name,
                                        templet.ID + "|" + ffk.ID + "|" + kf.ID + "|" + t2.ID + "," +
                                        t2.ID + "|" + kf.ID + "," +
                                        kf.Name));
                            }
                        }
                    }
                }
                // The self-target button carries only the template id, or "id|edit" when the
                // generated records should open in the editor.
                if (byBuildOnly)
                    //构建自身的记录
                    if (canAddBy)
                    {
                        var val = templet.ID + "";
                        if (g.ToEdit) val += "|edit";//附带标识 前台显示编辑页面
                        generateSb.AppendLine("<input type='button' class='btn smaller'" +
                            " onclick=\"toGener('" + val + "');\"" +
                            " value='生成" + templet.Name + "' />");
                    }
            }
            // The assignment sets Visible and tests it in one step; the text is filled only when
            // some button was built.
            if (phGeners.Visible = generateSb.Length > 0)
                phGeners.Text = generateSb.ToString();
            addTo.Visible = ddlAddTo.Items.Count > 0;
            ui.SetVisible(sub_gen.Controls.Count > 0, sub_gen, aGen);
        }

        /// <summary>
        /// Adds the chosen records (selected ids or the whole current reader) to a related
        /// template, keyed by the typed key value, then shows a message with links to the key's
        /// detail page and to the added records.
        /// </summary>
        protected void ToAdd(object sender, EventArgs e)
        {
            object source = setting;
            if (rbSelected.Checked)
            {
                var sel = curObjItemId.Value;
                if (sel.Length == 0) throw new Exception("请至少选择一条记录！");
                source = sel;
            }
            var args = Request.Form[postEventArgumentID];
            // Expects "target|foreignKeyField|keyField|t2"; parts 2 and 1 give the key and
            // foreign-key field ids and part 3 the template for the detail link.
            var ids = args.Split('|');
            if (ids.Length != 4) throw new Exception("参数无效！");
            var fillValue = tbKey.Text.Trim();
            var tid = int.Parse(ids[0]);
            var context = new GeneratorContext
            {
                SourceTempletID = t.ID,
                TargetTempletID = tid,
                KeyFieldID = int.Parse(ids[2]),
                ForeignFieldID = int.Parse(ids[1]),
                SourceData = source,
                KeyFieldValue = fillValue
            };
            // The added records are kept in Session so "range=generated" can show them; the grid
            // is refreshed when the source records were deleted or when this template itself was
            // the target.
            Session["Generated"] = Data.AddTo(null, context, false, out var g);
            if (g.DelSource || tid == t.ID)
            {
                if (stats.SelectedValue != "Field") Items["UpdateFooter"] = true;
                ToPage(null, null);//tid == this.ID修改本表中特定记录的键值 未删除源记录时也需要刷新
            }
            batch.Hide();
            // The typed key is URL-encoded for the link and HTML-encoded for its text, and both
            // are escaped again for the JavaScript string.
            batch.RegisterScript("ShowMsgPop('已添加到：<a href=\"detail.aspx?tid=" + ids[3] + "&fid=" + ids[2] + "&value=" + HttpUtility.JavaScriptStringEncode(Server.UrlEncode(fillValue)) + "\" onclick=\"return toPopup(this.href);\">"
                + HttpUtility.JavaScriptStringEncode(Server.HtmlEncode(fillValue)) + "</a>。 <a href=\"table.aspx?tid=" + tid + "&range=generated\" onclick=\"return toPopup(this.href);\">查看添加的记录</a>');");
        }

        /// <summary>
        /// Generates target records from this template. The argument is "GenerOne:target|recordId"
        /// for one row, "target" or "target|edit" for the plain generate button, or
        /// "target|foreignKeyField|keyField|t2" for generating sub-records through a relation.
        /// </summary>
        protected void ToGenerate(object sender, EventArgs e)
        {
            string val = Request.Form[postEventArgumentID];
            //直接生成(行内操作)
            bool oneGenerate = val.StartsWith("GenerOne:");
            if (oneGenerate) val = Util.TrimStart(val, "GenerOne:");
            var context = new GeneratorContext();
            context.SourceTempletID = t.ID;
            var ids = val.Split('|');
            if (!Int32.TryParse(ids[0], out int tid)) throw new Exception("参数无效！");
            // A single-row generation whose generator wants the editor just opens the editor on
            // that source record and stops here.
            if (oneGenerate)
            {
                if (ids.Length != 2 || !Util.IsNumeric(ids[1])) throw new Exception("参数错误！");
                Templet toT = Templets.getTempletById(tid);
                if (toT == null || toT.Generators == null) throw new Exception("未找到指定模板的生成设置！");
                var g = toT.Generators.Find(item => item.SourceTemplet == t.TableName);
                if (g == null) throw new Exception("未找到指定的生成设置！");
                if (g.ToEdit)
                {
                    var url = "edit.aspx?srctid=" + t.ID + "&tid=" + tid + "&gensrcrid=" + ids[1]
                        + (toT.WorkFlow == null ? "" : "&mode=flow");
                    ScriptManager.RegisterStartupScript(this, GetType(), "toGener", "toPopup('" + url + "');", true);
                    return;
                }
                context.SourceData = ids[1];
                context.Count = 1;
            }
            else
            {
                string recno;
                if (rbSelected.Checked)
                {
                    recno = curObjItemId.Value;
                    context.SourceData = recno;
                    // The selection count is the number of commas plus one; e.g. "3,7,9" has 2
                    // commas, giving 3.
                    context.Count = recno.Length - recno.Replace(",", "").Length + 1;
                }
                else
                {
                    context.SourceData = setting;
                    context.Count = total;
                }
            }

            if (context.Count < 1)
                throw new Exception("请至少选择一条记录！");
            bool toEdit = !oneGenerate && ids.Length == 2 && ids[1] == "edit";
            context.Sort = setting.SortSetting;
            context.TargetTempletID = tid;
            // Runs the generation now for single rows, plain generate, or an editor-bound generate
            // over more than 500 records, which is too many to load into the editor.
            if (oneGenerate || ids.Length == 1 || toEdit && context.Count > 500)
            {
                var generated = Data.AddTo(null, context, false, out var g);
                Session["Generated"] = generated;
                if (g.DelSource || tid == t.ID)
                {
                    if (stats.SelectedValue != "Field") Items["UpdateFooter"] = true;
                    ToPage(null, null);//tid == this.ID修改本表中特定记录的键值 未删除源记录时也需要刷新
                }
                string msg;
                // With nothing generated, the alert depends on whether the generator has a
                // condition: a condition means rows may have failed it, none means permissions are
                // the likely cause.
                if (generated.Count == 0)
                {
                    msg = g.Condition == null ? "可能因权限不够，未生成任何数据！" : "因不符合条件或权限不够，未能生成！";
                    batch.RegisterScript("alert('" + msg + "');");
                    return;
                }
                batch.Hide();
                // Rows not generated are counted against the request; e.g. 10 rows with 7
                // generated reports 3 skipped of 10.
                int notMatched = context.Count - generated.Count;
                msg = "生成 " + generated.Count + " 条记录。";
                if (notMatched > 0) msg += "忽略" + notMatched + "行/共" + context.Count + "行。";
                if (toEdit && context.Count > 500) batch.RegisterScript("ShowMsgPop('" + msg + "记录太多，未加载到编辑状态。"
                    + "<a href=\"table.aspx?tid=" + tid + "&range=generated\" onclick=\"return toPopup(this.href);\">查看生成的数据</a>');");
                else batch.RegisterScript("ShowMsgPop('" + msg +
                                              "<a href=\"table.aspx?tid=" + tid + "&range=generated\" onclick=\"return toPopup(this.href);\">查看生成的数据</a>');");
            }
            else
            {
                // Otherwise the context is parked in Session["ToBuild"] and a popup finishes the
                // job: the multi-row editor for "target|edit", or the sub-record editor for the
                // four-part form (in flow mode when t2's workflow can be started).
                if (toEdit)
                {
                    Session["ToBuild"] = context;
                    var url = "rows.aspx?tid=" + tid + "&bybuild=1&n2n=1";
                    batch.Hide();
                    batch.RegisterScript("toPopup('" + url + "');");
                }
                else if (ids.Length == 4)
                {
                    context.KeyFieldID = int.Parse(ids[2]);
                    context.ForeignFieldID = int.Parse(ids[1]);
                    Session["ToBuild"] = context;
                    var url = "edit.aspx?tid=" + ids[3] + "&build=" + tid;
                    int toid = int.Parse(ids[3]);
                    Templet toT = Templets.getTempletById(toid);
                    if (toT.WorkFlow != null && wf.Startable(toT.WorkFlow, ui.My.UserInfo)) url += "&mode=flow";
                    batch.Hide();
                    batch.RegisterScript("toPopup('" + url + "');");
                }
                else
                    throw new Exception("参数无效！");
            }
        }

        /// <summary>
        /// True only when the request carries a flow id of an existing instance whose template is
        /// the one this template's power refers to, and the user may read both the flow and this
        /// sub-form in it.
        /// </summary>
        private bool SubOfFlow(TempletPower tp)
        {
            if (int.TryParse(Request["flowid"], out int flowid))
            {
                FlowInstance fi = wf.getFlowInstance(flowid);
                if (fi != null)
                {
                    if (tp.RefFrom == fi.TempletID && tp.RefFrom != null)
                    {
                        if (!Power.FlowOperable(fi, ui.My.UserInfo, FlowOperate.Read)) return false;
                        FlowContext flowCtx = new FlowContext(fi, null, null);
                        return Power.SubTempletReadable(tp, t.TableName, flowCtx);//附属表单是否允许查看
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Title and print title are set late so they use whatever template the request ended with.
        /// </summary>
        protected void Page_PreRender(object sender, EventArgs e)
        {
            Page.Title = t.Name;
            tbTitle.Text = t.Name;
        }

        /// <summary>
        /// Moves the page index according to the pager control that fired (null keeps it), leaves
        /// editing, re-queries, refreshes the pager and stores the reader in Session so it can be
        /// restored by the matching "v".
        /// </summary>
        protected void ToPage(object sender, EventArgs e)
        {
            if (sender != null)
                if (sender == btnFirst) setting.PageIndex = 0;
                else if (sender == btnPrevious)
                {
                    setting.PageIndex--;
                    // Previous never goes below 0; Next and Last are not clamped here because
                    // UpdatePagerBar clamps against the real page count.
                    if (setting.PageIndex < 0) setting.PageIndex = 0;
                }
                else if (sender == btnNext)
                    setting.PageIndex++;
                else if (sender == btnLast)
                    setting.PageIndex = Int32.Parse(ddlPager.Items[ddlPager.Items.Count - 1].Value);
                else if (sender == ddlPager)
                    setting.PageIndex = Int32.Parse(ddlPager.SelectedValue);
            gv.EditIndex = -1;
            showObjItems();
            UpdatePagerBar(null, null);
            if (IsPostBack)
                ScriptManager.RegisterStartupScript(upPager, GetType(), "toTop", "scrollToTop();", true);
            Session["PageState_Table"] = new PageState(setting, setting.PageSize, Request["v"]);
        }

        /// <summary>
        /// Refreshes the pager from total and setting; when the page index falls outside the pages
        /// (for example after deletes or a smaller result) it clamps it and queries again.
        /// </summary>
        protected void UpdatePagerBar(object sender, EventArgs e)
        {
            // The "all records" choice in the batch box shows the current total; its panel is
            // refreshed except when the batch-update or operation buttons caused the postback.
            if (batch.Visible && rbAll.Enabled)
            {
                rbAll.Text = "所有记录(" + total + ")";
                if (sender != btnUpdate && sender != btnOpr) range.Update();
            }
            if (total > 0)
            {
                int pageCount = ui.getPageCount(total, setting.PageSize);
                if (setting.PageIndex < 0 || setting.PageIndex > pageCount - 1)
                {
                    // E.g. PageIndex 5 with 3 pages gives Min(5, 2) = 2, then Max(0, 2) = 2; a
                    // negative index becomes 0.
                    setting.PageIndex = Math.Max(0, Math.Min(setting.PageIndex, pageCount - 1));
                    showObjItems();
                }
                else if (sender == btnDel || sender == Del)
                    showObjItems();
                // With one page the arrows and counter give way to a plain "n items" box.
                bool pagable = pageCount > 1;
                ui.SetVisible(pagable, btnFirst, btnNext, btnPrevious, btnLast, lblCount);
                rCount.Visible = !pagable;
                ui.SetVisible(true, ddlPagesize, ddlPager);
                if (pagable)
                {
                    btnFirst.Enabled = btnPrevious.Enabled = !(setting.PageIndex == 0);
                    btnFirst.CssClass = btnPrevious.CssClass = (setting.PageIndex != 0 ? null : "disabled");
                    btnNext.Enabled = btnLast.Enabled = setting.PageIndex < pageCount - 1;
                    btnNext.CssClass = btnLast.CssClass = (setting.PageIndex < pageCount - 1 ? null : "disabled");
                    lblCount.Text = (setting.PageIndex + 1) + "<span>/</span>" + pageCount + "<span>,</span> 共<span>" + total + "</span>项";
                }
                else
                {
                    rCount.Items.Clear();
                    rCount.Items.Add(new ListItem("共" + total + "项", ""));
                }
                ui.GeneratePagerList(ddlPager, pageCount, setting.PageIndex);
                Util.TrySetListValue(ddlPager, setting.PageIndex.ToString());
            }
            else
                ui.SetVisible(false, btnFirst, btnNext, btnPrevious, btnLast, ddlPagesize, ddlPager, lblCount, rCount);
            recordCount.Text = total + "";
            upPager.Update();
        }

        /// <summary>
        /// A new page size restarts at the first page.
        /// </summary>
        protected void PageSizeChanged(object sender, EventArgs e)
        {
            setting.PageIndex = 0;
            setting.PageSize = Int32.Parse(ddlPagesize.SelectedValue);
            ToPage(btnFirst, null);
        }

        /// <summary>
        /// Queries the current page and binds it. The first request builds the columns from the
        /// layout; postbacks bind the fields ticked in the column chooser, excluding attributes,
        /// plus the hidden fields that formats, operations, protection or permission conditions
        /// need.
        /// </summary>
        protected void showObjItems()
        {
            List<Field> list;
            if (!IsPostBack)
            {
                AddGridViewCols();
                list = Items["Fields"] as List<Field>;
            }
            else
            {
                list = new List<Field>();
                foreach (ListItem li in fs.Items)
                    if (li.Selected)
                    {
                        var f = Fields.getField(t.ID, li.Value);
                        if (f != null && f.DataType != DataType.Attribute)//密级不参与行绑定
                            list.Add(f);
                    }
                AddFields(list);
            }

            // Data.getObjItems also returns the total match count, kept in ViewState for
            // postbacks; the reader is serialized after Fresh is cleared so later postbacks reuse
            // it as is.
            List<ObjItem> objItems = Data.getObjItems(t, setting, list, null, true, out total, subOfFlow);
            ViewState["Total"] = total;
            setting.Fresh = false;
            ViewState["r"] = ui.ReaderJson(setting);
            // The reader's hash is sent to the client as serialHash.
            ScriptManager.RegisterStartupScript(this, GetType(), "serial", "var serialHash=" + setting.GetHashCode() + ";", true);

            gv.ShowFooter = objItems.Count > 0;
            // An empty result gets one blank item (id 0) so the grid still draws its header;
            // GvRowBound hides that row. The browse log entry is written only on a first request
            // that has data.
            if (objItems.Count == 0)
                //使得表头能显示
                objItems.Add(new ObjItem());
            else if (!IsPostBack) Users.OperaLog(ui.My.UserInfo.UserName, "浏览｜" + t.Name);
            gv.DataSource = objItems;
            SetFooterText();
            gv.DataBind();
            upObjs.Update();
        }

        /// <summary>
        /// Sorting on a header: the sort expression picks a known SortAccording value or falls back
        /// to ID. Clicking the same column flips the direction; a new column starts ascending,
        /// except decimal and date fields, which start descending when another column was sorted
        /// before.
        /// </summary>
        protected void GvSorting(object sender, GridViewSortEventArgs e)
        {
            SortSetting sorting = new SortSetting();
            try
            {
                sorting.According = (SortAccording)Enum.Parse(typeof(SortAccording), e.SortExpression);
            }
            catch
            {
                sorting.According = SortAccording.ID;
            }
            sorting.SortExpression = e.SortExpression;
            if (setting.SortSetting != null && setting.SortSetting.SortExpression == sorting.SortExpression)
                sorting.SortDirection = setting.SortSetting.SortDirection == SortDirection.Descending ? SortDirection.Ascending : SortDirection.Descending;
            else
            {
                sorting.SortDirection = SortDirection.Ascending;
                if (setting.SortSetting != null && setting.SortSetting.SortExpression != sorting.SortExpression)
                {
                    var f = Fields.getField(t.ID, sorting.SortExpression);
                    if (f != null)
                        if (Fields.getDbtype(f).Is(DbType.Decimal, DbType.DateTime))
                            sorting.SortDirection = SortDirection.Descending;//数字、日期首次点击默认降序
                }
            }
            setting.SortSetting = sorting;
            // Fresh marks the reader as changed so the data is queried anew; the grid goes back to
            // page one.
            setting.Fresh = true;
            ToPage(btnFirst, null);
        }

        /// <summary>
        /// Returns the template's fields in layout order, cached in Session; the cache is rebuilt
        /// when asked, when empty, or when it belongs to another template. Column state posted by
        /// the client takes precedence over the layout's stored order.
        /// </summary>
        private List<Field> getFields(bool refresh)
        {
            var fields = (List<Field>)Session["FieldsCache"];
            //不能在ViewState中缓存因为列顺序可能会变
            if (refresh || fields == null || fields.Count == 0 || fields[0].TempletId != t.ID)
            {
                fields = Fields.getFields(t.ID, !subOfFlow, true);
                SerializableDictionary<int, ColPosition> layout;
                if (this.ViewState["ColsStatus"] != null)
                    layout = makeLayoutDict(this.ViewState["ColsStatus"] as string);
                else layout = getLayout().Fields;
                Fields.SortTableFields(fields, layout);//依据格式排序
                Session["FieldsCache"] = fields;
            }
            return fields;
        }

        /// <summary>
        /// 由列状态字符串转换为字典
        /// </summary>
        /// <param name="strLayout">id,pos,width</param>
        private SerializableDictionary<int, ColPosition> makeLayoutDict(string strLayout)
        {
            // Parses "id,pos,width" entries joined by "|"; e.g. "12,0,80|No.,1,30|15,2,120" gives
            // {12: (0, 80), 15: (2, 120)} because "No." is not a number and is skipped.
            string[] colStatus = strLayout.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            SerializableDictionary<int, ColPosition> dict = new SerializableDictionary<int, ColPosition>();
            foreach (string s in colStatus)
            //数字开头的代表字段的ID,其它的是自定义列
            {
                string[] st = s.Split(new char[] { ',' });
                if (int.TryParse(st[0], out int fid))
                    dict[fid] = new ColPosition(int.Parse(st[1]), int.Parse(st[2]));
            }
            return dict;
        }

        /// <summary>
        /// 添加自定义格式,自定义操作,数据保护,权限条件等需要填充到数据集的字段
        /// </summary>
        /// <param name="list"></param>
        private void AddFields(List<Field> list)
        {
            // Gathers every field a condition refers to: conditional formats, operations the
            // user's roles may run, the protection condition when edit or delete is banned, and
            // the read and edit conditions of the user's power.
            List<Filter> filters = new List<Filter>();
            if (t.ViewSetting.CondFormats != null)
                foreach (var cf in t.ViewSetting.CondFormats)
                    if (cf.Condition != null) filters.Add(cf.Condition);
            if (t.Operations != null)
            {
                var roles = ui.My.Roles;
                foreach (var o in t.Operations)
                    if (o.Condition != null && Users.InRoles(o.Roles, roles))
                        filters.Add(o.Condition);
            }
            if (t.SecOptions.Condition != null)
                if (t.SecOptions.DisEdit || t.SecOptions.DisDel) filters.Add(t.SecOptions.Condition);
            if (tp.ReadConditions != null) filters.AddRange(tp.ReadConditions);
            if (tp.EditConditions != null) filters.AddRange(tp.EditConditions);
            var fns = new HashSet<string>();
            foreach (var r in filters)
            {
                foreach (var f in r.Filters)
                {
                    fns.Add(f.FieldName);
                    // Condition values written as field codes (matching the field-code pattern)
                    // name other fields; the brackets are trimmed so the field is loaded too.
                    if (!string.IsNullOrEmpty(f.Value1) && Regs.FieldCode.IsMatch(f.Value1))
                        fns.Add(f.Value1.Trim('[', ']'));
                    if (!string.IsNullOrEmpty(f.Value2) && Regs.FieldCode.IsMatch(f.Value2))
                        fns.Add(f.Value2.Trim('[', ']'));
                }
            }
            // Attribute fields are skipped, and a field already in the list is not added twice.
            foreach (string fn in fns) if (!Fields.IsAttrField(fn))
                {
                    Field f = Fields.getField(t.ID, fn);
                    if (f != null && !list.Contains(f))
                        list.Add(f);
                }
        }

        /// <summary>
        /// Photos render as thumbnails when ViewState["ShowThumbs"] is true, otherwise as links; a
        /// missing value counts as links.
        /// </summary>
        private PhotoDisplay ShowThumbs()
        {
            if (ViewState["ShowThumbs"] is bool && (bool)ViewState["ShowThumbs"])
                return PhotoDisplay.Photo; return PhotoDisplay.Link;
        }

        /// <summary>
        /// In the footer the stats dropdown is moved from the page into the first cell, which spans
        /// two columns after the second is removed; header cells of field columns get a "fid"
        /// attribute with the field id.
        /// </summary>
        protected void GvRowCreated(object sender, GridViewRowEventArgs e)
        {
            if (e.Row.RowType == DataControlRowType.Footer)
            {
                Page.Controls.Remove(stats);
                TableCellCollection tcs = e.Row.Cells;
                tcs[0].Controls.Add(stats);
                tcs[0].ColumnSpan = 2;
                tcs.Remove(tcs[1]);
            }
            else if (e.Row.RowType == DataControlRowType.Header)
                //字段列的表头带字段ID(查询框的curFieldId)
                for (int i = 0; i < e.Row.Cells.Count && i < gv.Columns.Count; i++)
                    if (Util.IsNumeric(gv.Columns[i].AccessibleHeaderText))
                        e.Row.Cells[i].Attributes["fid"] = gv.Columns[i].AccessibleHeaderText;
        }

        /// <summary>
        /// Finds the grid column for a field: attributes by sort expression, other fields by the id
        /// kept in AccessibleHeaderText; null when there is none.
        /// </summary>
        private DataControlField getColumn(Field f)
        {
            if (f != null)
                if (f.DataType == DataType.Attribute)
                {
                    foreach (DataControlField dc in gv.Columns)
                        if (dc.SortExpression == f.FieldName) return dc;
                }
                else foreach (DataControlField dc in gv.Columns)
                        if (dc.AccessibleHeaderText == f.ID.ToString()) return dc;
            return null;
        }

        /// <summary>
        /// Auto-fill adds the related-field mapping and, when not editable, makes the box
        /// read-only; auto-complete is set up in either case.
        /// </summary>
        private void SetAutoComplete(TextBox tb, Field f, AutoComplete ac)
        {
            if (ac.AutoFill)
            {
                tb.Attributes.Add("AutoFill", ui.getRelatedFieldsString(f.TempletId, f.ID, ac));
                if (!ac.Editable) tb.Attributes["readonly"] = "readonly";
            }
            ui.SetAutoComplete(tb, f, true);
        }

        /// <summary>
        /// Any statistic change redraws the footer by re-querying.
        /// </summary>
        protected void stats_Changed(object sender, EventArgs e)
        {
            Items["UpdateFooter"] = true;
            showObjItems();
        }

        /// <summary>
        /// Column visibility changed: rebuild the columns and re-query so the footer is
        /// recalculated.
        /// </summary>
        protected void colsChanged(object sender, EventArgs e)
        {
            Items["UpdateFooter"] = true;
            AddGridViewCols();
            showObjItems();
        }

        /// <summary>
        /// Fills each data row: selection checkbox, edit/delete flags, formatted values, operation
        /// links, row number, in-place editors and conditional formats.
        /// </summary>
        protected void GvRowBound(object sender, GridViewRowEventArgs e)
        {
            GridViewRow gr = e.Row;
            int i;
            switch (gr.RowType)
            {
                case DataControlRowType.DataRow:
                    ObjItem objItem = (ObjItem)gr.DataItem;
                    int objItemID = objItem.ID;
                    // The placeholder row that showObjItems adds to an empty result has id 0 and
                    // is hidden.
                    if (objItemID < 1)
                    {
                        gr.Visible = false;
                        break;
                    }
                    string strObjItemID = objItemID.ToString();
                    // ViewState["editing"] holds the id of the record being edited in place.
                    bool editing = ViewState["editing"] as string == strObjItemID;
                    bool opEditAllowed = subOfFlow || Power.AllowOperate(objItem, Operate.Edit, tp, t);
                    bool opDelAllowed = subOfFlow || Power.AllowOperate(objItem, Operate.Delete, tp, t);
                    gr.Attributes.Add("rid", strObjItemID);
                    string rowclass = editing ? "EditRow" : "dr";
                    string selected = Items["selected"] as string;
                    // Rows whose id is in the batch-updated selection stay ticked; wrapping both
                    // strings in commas prevents partial matches, e.g. id 1 inside ",11,".
                    if (!String.IsNullOrEmpty(selected) && ("," + selected + ",").IndexOf("," + objItemID + ",") > -1)
                    {
                        gr.Cells[0].Text = "<input type='checkbox' checked='checked' />";
                        rowclass += " selectedRow";
                    }
                    else gr.Cells[0].Text = "<input type='checkbox' />";
                    gr.CssClass = rowclass;

                    TableCell tc = gr.Cells[1];
                    tc.Text = "";
                    // "rel" holds two flags for the client, edit then delete; e.g. "1,0" allows
                    // edit but not delete.
                    tc.Attributes["rel"] = (opEditAllowed ? "1" : "0") + "," + (opDelAllowed ? "1" : "0");
                    if (!editing)
                    {
                        // Cells 0 and 1 are the checkbox and flag columns, so field data starts at
                        // index 2.
                        for (i = 2; i < gr.Cells.Count; i++)
                        {
                            tc = gr.Cells[i];
                            DataControlField dcf = gv.Columns[i];
                            if (Int32.TryParse(dcf.AccessibleHeaderText, out int fid))
                            {
                                Field f = Fields.getFieldById(fid);
                                if (f == null) throw new Exception("有字段被删除，请重新打开！");
                                object val = objItem.Data[f];
                                if (!Util.IsNullOrEmpty(val))
                                {
                                    tc.Text = ui.makeValueHtml(f, objItemID, val, ShowThumbs());
                                    ProcessCellStyle(f, tc.Attributes, false);
                                }
                                else tc.Text = "";
                            }
                            else
                            {
                                if (Sys.EnRealName)
                                    if (dcf.SortExpression == "Builder")
                                        tc.Text = Users.getDisplayName(objItem.Builder);
                                    else if (dcf.SortExpression == "LastMender")
                                        tc.Text = Users.getDisplayName(objItem.LastMender);
                                // The column with an empty header is the operation column; its
                                // links are omitted for rows under conditional edit protection.
                                if (string.IsNullOrEmpty(dcf.HeaderText) && ViewState["oprs"] != null
                                    && !(editProtectCondly && Data.MatchFilter(objItem, t.SecOptions.Condition)))
                                {
                                    string html = "";
                                    int tdwidth = 2,
                                        linkFontSize = IsMobile ? 14 : 12;
                                    foreach (var o in getOprs(t.Operations))
                                        if (Data.MatchFilter(objItem, o.Condition))
                                        {
                                            html += "<a class=\"a_opr\" onclick=\"doOpera(this,'" + o.ID + "');\">" + o.Name + "</a>";
                                            // Width estimate: 2 px plus, per link, its character
                                            // count times the font size plus 8 px padding; e.g.
                                            // one 2-character name at 12 px gives 2 + 24 + 8 = 34.
                                            tdwidth += Util.CountCharsAsCHS(o.Name) * linkFontSize + 8;//外层表格有padding: 4 4
                                        }
                                    tc.Text = html;
                                    tc.Attributes["class"] = "oprs";
                                    if (tdwidth > 2 && tdwidth > oprColWidth)
                                        oprColWidth = tdwidth;
                                }
                                else if (dcf.AccessibleHeaderText == "No.") //序号
                                {
                                    // Row number across pages; e.g. page size 20, page index 2,
                                    // first row gives 20 × 2 + 0 + 1 = 41.
                                    tc.Text = (setting.PageSize * setting.PageIndex + gr.RowIndex + 1) + "";
                                    tc.Attributes["class"] = "i";
                                }
                            }
                        }
                    }
                    else
                    {
                        // In edit mode the row number sits in column 2, or in column 3 when the
                        // operation column comes first.
                        var column = gv.Columns[2];
                        if (column.AccessibleHeaderText != "No." && gv.Columns.Count > 3)
                            column = gv.Columns[3]; //操作列启用时 序号在下一列
                        if (column.AccessibleHeaderText == "No.")
                        {
                            tc = gr.Cells[gv.Columns.IndexOf(column)];
                            tc.Text = (setting.PageSize * setting.PageIndex + gr.RowIndex + 1) + "";
                            tc.Attributes["class"] = "i";
                        }
                        // Binding the editing row sets EditIndex so the postback branch of
                        // Page_Load can rebuild it.
                        gv.EditIndex = gr.RowIndex;
                        BindEditingRow(gr);
                    }

                    //生成条件格式
                    if (Util.Have(t.ViewSetting.CondFormats))
                        try
                        {
                            // Every matching format is applied in order, so later formats
                            // overwrite earlier colours; a failure shows one alert instead of
                            // breaking the page.
                            foreach (var cf in t.ViewSetting.CondFormats)
                                if (Data.MatchFilter(objItem, cf.Condition))
                                {
                                    //不指定 FormatRange的就对行格式化
                                    if (string.IsNullOrEmpty(cf.FormatRange))
                                    {
                                        if (!string.IsNullOrEmpty(cf.BgColor))
                                            gr.Style["background-color"] = cf.BgColor;
                                        if (!string.IsNullOrEmpty(cf.ForeColor))
                                            foreach (TableCell cell in gr.Cells) cell.Style["color"] = cf.ForeColor;
                                    }

                                    //对列格式化
                                    else
                                    {
                                        Field f = Fields.getField(t.ID, cf.FormatRange);
                                        DataControlField column = getColumn(f);
                                        if (column != null)
                                        {
                                            int ci = gv.Columns.IndexOf(column);
                                            if (!string.IsNullOrEmpty(cf.BgColor))
                                                gr.Cells[ci].Style["background-color"] = cf.BgColor;
                                            if (!string.IsNullOrEmpty(cf.ForeColor))
                                                gr.Cells[ci].Style["color"] = cf.ForeColor;
                                        }
                                    }
                                }
                        }
                        catch (Exception ex)
                        {
                            ScriptManager.RegisterStartupScript(upObjs, GetType(), "conderr", "alert('条件格式应用失败：" + ui.ProcessMsgForJs(ex.Message) + "');", true);
                        }
                    break;
                case DataControlRowType.Header:
                    gr.Attributes.Add("id", "headRow");
                    gr.CssClass = "noselect";
                    break;
                case DataControlRowType.Footer:
                    gr.CssClass = "Footer";
                    break;
            }
        }

        /// <summary>
        /// Sets alignment classes by type: numbers right, files and multi-choice left, photos and
        /// long or rich text truncated left, dates and links truncated centred, short text
        /// truncated left; while editing, truncation is dropped.
        /// </summary>
        private void ProcessCellStyle(Field f, AttributeCollection attrs, bool editing = false)
        {
            f = Fields.getRealField(f);
            DataType dt = f.DataType;
            if (Fields.IsNumberField(f))
            {
                attrs["class"] = "right";
            }
            else if (dt == DataType.File || dt == DataType.MultipleList)
                attrs["class"] = "left";
            else if (dt == DataType.Photo ||
                (dt == DataType.Text &&
                (f.EnEditor || f.ContentLen <= 0 || f.ContentLen > 15)))
                attrs["class"] = editing ? "left" : "ell left";
            else if (Fields.IsDateField(f) || dt == DataType.HyperLink ||
                dt == DataType.SpecialText && ((SpecialTexts)f.Argument).Type == SpecialText.Url)
            {
                // Dates and links keep no class while editing, so their text stays centred.
                if (editing) return;//日期时间 链接类型字段的编辑模式下文字居中
                attrs["class"] = "ell";
            }
            else if (dt == DataType.Text && (DbType)f.Argument == DbType.String)
                if (Fields.IsFormulaBtn(f)) //自定义公式 操作项
                    attrs["class"] = "btntd";
                else attrs["class"] = editing ? "left" : "ell left";
            //其它情况使用默认(编辑时文本框变宽之后是右对齐) <td>
        }

        /// <summary>
        /// After binding, sizes the operation column from the widths found during row binding,
        /// hides it when it has no links and no header, and sizes the row-number column from its
        /// largest number.
        /// </summary>
        protected void GvDataBound(object sender, EventArgs e)
        {
            List<string> oprids = ViewState["oprs"] as List<string>;
            bool oprColVisible = false;
            if (oprids != null && oprids.Count > 0)
            {
                DataControlField column = gv.Columns[2];
                column.HeaderStyle.Width = oprColWidth;
                oprColVisible = oprColWidth > 0 || !string.IsNullOrEmpty(column.HeaderText);
                column.Visible = oprColVisible;
            }

            int startPos = 2;
            // A visible operation column is drawn as one header with the flag column by removing
            // the border between them, and the row-number column moves to index 3.
            if (oprColVisible)
            {
                gv.HeaderRow.Cells[1].Style["border-right"] = "none";
                gv.HeaderRow.Cells[2].Style["border-left"] = "none";
                startPos = 3;
            }
            else gv.HeaderRow.Cells[1].Style.Remove("border-right");

            //动态计算序号列宽度
            if (gv.Columns.Count > startPos)
            {
                DataControlField dc = gv.Columns[startPos];
                if (dc.AccessibleHeaderText == "No.")
                {
                    // Width is 8 px per digit of the page's last number, at least 28; e.g. page
                    // size 20, page index 4 gives 100 → 3 digits → 24, so 28; page index 99 at
                    // size 100 gives 10000 → 40.
                    int n = setting.PageSize * (setting.PageIndex + 1);
                    dc.HeaderStyle.Width = Math.Max(28, n.ToString().Length * 8);
                }
            }
        }

        /// <summary>
        /// Resolves the operation ids kept in ViewState["oprs"] to the template's operations,
        /// cached in Items for the request; ids whose operation no longer exists are dropped.
        /// </summary>
        private List<Operation> getOprs(List<Operation> list)
        {
            if (Items["oprs"] != null) return (List<Operation>)(Items["oprs"]);
            List<Operation> oprs = new List<Operation>();
            List<string> oprids = ViewState["oprs"] as List<string>;
            if (oprids != null)
                foreach (string oprid in oprids)
                {
                    Operation o = list.Find(x => x.ID == oprid);
                    if (o != null) oprs.Add(o);
                }
            Items["oprs"] = oprs;
            return oprs;
        }

        /// <summary>
        /// Deletes the record or records named in curObjItemId and refreshes; a count lower than
        /// requested shows a message. A value that is neither a number nor a comma list raises an
        /// error.
        /// </summary>
        protected void DelObjItem(object sender, EventArgs e)
        {
            var idvalue = curObjItemId.Value;
            int oid, nnil;
            if (Int32.TryParse(idvalue, out oid))
            {
                nnil = Data.delObjItem(t.ID, oid);
                gv.EditIndex = -1;
                if (nnil > 0)
                    if (stats.SelectedValue != "Field") Items["UpdateFooter"] = true;
                showObjItems();
                UpdatePagerBar(sender, null);
                if (nnil == 0) ScriptManager.RegisterStartupScript(upPager, GetType(), "DelPrompt", "ShowMsgPop('没有权限，或该记录受到保护！');", true);
            }
            else if (idvalue.Contains(","))
            {
                // The requested count is the number of commas plus one; e.g. "4,8" asks for 2.
                var counts = Regex.Matches(idvalue, @"\,").Count + 1;
                nnil = Data.delObjItems(t.ID, idvalue);
                gv.EditIndex = -1;
                if (nnil > 0)
                    if (stats.SelectedValue != "Field") Items["UpdateFooter"] = true;
                showObjItems();
                UpdatePagerBar(sender, null);
                if (counts > nnil) ScriptManager.RegisterStartupScript(upPager, GetType(), "DelPrompt", "ShowMsgPop('已删除" + nnil + "条记录，" + (counts - nnil) + "条记录因权限不够或受保护未被删除。');", true);
            }
            else throw new Exception("意外错误，请向软件开发商反馈！");
        }

        /// <summary>
        /// Batch delete of the ticked records or of everything the current reader matches,
        /// comparing the number deleted with the number asked for to report records that were
        /// refused.
        /// </summary>
        protected void DelRows(object sender, EventArgs e)
        {
            if (rbSelected.Checked)
            {
                var ids = curObjItemId.Value;
                if (ids.Length > 0)
                {
                    var counts = Regex.Matches(ids, @"\,").Count + 1;
                    var nnil = Data.delObjItems(t.ID, ids);
                    gv.EditIndex = -1;
                    if (nnil > 0)
                        if (stats.SelectedValue != "Field") Items["UpdateFooter"] = true;
                    showObjItems();
                    UpdatePagerBar(sender, null);
                    //批量删除时需要提示冲突
                    if (counts > nnil)
                        if (nnil > 0)
                            ScriptManager.RegisterStartupScript(upPager, GetType(), "ShowPrompt", "ShowMsgPop('已删除 " + nnil + " 条记录，" + (counts - nnil) + " 条记录无权限删除。');", true);
                        else ScriptManager.RegisterStartupScript(upPager, GetType(), "ShowPrompt", "ShowMsgPop('因权限不够或数据保护，未删除任何记录！');", true);
                }
            }
            else
            {
                var counts = total;
                var nnil = Data.delCurObjItems(t.ID, setting, false);
                gv.EditIndex = -1;
                if (nnil > 0)
                    if (stats.SelectedValue != "Field") Items["UpdateFooter"] = true;
                showObjItems();
                UpdatePagerBar(sender, null);
                if (counts > nnil)
                    if (nnil > 0)
                        ScriptManager.RegisterStartupScript(upPager, GetType(), "ShowPrompt", "ShowMsgPop('已删除 " + nnil + " 条记录，" + (counts - nnil) + " 条记录无权限删除。');", true);
                    else ScriptManager.RegisterStartupScript(upPager, GetType(), "ShowPrompt", "ShowMsgPop('因权限不够或数据保护，未删除任何记录！');", true);
            }
            batch.Hide();
        }

        /// <summary>
        /// Moves the ticked records, or all records of the current reader, to the directory id
        /// passed as the postback argument.
        /// </summary>
        protected void RemoveTo(object sender, EventArgs e)
        {
            var dirid = Request.Form[postEventArgumentID];
            if (rbSelected.Checked)
            {
                var ids = curObjItemId.Value;
                if (ids.Length > 0)
                    Data.MoveToDir(ids, t.ID, int.Parse(dirid));
            }
            else Data.MoveToDir(t.ID, int.Parse(dirid), setting);
            batch.RegisterScript("ShowMsgPop('操作成功！');");
        }

        /// <summary>
        /// Exports the shown columns (unticked columns are excluded) of either the current reader
        /// or just the ticked records, and makes the client download the file.
        /// </summary>
        protected void toExcel(object sender, EventArgs e)
        {
            var exclude = new StringCollection();
            foreach (ListItem li in fs.Items)
                if (!li.Selected) exclude.Add(li.Value);
            getData_setting reader = setting;
            if (rbSelected.Checked)
            {
                var ids = curObjItemId.Value;
                var indexes = new Records(t.ID, Util.getInts(ids)).ToIndexes();
                if (indexes.Count == 0) throw new Exception("当前没有选择任何记录！");
                // Ticked records are read as an index list in the current sort, with page size
                // int.MaxValue so every one is exported.
                reader = new getData_setting(GettingDataWay.Indexes, indexes, setting.SortSetting, true, int.MaxValue);
                reader.Description = t.Name + "(部分)";
            }
            var file = ExcelHelper.ExportExcel(t.ID, reader, exclude, false, false, total, getLayout());
            batch.RegisterScript("down('" + file.Name + "',null,'TempData');");
            batch.Update();   // the box's scripts go out with its panel, which the button's own inner panel does not update
        }

        private void UpdateLayoutMenu()
        {
            ui.UpdatePanelContent(layouts, getLayoutsMenuHtml());
        }

        /// <summary>
        /// Marks the ticked record as being edited and rebinds; if that record is not on the page
        /// no row enters edit mode, and the client is asked to retry.
        /// </summary>
        protected void InPlaceEdit(object sender, EventArgs e)
        {
            ViewState["editing"] = curObjItemId.Value;
            showObjItems();
            if (gv.EditIndex > -1)
                ScriptManager.RegisterStartupScript(upObjs, GetType(), "InPlaceEdited", "InPlaceEdited();", true);
            else ScriptManager.RegisterStartupScript(upObjs, GetType(), "InPlaceError", "alert('数据已变更和刷新，请重新操作。');", true);
        }

        /// <summary>
        /// Moves uploaded files from Temp to the picture or file folder for the database type; each
        /// key is "x#name" entries joined by "|", and only bare names with no directory part are
        /// moved.
        /// </summary>
        private void ProcessFiles(List<KeyValuePair<string, bool>> uploaded)
        {
            foreach (var file in uploaded)
                if (!string.IsNullOrEmpty(file.Key))
                    foreach (var u in file.Key.Split('|'))
                    {
                        var vals = u.Split('#');
                        if (vals.Length == 2 && vals[1] == Path.GetFileName(vals[1].Replace('\\', '/')))
                        {
                            var fi = new FileInfo(Sys.AppPath + "Temp\\" + vals[1]);
                            if (fi.Exists) fi.MoveTo(Sys.AppPath + (file.Value ? "UploadPicts\\" : "UploadFiles\\") + Sys.DatabaseType + "\\" + vals[1]);
                        }
                    }
        }

        /// <summary>
        /// Leaves in-place editing and rebinds the page.
        /// </summary>
        protected void CancelChange(object sender, EventArgs e)
        {
            gv.EditIndex = -1;
            ViewState.Remove("editing");
            showObjItems();
        }

        /// <summary>
        /// After partial postbacks the client re-initialises the table once the new markup is in
        /// place.
        /// </summary>
        protected void TablePreRender(object sender, EventArgs e)
        {
            if (IsPostBack)
                ScriptManager.RegisterStartupScript(upObjs, GetType(), "InitTable", "setTimeout(InitTable,0);", true);
        }

        /// <summary>
        /// Dispatches client commands by prefix: "sending:" collects recipients, "searching:" and
        /// "searchinres:" run a layout search, "_" applies a filter expression, anything else opens
        /// the related-data query box.
        /// </summary>
        protected void ToQuery(object sender, EventArgs e)
        {
            string args = Request.Form[postEventArgumentID];
            if (args.StartsWith("sending:"))
            {
                var ids = args.Split(':');
                if (ids.Length != 2) throw new Exception("参数错误！");
                var toField = Fields.getField(t.ID, ids[1]);
                if (toField == null) throw new Exception("目标字段可能已被删除！");
                getData_setting reader;
                if (rbSelected.Checked)
                {
                    string id = curObjItemId.Value;
                    var idlist = Util.getInts(id);
                    if (idlist.Count == 0) throw new Exception("当前没有选择任何记录！");
                    reader = new getData_setting(GettingDataWay.Indexes, new Records(t.ID, idlist), setting.SortSetting, true, int.MaxValue);
                }
                else reader = setting;
                // Distinct values of the chosen field over the range become the recipient list,
                // joined by commas.
                var rids = Data.getDistinctValues(toField, reader);
                string recipients = Util.ListToString(rids, ",", false);
                ScriptManager.RegisterStartupScript(this, GetType(), "toSend", "toSend(null,'" + recipients + "');", true);
            }
            else if (args.StartsWith("searching:") || args.StartsWith("searchinres:"))
            {
                var inres = args.StartsWith("searchinres:");
                // Drops the command prefix; the rest is "base64 layout name:JSON values", split at
                // the first colon.
                args = Regex.Replace(args, @"^\w+:", "");
                int i = args.IndexOf(":");
                if (i < 1) throw new Exception("参数错误！");
                var name = args.Substring(0, i);
                name = Util.DecodeBase64(name);
                string json = args.Substring(i + 1);
                doSearch(name, json, inres);
            }
            else if (args.StartsWith("_"))
            {
                //filter
                var fil = Data.MakeFilter(t.ID, args.Remove(0, 1));
                int pageSize = setting.PageSize;
                SortSetting ss = setting.SortSetting ?? t.ViewSetting.DefaultSort;
                // A filter expression starts a new reader with the same page size and sort,
                // falling back to the template's default sort.
                setting = new getData_setting(GettingDataWay.Filter, fil)
                {
                    SortSetting = ss,
                    PageSize = pageSize,
                    Description = t.Name,
                    PageIndex = 0
                };
                ConsiderLimit(setting);
                Items["UpdateFooter"] = true;
                ToPage(null, null);
                ScriptManager.RegisterStartupScript(this, GetType(), "afterSearch", "afterSearch();", true);
            }
            else
            {
                //popup
                int fid = int.Parse(curFieldId.Value);
                Field f = Fields.getFieldById(fid);
                // The target template list is filled once: visible templates the user can read,
                // with the field's auto-complete template first and this template last.
                if (tarTemplets.Items.Count == 0)
                {
                    //不显示权限为不可见的模板项
                    List<Templet> list = Templets.getTemplets(OperatePower.Read, false);
                    list.RemoveAll(item => !Power.getTempletPower(item.ID).Visible);
                    if (f.AutoComplete != null) //自动完成对应的模板优先
                    {
                        Templet la = list.Find(templet => templet.TableName == f.AutoComplete.Value.TempletTable);
                        if (la != null)
                        {
                            list.Remove(la);
                            list.Insert(0, la);
                        }
                    }
                    //记录所属模板排在最后(本表关联到本表时)
                    list.Remove(t);
                    list.Insert(list.Count, t);

                    tarTemplets.DataSource = list;
                    tarTemplets.DataTextField = "Name";
                    tarTemplets.DataValueField = "ID";
                    tarTemplets.DataBind();
                    Util.LimitDdlWidth(tarTemplets, 145);
                }
                else query.RegisterScript("setComment('" + f.Name + "');");
                query.RegisterScript("queryShown();");
                query.Show();//强制初始化
            }
        }

        /// <summary>
        /// Re-appends the select-mode limit filter so searches and filters cannot widen the list
        /// beyond it; the same instance is removed first so it is never listed twice.
        /// </summary>
        private void ConsiderLimit(getData_setting reader)
        {
            //搜索条件不与限制条件冲突
            var filter = ViewState["Limit"] as Filter;
            if (filter != null)
            {
                if (reader.Filters == null)
                    reader.Filters = new List<Filter>();
                else reader.Filters.RemoveAll(x => x == filter);
                reader.Filters.Add(filter);
                setting.Fresh = true;
            }
        }

        /// <summary>
        /// Runs a search from a layout: the JSON array holds one value pair per placeholder, in
        /// PlaceHolders order. Values are checked and written into a clone of the layout's filter,
        /// and placeholders left empty are removed from it.
        /// </summary>
        protected void doSearch(string searchLayout, string json, bool inRes)
        {
            var arr = Util.ParseJson<object[][]>(json);
            var sl = t.Search.FindLayout(searchLayout);
            if (sl == null) throw new Exception("找不到当前的搜索版式！");
            Filter fl = Util.FullClone(sl.Filter);
            fl.TempletID = t.ID;
            bool isSinglePh = sl.PlaceHolders.Count == 1;
            List<int> rl = new List<int>();//去除无效占位搜索
            for (int i = 0; i < sl.PlaceHolders.Count; i++)
            {
                var placeHolder = sl.PlaceHolders[i];
                var fc = fl.Filters[placeHolder];
                var value = arr[i];
                // A placeholder counts as empty when its first value is empty, or for between when
                // both are.
                if (string.IsNullOrEmpty(value[0] as string)
                    && (fc.Operator != CondOperator.介于 || string.IsNullOrEmpty(value[1] as string)))
                {
                    rl.Add(placeHolder);
                    continue;
                }
                //当初未区分空与null 现在兼容处理
                if (value[0] as string == "[Null]") value[0] = "";
                if (fc.DataType == DataType.YesNo)
                {
                    // Yes/no conditions parse the value into BoolValue; anything not parseable is
                    // an error.
                    if (!Util.TryParseBool(value[0] as string, out fc.BoolValue))
                        throw new Exception(isSinglePh ? "条件值超出预期。" : Fields.getField(t.ID, fc.FieldName) + " 条件的值超出预期。");
                }
                else
                {
                    var op = fc.Operator;
                    fc.Value1 = value[0] as string;
                    if (op == CondOperator.介于) fc.Value2 = value[1] as string;
                    // Security-level values arrive as level names and are stored as their byte
                    // value.
                    if (fc.FieldName == ui.AttrName(BaseAttribute.SecLevel))
                    {
                        //转换为密级的值
                        fc.Value1 = ((byte)(SecLevels)Enum.Parse(typeof(SecLevels), fc.Value1)).ToString();
                        if (op == CondOperator.介于)
                            fc.Value2 = ((byte)(SecLevels)Enum.Parse(typeof(SecLevels), fc.Value2)).ToString();
                    }
                    if (op == CondOperator.最大的 || op == CondOperator.最小的)
                    {
                        // Largest/smallest need a row count between 1 and 10000.
                        if (string.IsNullOrEmpty(fc.Value1) || !Int32.TryParse(fc.Value1, out int n) || n < 1 || n > 10000)
                            throw new Exception((isSinglePh ? "" : Fields.getField(t.ID, fc.FieldName) + " 条件")
                            + "必须输入介于1到10000之间的数字！");
                    }
                    else if (op.Is(CondOperator.大于, CondOperator.大于等于, CondOperator.小于, CondOperator.小于等于)
                        && string.IsNullOrEmpty(fc.Value1))
                        throw new Exception(isSinglePh ? "必须输入搜索关键字。" : Fields.getField(t.ID, fc.FieldName) + " 条件未输入！");
                    if (fc.DataType == DataType.Numeric)
                    {
                        if (!Data.IsValidDecimal(op, fc.Value1))
                            throw new Exception(isSinglePh ? "只能输入数字！" : Fields.getField(t.ID, fc.FieldName) + " 条件只能输入数字！");
                        if (op == CondOperator.介于 && !Data.IsValidDecimal(op, fc.Value2))
                            throw new Exception(isSinglePh ? "只能输入数字！" : Fields.getField(t.ID, fc.FieldName) + " 条件只能输入数字！");
                    }
                    else if (fc.DataType == DataType.DateTime)
                    {
                        if (!Data.IsValidDatetime(op, fc.Value1))
                            throw new Exception(isSinglePh ? "只能输入日期时间值！" : Fields.getField(t.ID, fc.FieldName) + " 条件只能输入日期时间值！");
                        if (op == CondOperator.介于 && !Data.IsValidDatetime(op, fc.Value2))
                            throw new Exception(isSinglePh ? "只能输入日期时间值！" : Fields.getField(t.ID, fc.FieldName) + " 条件只能输入日期时间值！");
                    }
                    // For other types a between condition needs both ends.
                    if (fc.DataType != DataType.Numeric && fc.DataType != DataType.DateTime && op == CondOperator.介于)
                        if (fc.Value1 == "" || fc.Value2 == "")
                            throw new Exception(isSinglePh ? "请完整输入条件！" : Fields.getField(t.ID, fc.FieldName) + " 条件输入不完整！");
                }
                fl.Filters[placeHolder] = fc;
            }
            //清除不需要搜索的filter
            if (rl.Count > 0)
                for (int i = rl.Count - 1; i >= 0; i--)
                {
                    var index = rl[i];
                    fl.Filters.RemoveAt(index);
                    if (index > 0)
                    {
                        if (fl.LogicOperators.Count > index - 1)
                            fl.LogicOperators.RemoveAt(index - 1);
                    }
                    else if (fl.LogicOperators.Count > 0)
                        fl.LogicOperators.RemoveAt(0);
                }
            int pageSize = setting.PageSize;
            SortSetting ss = setting.SortSetting ?? t.ViewSetting.DefaultSort;
            // Searching in results appends the filter to the current reader, replacing it if it is
            // the same instance as the last one; otherwise a new reader is built from the filter
            // alone.
            if (inRes)
            {
                //在当前结果中搜索
                if (setting.Filters == null)
                    setting.Filters = new List<Filter>();
                if (setting.Filters.Count > 0)
                {
                    var a = setting.Filters[setting.Filters.Count - 1];
                    if (a == fl)
                        setting.Filters.Remove(a);
                }
                setting.Filters.Add(fl);
                setting.Fresh = true;
            }
            else setting = new getData_setting(GettingDataWay.Filter, fl);
            ConsiderLimit(setting);
            setting.SortSetting = ss;
            setting.PageSize = pageSize;
            setting.Description = t.Name;
            setting.PageIndex = 0;
            Items["UpdateFooter"] = true;
            ToPage(null, null);
            ScriptManager.RegisterStartupScript(this, GetType(), "afterSearch", "afterSearch();", true);
        }

        /// <summary>
        /// Fills the query box with text, special-text, query and variable fields of the chosen
        /// template, putting the field named by the source field's auto-complete first.
        /// </summary>
        protected void BindQueryFields(object sender, EventArgs e)
        {
            var templetid = int.Parse(tarTemplets.SelectedValue);
            List<Field> list = Fields.getFields(templetid, true, true);
            list = list.FindAll(@field => @field.DataType == DataType.Query || (@field.DataType == DataType.Text && !@field.EnEditor) || @field.DataType == DataType.SpecialText || @field.DataType == DataType.Variable);
            int fid = int.Parse(curFieldId.Value);
            Field f = Fields.getFieldById(fid);
            if (f.AutoComplete != null && f.AutoComplete.Value.TempletTable == (string)(Templets.getAttribute(templetid, "TableName")))
            {
                Field la = list.Find(@field => @field.FieldName == f.AutoComplete.Value.FieldName);
                if (la != null)
                {
                    list.Remove(la);
                    list.Insert(0, la);
                }
            }
            queryFields.DataSource = list;
            queryFields.DataTextField = "Name";
            queryFields.DataValueField = "ID";
            queryFields.DataBind();
            if (queryFields.Items.Count == 0) queryFields.Items.Insert(0, new ListItem("-无合适的字段-", ""));
            Util.LimitDdlWidth(queryFields, 145);
            query.RegisterScript("setComment('" + f.Name + "');");
            queryFields.Attributes["onchange"] = "setComment('" + f.Name + "');";
        }

        /// <summary>
        /// Finds records of the chosen template related to the chosen field, for all or only ticked
        /// records, caches them and opens the overview page.
        /// </summary>
        protected void ExecQuery(object sender, EventArgs e)
        {
            if (!int.TryParse(curFieldId.Value, out int fid))
                throw new Exception("无效的选择！");
            int templetid = int.Parse(tarTemplets.SelectedValue),
                ftempletid = int.Parse(queryFields.SelectedValue);
            List<ObjIndex> indexlist = null;
            if (ddlRange.SelectedValue == "Selected")
            {
                string ids = curObjItemId.Value;
                string[] idlist = ids.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                if (idlist.Length == 0) throw new Exception("当前没有选择任何记录！");
                indexlist = new List<ObjIndex>();
                foreach (string id in idlist) indexlist.Add(new ObjIndex(t.ID, int.Parse(id)));
            }
            Records list = Data.ToRecords(templetid, Data.GetObjIndexes(fid, templetid, ftempletid, indexlist));
            if (list.Ids.Count == 0) throw new Exception("没有任何相关数据！");
            var rs = new getData_setting(GettingDataWay.Indexes, list);
            rs.Description = "关联数据";
            Data.CacheObjIndexes(list.ToIndexes(), rs);
            ui.ToViewPage(DataViews.Overview);
        }

        /// <summary>
        /// 显示快速筛选
        /// </summary>
        protected void ShowFastFilter(object sender, EventArgs e)
        {
            BuildFilterUI();
            ft.Show();
        }
        /// <summary>
        /// 筛选条件
        /// </summary>
        private void BuildFilterUI()
        {
            ulFilter.Controls.Clear();
            var fields = new List<Field>(getFields(false));
            foreach (string fn in Array.ConvertAll(ui.BaseAttributes, ui.AttrName))
                fields.Add(Fields.getField(t.ID, fn));
            foreach (Field f in fields)
                if (f.DataType != DataType.Signature)
                {
                    ListItem li = fs.Items.FindByValue(f.FieldName);
                    if (li != null && li.Selected)
                    {
                        string fn = f.DataType == DataType.Attribute ? f.FieldName : f.ID.ToString();
                        Field realField = Fields.getRealField(f);
                        DataType dataType = realField.DataType;
                        DbType dbType = Fields.getDbtype(f);
                        HtmlGenericControl li2 = new HtmlGenericControl("li");
                        // Ids use the field id or attribute name so FindControl can find the row
                        // again.
                        li2.ID = "li_" + fn;//FindControl特殊字段查找问题
                        CheckBox cb = new CheckBox();
                        cb.ID = "cb_" + fn;
                        if (f.DataType == DataType.Attribute)
                            cb.Text = "<span class='gray'>" + f.Name.Trim('[', ']') + "：</span>";
                        else cb.Text = Util.TrimStr(f.Name, (dbType.Is(DbType.DateTime, DbType.Decimal) ? 8 : 20)) + "：";
                        li2.Controls.Add(cb);
                        if (dataType == DataType.SingleList ||
                            dataType == DataType.MultipleList)
                        {
                            DropDownList ddl = new DropDownList();
                            ddl.ID = "ddl_" + fn;
                            ddl.DataSource = realField.Options;
                            ddl.DataBind();
                            Util.LimitDdlWidth(ddl, 240);
                            if (f.AllowNull) ddl.Items.Add(new ListItem("", ""));//留空项
                            li2.Controls.Add(ddl);
                        }
                        else if (dbType == DbType.DateTime)
                        {
                            TextBox tbb = new TextBox();
                            tbb.ID = "tb1_" + fn;
                            string js = "WdatePicker({el:this,dateFmt:'" + Time.getFormat(realField.DateTimeType) + "',onpicked:picked})";
                            tbb.Attributes["onfocus"] = js;
                            li2.Controls.Add(tbb);
                            li2.Controls.Add(new LiteralControl(" ~ "));
                            TextBox tb2 = new TextBox();
                            tb2.ID = "tb2_" + fn;
                            tb2.Attributes["onfocus"] = js;
                            li2.Attributes["class"] = "picker between";
                            li2.Controls.Add(tb2);
                        }
                        else if (dbType == DbType.Decimal)
                        {
                            TextBox tbb = new TextBox();
                            tbb.ID = "tb1_" + fn;
                            string acfid = fn == ui.AttrName(BaseAttribute.SecLevel) ? fn : f.TempletId + "|" + fn;
                            tbb.Attributes["acfid"] = acfid;
                            tbb.Attributes["enchars"] = "numeric({allow:'+-.'})";
                            li2.Controls.Add(tbb);
                            li2.Controls.Add(new LiteralControl(" ~ "));
                            tbb = new TextBox();
                            tbb.ID = "tb2_" + fn;
                            tbb.Attributes["acfid"] = acfid;
                            tbb.Attributes["enchars"] = "numeric({allow:'+-.'})";
                            li2.Attributes["class"] = "between";
                            li2.Controls.Add(tbb);
                        }
                        else if (dbType == DbType.Boolean)
                        {
                            RadioButtonList rbl = new RadioButtonList();
                            rbl.RepeatLayout = RepeatLayout.Flow;
                            rbl.RepeatDirection = RepeatDirection.Horizontal;
                            rbl.ID = "rbl_" + fn;
                            rbl.Items.Add(new ListItem("是 ", "true"));
                            rbl.Items.Add(new ListItem("否", "false"));
                            rbl.SelectedIndex = 0;
                            li2.Controls.Add(rbl);
                        }
                        else
                        {
                            if (Fields.IsFormulaBtn(f)) continue;
                            TextBox tbb = new TextBox();
                            tbb.ID = "tb_" + fn;
                            li2.Controls.Add(tbb);
                            if (dataType == DataType.SpecialText)
                                ui.SetAutoCompleteNames(tbb, (SpecialTexts)realField.Argument, realField.ID);
                            if (string.IsNullOrEmpty(tbb.Attributes["acfid"]))
                                tbb.Attributes["acfid"] = f.TempletId + "|" + fn;
                        }
                        ulFilter.Controls.Add(li2);
                    }
                }
        }

        protected void doFilter(object sender, EventArgs e)
        {
            string args = Request.Form[postEventArgumentID];
            Filter filter;
            // With no argument all ticked rows form the filter; otherwise the argument names one
            // row whose condition is applied alone.
            if (string.IsNullOrEmpty(args)) filter = BuildFilter();
            else
            {
                HtmlGenericControl li = (HtmlGenericControl)ft.FindControl(args);
                filter = new Filter(t.ID);
                filter.Filters.Add(getFilterCondition(li));
            }
            ExecFilter(filter);
        }

        /// <summary>
        /// Applies a quick filter either to the whole table (a new reader) or to the current result
        /// (appended), then saves the range choice in the profile when it changed.
        /// </summary>
        private void ExecFilter(Filter filter)
        {
            bool allrange = rblRange.SelectedValue == "All";
            if (allrange)
            {
                int pageSize = setting.PageSize;
                SortSetting ss = setting.SortSetting ?? t.ViewSetting.DefaultSort;
                setting = new getData_setting(GettingDataWay.Templet, t.ID);
                setting.Filters = new List<Filter>() { filter };
                setting.SortSetting = ss;
                setting.PageSize = pageSize;
            }
            else
            {
                if (setting.Filters == null) setting.Filters = new List<Filter>(1);
                if (setting.Filters.Count > 0)
                {
                    var last = setting.Filters[setting.Filters.Count - 1];
                    if (last == filter) setting.Filters.Remove(last);
                }
                setting.Filters.Add(filter);
                setting.Fresh = true;
            }
            ConsiderLimit(setting);
            setting.Description = t.Name;
            setting.PageIndex = 0;
            Items["UpdateFooter"] = true;
            ToPage(null, null);
            ft.RegisterScript("removeActives('#headzone');setTimeout(function(){$('#ft_lbUndo').css('display', '" +
                                (Util.Have(setting.Filters) ? "" : "none") + "');},500);");
            ft.Hide();
            if (Profile.CommProfile.FilterInAll != allrange)
            {
                Profile.CommProfile.FilterInAll = allrange;
                Profile.Save();
            }
        }

        /// <summary>
        /// Switches the data range. The argument is empty or "_All" for everything, "_Selected" for
        /// the ticked records, "_Today" for records changed today, "_Last" for newest first, "_My"
        /// for records the user built, or base64 filter names joined by commas.
        /// </summary>
        protected void DoGlq(object sender, EventArgs e)
        {
            string args = Request.Form[postEventArgumentID];
            string clientSelector = "#headzone";
            int pageSize = setting.PageSize;
            SortSetting sorting = setting.SortSetting ?? t.ViewSetting.DefaultSort;
            if (string.IsNullOrEmpty(args))
            {
                setting = new getData_setting(GettingDataWay.Templet, t.ID);
                setting.SortSetting = sorting;
                setting.Description = t.Name;
            }
            else if (args == "_Selected")
            {
                var ids = curObjItemId.Value;
                var list = Util.getInts(ids);
                if (list.Count > 0)
                {
                    var recs = new Records(t.ID, list);
                    setting = new getData_setting(GettingDataWay.Indexes, recs);
                    setting.SortSetting = sorting;
                    setting.Description = t.Name;
                    Data.CacheObjIndexes(recs.ToIndexes(), setting);
                }
                else
                    throw new Exception("请至少选择一条记录！");
            }
            else
            {
                if (args == "_Today")
                {
                    Filter filter = new Filter();
                    filter.TempletID = t.ID;
                    FilterCondition limitDateFC = new FilterCondition();
                    limitDateFC.FieldName = ui.AttrName(BaseAttribute.LastModified);
                    limitDateFC.Operator = CondOperator.大于;
                    // Midnight minus one second, so "greater than" includes records changed at
                    // exactly midnight.
                    limitDateFC.Value1 = new DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day).AddSeconds(-1).ToString();
                    filter.Filters.Add(limitDateFC);
                    setting = new getData_setting(GettingDataWay.Filter, filter);
                    setting.SortSetting = sorting;
                    setting.Description = "今天更新的《" + t.Name + "》";
                }
                else if (args == "_Last")
                {
                    setting = new getData_setting(GettingDataWay.Templet, t.ID);
                    setting.SortSetting = new SortSetting(SortAccording.ID, "ID", SortDirection.Descending);
                    setting.Description = "最近添加的《" + t.Name + "》";
                }
                else if (args == "_All")
                {
                    setting = new getData_setting(GettingDataWay.Templet, t.ID);
                    setting.SortSetting = sorting;
                    setting.Description = t.Name;
                }
                else if (args == "_My")
                {
                    Filter filter = new Filter();
                    filter.TempletID = t.ID;
                    FilterCondition limitDateFC = new FilterCondition();
                    limitDateFC.FieldName = ui.AttrName(BaseAttribute.Builder);
                    limitDateFC.Operator = CondOperator.等于;
                    limitDateFC.Value1 = Util.getUserName();
                    filter.Filters.Add(limitDateFC);
                    setting = new getData_setting(GettingDataWay.Filter, filter);
                    setting.SortSetting = sorting;
                    setting.Description = "我添加的《" + t.Name + "》";
                }
                else
                {
                    clientSelector = "#navbox";
                    setting = new getData_setting(GettingDataWay.Templet, t.ID);
                    if (Util.Have(t.Filters))
                    {
                        setting.Filters = new List<Filter>();
                        foreach (string id in args.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
                        {
                            string name = Util.DecodeBase64(id);
                            Filter filter = t.Filters.Find(x => x.Name == name);
                            if (filter == null) throw new Exception("未找到过滤器\"" + name + "\"！");
                            setting.Filters.Add(filter);
                        }
                    }
                    setting.SortSetting = sorting;
                    setting.Description = t.Name;
                }
            }
            ConsiderLimit(setting);
            setting.PageSize = pageSize;
            setting.PageIndex = 0;
            Items["UpdateFooter"] = true;
            // Users who cannot change layouts are switched to the default layout for them; the
            // column state is dropped so the layout's own order applies.
            if (tp.MainPower != OperatePower.All && !ts.LayoutChangable)
            {
                //非管理人员不能更改版式时 直接按照当前的默认版式浏览
                var cy = ui.GetDefaultLayout(ts.DefaultLayoutRules, ts.DefaultLayout);
                TableLayout tl = ts.GetLayout(cy);
                if (tl != null && ViewState["curLayoutName"] as string != cy)
                {
                    ViewState["curLayoutName"] = cy;
                    ViewState["ColsStatus"] = null;
                    BindColNames(tl, getFields(true));
                    AddGridViewCols();
                }
            }
            ToPage(null, null);
            if (IsPostBack) ScriptManager.RegisterStartupScript(this, GetType(), "getterChanged", "removeActives('" + clientSelector + "');", true);
        }

        /// <summary>
        /// Fills the column chooser from the layout: "No." first, then the fields, then base
        /// attributes, each ticked unless the layout hides it.
        /// </summary>
        private void BindColNames(TableLayout curLayout, List<Field> fields)
        {
            fs.Items.Clear();
            ListItem li = new ListItem("No.", "No.");
            li.Selected = !curLayout.HiddenCols.Contains("No.");
            li.Attributes["title"] = "序号";
            fs.Items.Add(li);
            foreach (Field f in fields)
            {
                li = new ListItem(f.Name, f.FieldName);
                li.Selected = !curLayout.HiddenCols.Contains(li.Value);
                fs.Items.Add(li);
            }
            foreach (BaseAttribute attr in ui.BaseAttributes)
            {
                li = new ListItem(Fields.getBaseAttrName(attr).Trim(new char[] { '[', ']' }), ui.AttrName(attr));
                li.Selected = !curLayout.HiddenCols.Contains(li.Value);
                fs.Items.Add(li);
            }
            if (IsPostBack) p.Update();
        }

        /// <summary>
        /// Turns the ticked quick-filter rows into one filter joined by And; each condition records
        /// its row position (1-based) in CondIndex.
        /// </summary>
        private Filter BuildFilter()
        {
            Filter filter = new Filter();
            filter.TempletID = t.ID;
            int lis = ulFilter.Controls.Count;
            for (int i = 0; i < lis; i++)
            {
                var li = ulFilter.Controls[i];
                if (li is HtmlGenericControl)
                {
                    var cb = li.Controls[0];
                    if (cb is CheckBox && ((CheckBox)cb).Checked)
                    {
                        FilterCondition condition = getFilterCondition(li);
                        condition.CondIndex = Convert.ToByte(i + 1);
                        filter.Filters.Add(condition);
                        if (i < lis - 1) filter.LogicOperators.Add(LogicOperator.And);
                    }
                }
            }
            return filter;
        }

        /// <summary>
        /// Reads one quick-filter row into a condition. The first control is the checkbox "cb_" +
        /// key; removing the prefix gives a field id or an attribute name.
        /// </summary>
        private FilterCondition getFilterCondition(Control li)
        {
            var controlId = li.Controls[0].ID.Substring(3);
            Field field;
            if (int.TryParse(controlId, out int fid))
                field = Fields.getFieldById(fid);
            else field = Fields.getField(t.ID, controlId);
            if (field == null) throw new Exception("条件涉及的字段已被删除！");
            DbType type = Fields.getDbtype(field);
            FilterCondition fc = new FilterCondition();
            fc.FieldName = field.FieldName;
            fc.DataType = Fields.getDataType(field);
            switch (type)
            {
                case DbType.DateTime:
                case DbType.Decimal:
                    TextBox value1 = (TextBox)li.FindControl("tb1_" + controlId);
                    TextBox value2 = (TextBox)li.FindControl("tb2_" + controlId);
                    fc.Value1 = value1.Text.Trim();
                    fc.Value2 = value2.Text.Trim();
                    // Two empty range ends become "equals empty"; otherwise between.
                    if (fc.Value1 == "" && fc.Value2 == "") fc.Operator = CondOperator.等于;
                    else fc.Operator = CondOperator.介于;
                    break;
                case DbType.Boolean:
                    fc.Operator = CondOperator.等于;
                    var rbl = (RadioButtonList)li.FindControl("rbl_" + controlId);
                    fc.BoolValue = Boolean.Parse(rbl.SelectedValue);
                    break;
                default:
                    switch (Fields.getDataType(field))
                    {
                        case DataType.SingleList:
                            fc.Operator = CondOperator.等于;
                            var ddl = (DropDownList)li.FindControl("ddl_" + controlId);
                            fc.Value1 = ddl.SelectedValue;
                            break;
                        case DataType.MultipleList:
                            ddl = (DropDownList)li.FindControl("ddl_" + controlId);
                            fc.Value1 = ddl.SelectedValue;
                            // Empty choices or text search for equal-empty; other values search
                            // with contains.
                            if (string.IsNullOrEmpty(fc.Value1)) fc.Operator = CondOperator.等于;
                            else fc.Operator = CondOperator.包含;
                            break;
                        default:
                            TextBox value = (TextBox)li.FindControl("tb_" + controlId);
                            fc.Value1 = value.Text.Trim();
                            if (fc.Value1 == "") fc.Operator = CondOperator.等于;
                            else fc.Operator = CondOperator.包含;
                            break;
                    }
                    break;
            }
            return fc;
        }

        /// <summary>
        /// Opens the conditional-format box: fills the five column lists once, clears every slot,
        /// then loads up to five stored formats. Their conditions are kept in Session
        /// "fmtCond1"–"fmtCond5", which SaveCondFmt reads back.
        /// </summary>
        protected void ShowCondFmt(object sender, EventArgs e)
        {
            if (ddlFmt1.Items.Count == 0)
            {
                var cbs = new CheckBox[]{ cbFmt1, cbFmt2, cbFmt3, cbFmt4, cbFmt5};
                for (var i = 0; i < cbs.Length; i++)
                {
                    var cb = cbs[i];
                    cb.Attributes["onclick"] = "setStatus();";
                }
                List<Field> list = Fields.getFields(t.ID, true, false);
                var ddls = new DropDownList[]{ ddlFmt1, ddlFmt2, ddlFmt3, ddlFmt4, ddlFmt5 };
                for (var i = 0; i < ddls.Length; i++)
                {
                    var ddl = ddls[i];
                    ddl.DataSource = list;
                    ddl.DataTextField = "Name";
                    ddl.DataTextFormatString = "列: {0}";
                    ddl.DataValueField = "FieldName";
                    ddl.DataBind();
                    // The empty value "row" formats the whole row; other entries name a column.
                    ddl.Items.Insert(0, new ListItem("行", ""));
                    ddl.SelectedIndex = 0;
                    Util.LimitDdlWidth(ddl, 110);
                }
            }
            var allCbs = new CheckBox[]
            {
                cbFmt1, cbFmt2, cbFmt3, cbFmt4, cbFmt5,
                cbTop1, cbTop2, cbTop3, cbTop4, cbTop5
            };
            for (int i = 0; i < allCbs.Length; i++)
            {
                CheckBox cb = allCbs[i];
                cb.Checked = false;
            }
            var allDdls = new DropDownList[] { ddlFmt1, ddlFmt2, ddlFmt3, ddlFmt4, ddlFmt5 };
            for (int i = 0; i < allDdls.Length; i++)
            {
                var ddl = allDdls[i];
                ddl.SelectedValue = "";
            }
            var allFmtInput = new TextBox[]
            {
                tbColor1, tbColor2, tbColor3, tbColor4, tbColor5,
                tbForeColor1, tbForeColor2, tbForeColor3, tbForeColor4, tbForeColor5
            };
            for (int i = 0; i < allFmtInput.Length; i++)
            {
                var ipt = allFmtInput[i];
                ipt.Text = "";
            }

            var cookieNames = new string[] { "fmtCond1", "fmtCond2", "fmtCond3", "fmtCond4", "fmtCond5"};
            for (int i=0; i < cookieNames.Length; i++)
            {
                var nm = cookieNames[i];
                Session[nm] = null;
            }
            if (t.ViewSetting.CondFormats != null)
            {
                if (t.ViewSetting.CondFormats.Count > 0)
                {
                    var cf = t.ViewSetting.CondFormats[0];
                    cbFmt1.Checked = true;
                    Session["fmtCond1"] = cf.Condition;
                    Util.TrySetListValue(ddlFmt1, cf.FormatRange);
                    tbColor1.Text = cf.BgColor;
                    tbForeColor1.Text = cf.ForeColor;
                    cbTop1.Checked = cf.AtTop;
                }
                if (t.ViewSetting.CondFormats.Count > 1)
                {
                    var cf = t.ViewSetting.CondFormats[1];
                    cbFmt2.Checked = true;
                    Session["fmtCond2"] = cf.Condition;
                    Util.TrySetListValue(ddlFmt2, cf.FormatRange);
                    tbColor2.Text = cf.BgColor;
                    tbForeColor2.Text = cf.ForeColor;
                    cbTop2.Checked = cf.AtTop;
                }
                if (t.ViewSetting.CondFormats.Count > 2)
                {
                    var cf = t.ViewSetting.CondFormats[2];
                    cbFmt3.Checked = true;
                    Session["fmtCond3"] = cf.Condition;
                    Util.TrySetListValue(ddlFmt3, cf.FormatRange);
                    tbColor3.Text = cf.BgColor;
                    tbForeColor3.Text = cf.ForeColor;
                    cbTop3.Checked = cf.AtTop;
                }
                if (t.ViewSetting.CondFormats.Count > 3)
                {
                    var cf = t.ViewSetting.CondFormats[3];
                    cbFmt4.Checked = true;
                    Session["fmtCond4"] = cf.Condition;
                    Util.TrySetListValue(ddlFmt4, cf.FormatRange);
                    tbColor4.Text = cf.BgColor;
                    tbForeColor4.Text = cf.ForeColor;
                    cbTop4.Checked = cf.AtTop;
                }
                if (t.ViewSetting.CondFormats.Count > 4)
                {
                    var cf = t.ViewSetting.CondFormats[4];
                    cbFmt5.Checked = true;
                    Session["fmtCond5"] = cf.Condition;
                    Util.TrySetListValue(ddlFmt5, cf.FormatRange);
                    tbColor5.Text = cf.BgColor;
                    tbForeColor5.Text = cf.ForeColor;
                    cbTop5.Checked = cf.AtTop;
                }
            }
            fmt.Show();
        }

        /// <summary>
        /// Rebuilds the formats from the ticked slots in order and saves the template; a ticked
        /// slot with no colour and no "at top" is rejected.
        /// </summary>
        protected void SaveCondFmt(object sender, EventArgs e)
        {
            t.ViewSetting.CondFormats = new List<CondFormat>();
            CondFormat fmt;
            if (cbFmt1.Checked)
            {
                fmt = new CondFormat();
                fmt.Condition = (Filter)Session["fmtCond1"];
                fmt.FormatRange = ddlFmt1.SelectedValue;
                fmt.BgColor = tbColor1.Text.Trim();
                fmt.ForeColor = tbForeColor1.Text.Trim();
                fmt.AtTop = cbTop1.Checked;
                if (string.IsNullOrEmpty(fmt.BgColor) && string.IsNullOrEmpty(fmt.ForeColor) && !fmt.AtTop)
                    throw new Exception("条件格式一，尚未设置有效的格式！");
                t.ViewSetting.CondFormats.Add(fmt);
            }
            if (cbFmt2.Checked)
            {
                fmt = new CondFormat();
                fmt.Condition = (Filter)Session["fmtCond2"];
                fmt.FormatRange = ddlFmt2.SelectedValue;
                fmt.BgColor = tbColor2.Text.Trim();
                fmt.ForeColor = tbForeColor2.Text.Trim();
                fmt.AtTop = cbTop2.Checked;
                if (string.IsNullOrEmpty(fmt.BgColor) && string.IsNullOrEmpty(fmt.ForeColor) && !fmt.AtTop)
                    throw new Exception("条件格式二，尚未设置有效的格式！");
                t.ViewSetting.CondFormats.Add(fmt);
            }
            if (cbFmt3.Checked)
            {
                fmt = new CondFormat();
                fmt.Condition = (Filter)Session["fmtCond3"];
                fmt.FormatRange = ddlFmt3.SelectedValue;
                fmt.BgColor = tbColor3.Text.Trim();
                fmt.ForeColor = tbForeColor3.Text.Trim();
                fmt.AtTop = cbTop3.Checked;
                if (string.IsNullOrEmpty(fmt.BgColor) && string.IsNullOrEmpty(fmt.ForeColor) && !fmt.AtTop)
                    throw new Exception("条件格式三，尚未设置有效的格式！");
                t.ViewSetting.CondFormats.Add(fmt);
            }
            if (cbFmt4.Checked)
            {
                fmt = new CondFormat();
                fmt.Condition = (Filter)Session["fmtCond4"];
                fmt.FormatRange = ddlFmt4.SelectedValue;
                fmt.BgColor = tbColor4.Text.Trim();
                fmt.ForeColor = tbForeColor4.Text.Trim();
                fmt.AtTop = cbTop4.Checked;
                if (string.IsNullOrEmpty(fmt.BgColor) && string.IsNullOrEmpty(fmt.ForeColor) && !fmt.AtTop)
                    throw new Exception("条件格式四，尚未设置有效的格式！");
                t.ViewSetting.CondFormats.Add(fmt);
            }
            if (cbFmt5.Checked)
            {
                fmt = new CondFormat();
                fmt.Condition = (Filter)Session["fmtCond5"];
                fmt.FormatRange = ddlFmt5.SelectedValue;
                fmt.BgColor = tbColor5.Text.Trim();
                fmt.ForeColor = tbForeColor5.Text.Trim();
                fmt.AtTop = cbTop5.Checked;
                if (string.IsNullOrEmpty(fmt.BgColor) && string.IsNullOrEmpty(fmt.ForeColor) && !fmt.AtTop)
                    throw new Exception("条件格式五，尚未设置有效的格式！");
                t.ViewSetting.CondFormats.Add(fmt);
            }
            Templets.Update(t);
            this.fmt.Hide();
            setting.PageIndex = 0;
            ToPage(btnFirst, null);
        }

        /// <summary>
        /// Batch update of the ticked records or the whole reader. fsUpdate gives the field (0
        /// security level, above 0 a field id, -1 all auto-fill fields); ddlValue gives the source
        /// (0 a typed value, 1 re-run auto-fill, otherwise copy from that field id).
        /// </summary>
        protected void BatchUpdate(object sender, EventArgs e)
        {
            int fieldToUpdate = int.Parse(fsUpdate.SelectedValue);
            int updateValue = int.Parse(ddlValue.SelectedValue);
            object val = null;
            Field f = null;
            string vals;
            object range;
            int dnil;
            if (rbSelected.Checked)
            {
                vals = curObjItemId.Value;
                if (vals.Length == 0) throw new Exception("当前没有选择任何记录！未更新数据。");
                range = vals;
                Items["selected"] = vals;
            }
            else range = setting;//all records found last time.
            if (fieldToUpdate >= 0)
            {
                //必须用if防止fieldToUpdate=-1
                if (fieldToUpdate > 0) f = Fields.getFieldById(fieldToUpdate);
                else if (fieldToUpdate == 0) f = Fields.getField(t.ID, ui.AttrName(BaseAttribute.SecLevel));
                // The security level always takes a typed value; the value is read from the editor
                // control matching the field's type.
                if (updateValue == 0 || fieldToUpdate == 0)
                {
                    switch (f.DataType)
                    {
                        case DataType.Text:
                            string data;
                            if (f.DataType == DataType.Text && f.EnEditor) data = _ck.Text;
                            else data = _tb.Text.Trim();
                            if (f.ContentLen > 0 && data.Length > f.ContentLen)
                                throw new Exception("输入的内容长度超出了字段限制（" + f.ContentLen + "）！");
                            else if (f.DataType == DataType.Text)
                                if (!Comm.IsMatchRule(data, f.Regex, f.DataType))
                                    throw new Exception(f.Name + "字段的输入不符合规范！");
                            val = Util.ReplaceUnprintableChars(data);//防止Html出现问题
                            break;
                        case DataType.Numeric:
                            data = _tb.Text.Trim();
                            if (data != "")
                            {
                                if (!Comm.IsMatchRule(data, f.Regex, f.DataType))
                                    throw new Exception("输入的数值超出了允许的范围！");
                                try
                                {
                                    val = decimal.Parse(data);
                                }
                                catch (Exception) { throw new Exception("输入无效！"); }
                            }
                            break;
                        case DataType.DateTime:
                            if (!string.IsNullOrEmpty(_tb.Text))
                            {
                                if (!Util.TryParseDateTime(_tb.Text, out DateTime dt))
                                    throw new Exception("输入无效！");
                                val = dt;
                            }
                            break;
                        case DataType.SingleList:
                            // Single choice uses the dropdown for more than 5 options, otherwise
                            // the radio list.
                            if (f.Options.Count > 5) val = _ddl.SelectedValue;
                            else val = _rbl.SelectedValue;
                            break;
                        case DataType.MultipleList:
                            // Multi-choice is stored as "|a|b|"; no choice is stored as "".
                            data = "|";
                            foreach (ListItem li in _cbl.Items)
                                if (li.Selected) data = data + li.Value + "|";
                            if (data == "|") data = "";//多项选择框未做选择时，默认赋空
                            val = data;
                            break;
                        case DataType.YesNo:
                            val = _cb.Checked;
                            break;
                        case DataType.Photo:
                        case DataType.File:
                            val = Request.Form[postEventArgumentID];
                            break;
                        case DataType.HyperLink:
                            string text = _tbText.Text.Trim();
                            string url = _tbUrl.Text.Trim();
                            text = Util.ReplaceUnprintableChars(text);
                            if (text == "" && url == "") val = "";
                            else if (url == "") throw new Exception("必须输入链接地址！");
                            else val = url + "|" + text;
                            break;
                        case DataType.SpecialText:
                            data = _tb.Text.Trim();
                            ui.ValidateSpecialText(data, (SpecialTexts)f.Argument, f.Name, f.AllowNull);
                            val = data;
                            break;
                        case DataType.Attribute:
                            val = byte.Parse(_ddl.SelectedValue);
                            break;
                        case DataType.Variable:
                            data = _tb.Text.Trim();
                            if (string.IsNullOrEmpty(data)) throw new Exception("该字段必须输入一个值！");
                            VarSetting vs = (VarSetting)f.Argument;
                            switch (vs.VariableType)
                            {
                                case Variable.UserName:
                                    if (Users.getUserInfo(data, false).ID <= 0) throw new Exception("\"" + data + "\"不是一个有效的用户名！");
                                    break;
                                case Variable.UserRealName:
                                    if (Users.getUserInfo(data, true).ID <= 0) throw new Exception("\"" + data + "\"不是一个有效的用户名或用户实名！");
                                    break;
                                case Variable.UserIP:
                                    if (!Util.RegexValidate(Util.ValidateType.IP, data)) throw new Exception("\"" + data + "\"不是一个有效的IP地址！");
                                    break;
                                case Variable.Now:
                                    if (!Util.IsDateTime(data)) throw new Exception("\"" + data + "\"不是一个有效的日期时间值！");
                                    break;
                            }
                            val = data;
                            break;
                        case DataType.Signature:
                            string imgdata = Request.Form[postEventArgumentID];
                            if (!string.IsNullOrEmpty(imgdata))
                                val = new Signature(imgdata, ui.My.UserInfo.UserName, Util.GetClientIP(), DateTime.Now).ToStoreFormat();
                            break;
                        default:
                            throw new Exception("意外的数据类型！");
                    }
                    if (!f.AllowNull && Util.IsNullOrEmpty(val))
                        throw new Exception("字段“" + f.Name + "”必须输入！");
                    dnil = Data.BatchUpdate(f, val, range, subOfFlow);
                    // After an update, files named in the value move from Temp to storage, as in
                    // ProcessFiles.
                    if (dnil > 0 && f.IsFilePhoto && !Util.IsNullOrEmpty(val))
                        //不用根据类型来进行操作，因为那样的话需要构造代表文件信息类用于字符串转换
                        foreach (var u in ((string)val).Split('|'))
                        {
                            var vs = u.Split('#');
                            if (vs.Length == 2 && vs[1] == Path.GetFileName(vs[1].Replace('\\', '/')))
                            {
                                var fi = new FileInfo(Sys.AppPath + "Temp\\" + vs[1]);
                                if (fi.Exists) fi.MoveTo(Sys.AppPath + (f.DataType == DataType.Photo ? "UploadPicts\\" : "UploadFiles\\")
                                    + Sys.DatabaseType + "\\" + vs[1]);
                            }
                        }
                }
                else if (updateValue == 1) dnil = Data.ReAutoFill(f, range);
                else dnil = Data.BatchUpdate(f, Fields.getFieldById(updateValue), range, subOfFlow);
                vals = dnil > 0 ? "成功更新" + dnil + "条记录！" : "因权限不够或数据保护等原因，未更新任何记录。";
            }
            else
            {
                // The auto-fill choice re-runs every auto-fill field collected by InitBatchEdit.
                List<int> refills = ViewState["ReFill"] as List<int>;
                if (refills == null) throw new Exception("当前没有可更新的自动填充字段！");
                dnil = Data.ReAutoFill(t.ID, refills, range, out string flag);
                vals = dnil > 0 ? "成功更新" + dnil + "条记录的" + flag + "！" : "执行完毕，未更新任何记录。";
            }
            if (dnil > 0) Items["UpdateFooter"] = true;
            Data.UpdateCache();
            showObjItems();
            string script = "ShowMsgPop('" + vals + "');";
            // A rich-text field's editor is recreated after the panel refresh.
            if (f != null && f.EnEditor) script += "MakeEditor('#" + _ck.ClientID + "', 'Min', 112, false, false);";
            ScriptManager.RegisterStartupScript(upBu, GetType(), "batchUpdated", script, true);
        }

        /// <summary>
        /// Sends mail to the distinct addresses in the chosen field; content with field codes is
        /// sent per record by Reminds. The outcome is reported by throwing an exception that
        /// carries the message.
        /// </summary>
        protected void SendMail(object sender, EventArgs e)
        {
            string subject = tbSubject.Text.Trim(),
                content = Request.Form[postEventArgumentID];
            if (subject == "" || content == "")
                throw new Exception("必须输入邮件主题和内容！");
            var tid = t.ID;
            var field = Fields.getField(tid, ddlMailFields.SelectedValue);
            getData_setting reader = setting;
            if (rbSelected.Checked)
            {
                var ids = curObjItemId.Value;
                List<int> id = Util.getInts(ids);
                if (id.Count == 0) throw new Exception("当前没有选择任何记录！");
                reader = new getData_setting(GettingDataWay.Indexes, new Records(tid, id), setting.SortSetting, true, int.MaxValue);
            }
            MembershipUser curUser = Membership.GetUser();
            var cemail = curUser == null ? null : curUser.Email;
            if (Regs.HasFieldCode.IsMatch(content))
            {
                //内容含字段代码时 逐条生成后发送
                Reminds.Send(t, reader, content, subject, cemail, ui.My.UserInfo,
                    NotifyWay.Email, field);
                throw new Exception("已提交发送！");
            }
            var recipients = Data.getDistinctValues(field, reader);
            //根据收件人数量来确定是立即发送还是进入发送队列
            string username = ui.My.UserInfo.UserName;
            string msg;
            try
            {
                // More than 9 recipients are queued and the user is told when sending finishes; up
                // to 9 are sent at once.
                if (recipients.Count > 9)
                {
                    MailTask.AsynSend(recipients, content, subject, username, false, cemail, NotifyWay.EmailAndLetter);
                    msg = "邮件已进入发送队列，发送完成后你会得到消息通知。";
                }
                else
                {
                    var mt = new MailTask(recipients, content, subject, username, cemail, false, false);
                    msg = mt.SendMail(out _);
                }
            }
            catch (Exception err)
            {
                msg = err.Message;
            }
            throw new Exception(msg);
        }

        /// <summary>
        /// Sends SMS to the chosen mobile field; content with field codes goes to a background
        /// task. Numbers are sent in groups and the outcome, success or failure, is reported by
        /// throwing.
        /// </summary>
        protected void SendSms(object sender, EventArgs e)
        {
            if (!(Sys.SmsSetting.Enabled && ui.My.RolePower.SmsPower.AllowSend && ui.My.RolePower.SmsPower.AllowBatchSend))
                throw new Exception("没有权限！");
            var content = tbSms.Text.Trim();
            if (content == "")
                throw new Exception("请输入短信内容！");
            if (content.Length > 500)
                throw new Exception("短信内容不能超过500字！");
            var tid = t.ID;
            var field = Fields.getField(tid, ddlMobFields.SelectedValue);
            getData_setting reader = setting;
            if (rbSelected.Checked)
            {
                var ids = curObjItemId.Value;
                List<int> id = Util.getInts(ids);
                if (id.Count == 0) throw new Exception("当前没有选择任何记录！");
                reader = new getData_setting(GettingDataWay.Indexes, new Records(tid, id), setting.SortSetting, true, int.MaxValue);
            }
            if (Regs.HasFieldCode.IsMatch(content))
            {
                //后台任务发送
                Reminds.Send(t, reader, content, null, null, ui.My.UserInfo,
                    NotifyWay.Sms, field);
                throw new Exception("已提交发送！");
            }
            // Each entry from Data.getMobileNumbers holds up to 2 numbers; done grows by 2 per
            // group, so after a failure the message reports numbers sent and mnil − done left.
            var count = 2;//每次提交发送多少个号码
            var done = 0;//发送的个数
            var mobnums = Data.getMobileNumbers(field, reader, count, out int mnil);
            if (mobnums.Count == 0 || mnil == 0)
                throw new Exception("指定的范围内没有有效的“" + field.Name + "”可用于发送短信！");
            var sms = new SmsTask(mobnums[0], content, Util.getUserName());
            foreach (string mob in mobnums)
            {
                sms.Numbers = mob;
                if (sms.SendSms(out string msg))
                    done += count;
                else throw new Exception("发送出错：" + msg + (done > 0 ? "。已成功提交发送" + done + "个号码，余下" + (mnil - done) + "个号码未发送。" : ""));
            }
            throw new Exception("已成功提交（共" + mnil + "个号码）！");
        }

        /// <summary>
        /// Saves the current reader as a shortcut named by the postback argument.
        /// </summary>
        protected void SaveasSc(object sender, EventArgs e)
        {
            string name = Request.Form[postEventArgumentID];
            Shortcut sc = new Shortcut(name, setting);
            ui.AddShortcut(sc);
            ScriptManager.RegisterStartupScript(this, GetType(), "scadded", "shortcutAdded();", true);
        }

        /// <summary>
        /// 生成版式菜单
        /// </summary>
        private string getLayoutsMenuHtml()
        {
            // Links copy the current query string except layout, v and tid, with a fresh random
            // "v" so each layout link starts its own page state; the layout name goes last.
            string url = "table.aspx?v=" + Util.RanCode(3);
            string[] filters = new string[] { "layout", "v", "tid" };
            var query = Request.QueryString;
            foreach (string key in query.Keys)
                if (!filters.Contains(key, StringComparer.OrdinalIgnoreCase))
                    url += "&" + HttpUtility.UrlEncode(key) + "=" + HttpUtility.UrlEncode(query[key]);
            url += "&layout=";
            var sb = new StringBuilder();
            string curLayoutName = ViewState["curLayoutName"] as string;
            // Full-power users get save, save-as and manage; save appears only when a named layout
            // is current.
            if (tp.MainPower == OperatePower.All)
            {
                if (!string.IsNullOrEmpty(curLayoutName))
                    sb.Append("<a href=\"#\" onclick=\"return toSave();\" title=\"保存当前版式\">保存");
                sb.Append("<a href=\"#\" onclick=\"return saveLayout();\" class=\"saveas\" title=\"将当前版式命名保存\">保存为…</a><div></div>");
                sb.Append("<a class=\"manage\" href=\"#\" onclick=\"return manageLayout();\">版式管理</a>");
            }
            if (ts.Layouts != null && ts.Layouts.Count > 0)
            {
                if (tp.MainPower == OperatePower.All)
                    sb.AppendLine("<div></div>");
                foreach (var l in ts.Layouts)
                {
                    sb.Append("<a href=\"" + url + HttpUtility.UrlEncode(l.Name) + "\"");
                    if (l.Name == curLayoutName) sb.Append(" class=\"curItem\" disabled=\"disabled\"");
                    sb.Append(">" + Util.ToHtml(l.Name) + "</a>");
                }
            }
            if (sb.Length > 0) sb.AppendLine("<div></div>");
            if (string.IsNullOrEmpty(curLayoutName))
                sb.AppendLine("<a href=\"#\" class=\"curItem\" disabled=\"disabled\">自动版式</a>");
            else sb.AppendLine("<a href=\"" + url + "\">自动版式</a>");
            return sb.ToString();
        }

        /// <summary>
        /// Redraws the layout management table (automatic layout first, then each layout with
        /// default radio, rename and delete) and the rule list, then makes the rows sortable.
        /// </summary>
        protected void BindLayoutsAndRules()
        {
            phLayouts.Controls.Clear();
            StringBuilder sb = new StringBuilder("<tr layoutid=''>" +
                "<td class='left gray' title='系统版式'>自动版式</td>" +
                "<td><input id='l0' type='radio'" + (string.IsNullOrEmpty(ts.DefaultLayout) ? "checked='checked'" : "") + " name='layouts' onclick='setDefault(this);' /></td>" +
                "<td class='gray'>/</td>" +
                "<td class='gray'>/</td></tr>");
            if (ts.Layouts != null)
            {
                foreach (TableLayout l in ts.Layouts)
                    sb.AppendLine("<tr layoutid='" + Util.EncodeBase64(l.Name) + "'>" +
                        "<td class='left'>" + Server.HtmlEncode(l.Name) + "</td>" +
                        "<td><input type='radio'" + (l.Name == ts.DefaultLayout ? "checked='checked'" : "") + " name='layouts' onclick='setDefault(this);' /></td>" +
                        "<td><a href='###' onclick='rename(this);'>更名</a></td>" +
                        "<td onclick='delLayout(this);' title='删除版式' class='del pointer'></td></tr>");
            }
            phLayouts.Controls.Add(new LiteralControl(sb.ToString()));
            BindDefaultRules();
            manage.RegisterScript("SortableLayouts();");
            manage.Update();
        }

        /// <summary>
        /// Lists default-layout rules as "roles and/or device: layout"; rules with neither roles
        /// nor device are skipped.
        /// </summary>
        private void BindDefaultRules()
        {
            List<DefaultLayoutRule> rules = ts.DefaultLayoutRules;
            var sb = new StringBuilder();
            if (rules != null && rules.Count > 0)
            {
                foreach (DefaultLayoutRule dlr in rules)
                {
                    string txt = "<li><a href='#' title='点击编辑' onclick='return editRule(\"" + dlr.ID + "\");'>";
                    if (dlr.Roles != null && dlr.Roles.Length > 0)
                    {
                        txt += "角色\"" + Server.HtmlEncode(Util.TrimStr(Util.ListToString(dlr.Roles, "、", false), 13)) + "\"";
                        if (dlr.ForMobile != null)
                        {
                            txt += dlr.MobOperator == LogicOperator.And ? "，且" : "，或";
                            txt += "使用" + ((bool)dlr.ForMobile ? "移动设备" : "电脑");
                        }
                    }
                    else if (dlr.ForMobile != null) txt += "使用" + ((bool)dlr.ForMobile ? "移动设备" : "电脑");
                    else continue;
                    txt += "：";
                    if (string.IsNullOrEmpty(dlr.DefaultLayout)) txt += "自动版式";
                    else txt += dlr.DefaultLayout;
                    sb.Append(txt + "</a><a href='#' onclick='return delRule(\"" + dlr.ID + "\");' title='删除' class='del'></a></li>");
                }
            }
            olRules.InnerHtml = sb.ToString();
        }

        /// <summary>
        /// Adds or updates a rule (ViewState["RuleID"] empty means new); at most 100 rules, roles
        /// must exist (the anonymous role is allowed), and a role or device must be given.
        /// </summary>
        protected void SaveRule(object sender, EventArgs e)
        {
            if (tp.MainPower != OperatePower.All)
                throw new Exception("没有权限！");
            string id = ViewState["RuleID"] as string;
            bool n = string.IsNullOrEmpty(id);
            if (ts.DefaultLayoutRules == null)
                ts.DefaultLayoutRules = new List<DefaultLayoutRule>();
            else if (n && ts.DefaultLayoutRules.Count >= 100)
                throw new Exception("不允许添加更多的规则！");
            DefaultLayoutRule item;
            if (n) item = new DefaultLayoutRule();
            else
            {
                item = ts.DefaultLayoutRules.Find(x => x.ID == id);
                if (item == null) throw new Exception("找不到正在编辑的规则！");
            }
            if (cbRoles.Checked)
            {
                string s = tbRoles.Text.Trim();
                if (string.IsNullOrEmpty(s))
                    throw new Exception("请指定一个或多个角色！");
                var arr = s.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                foreach (string r in arr)
                    if (r != "匿名用户" && !Roles.RoleExists(r))
                        throw new Exception("角色\"" + r + "\"不存在！");
                item.Roles = arr;
            }
            else item.Roles = null;
            if (cbDevice.Checked) item.ForMobile = ddlDevice.SelectedValue == "Mobile";
            else item.ForMobile = null;
            if (item.ForMobile == null)
                if (item.Roles == null || item.Roles.Length == 0)
                    throw new Exception("请指定角色或/和设备！");
            item.MobOperator = (LogicOperator)Enum.Parse(typeof(LogicOperator), rblOpera.SelectedValue);
            string v = ddlAll.SelectedValue;
            item.DefaultLayout = v;
            if (n) ts.DefaultLayoutRules.Add(item);
            Templets.Update(t);
            BindLayoutsAndRules();
            rule.Hide();
        }

        protected void ToAddRule(object sender, EventArgs e)
        {
            ViewState["RuleID"] = null;
            cbRoles.Checked = false;
            cbDevice.Checked = false;
            tbRoles.Text = "";
            rblOpera.SelectedValue = LogicOperator.Or.ToString();
            ddlDevice.SelectedValue = "Mobile";
            BindLayoutsAndRules();
            rule.Show();
        }

        /// <summary>
        /// Loads a rule into the rule box for editing and remembers its id.
        /// </summary>
        private void ShowRule(List<DefaultLayoutRule> rules, string ruleid)
        {
            ViewState["RuleID"] = ruleid;
            DefaultLayoutRule item = null;
            if (rules != null && rules.Count > 0) item = rules.Find(x => x.ID == ruleid);
            if (item == null) throw new Exception("找不到指定的规则！");
            Util.TrySetListValue(ddlAll, item.DefaultLayout);
            if (item.Roles != null && item.Roles.Length > 0)
            {
                cbRoles.Checked = true;
                tbRoles.Text = Util.ListToString(item.Roles, "、", false);
            }
            else
            {
                cbRoles.Checked = false;
                tbRoles.Text = "";
            }
            if (item.ForMobile != null)
            {
                cbDevice.Checked = true;
                ddlDevice.SelectedValue = (bool)item.ForMobile ? "Mobile" : "PC";
            }
            else
            {
                cbDevice.Checked = false;
                ddlDevice.SelectedValue = "Mobile";
            }
            rblOpera.SelectedValue = item.MobOperator.ToString();
            rule.Show();
        }

        /// <summary>
        /// Deletes a rule by id and redraws the list.
        /// </summary>
        private void DelRule(string ruleid)
        {
            if (ts.DefaultLayoutRules != null)
            {
                ts.DefaultLayoutRules.RemoveAll(item => item.ID == ruleid);
                Templets.Update(t);
            }
            BindLayoutsAndRules();
        }

        /// <summary>
        /// Binds the layout choice for rules, with the automatic layout (empty value) last.
        /// </summary>
        private void BindLayoutList()
        {
            ddlAll.DataSource = ts.Layouts;
            ddlAll.DataTextField = "Name";
            ddlAll.DataValueField = "Name";
            ddlAll.DataBind();
            ddlAll.Items.Add(new ListItem("自动版式", ""));
            if (IsPostBack) rule.Update();
        }

        /// <summary>
        /// Saves the current view into a layout: column order and widths, style, overflow, filter
        /// strip, search layout, hidden columns, page size, footer statistic and thumbnails.
        /// </summary>
        private void SaveLayout(bool isNewStyle, bool showOverflow, string searchLayout, string strName, string strLayout, bool isSaveas)
        {
            string name, frag;
            int salen;
            TableLayout l;
            if (isSaveas)
            {
                name = strName;
                salen = 1;
                while (ts.FindLayout(name) != null) name = strName + (salen++); //保证名称唯一
                l = new TableLayout();
                l.Name = name;
            }
            else
            {
                l = ts.FindLayout(strName);
                if (l == null) throw new Exception("未找到名为“" + strName + "”的版式！");
            }
            l.Fields = makeLayoutDict(strLayout);
            l.TableStyle = isNewStyle ? TableStyle.HorizontalGrid : TableStyle.BothGrid;
            l.ShowOverflow = showOverflow;
            l.ShowFilter = cbf.Checked;
            l.SearchLayout = searchLayout;
            l.HiddenCols = new StringCollection();
            foreach (ListItem li in fs.Items)
                if (!li.Selected) l.HiddenCols.Add(li.Value);
            l.PageSize = int.Parse(ddlPagesize.SelectedValue);
            ComputeFunction? c = null;
            if (stats.SelectedValue != "Field") c = (ComputeFunction)Enum.Parse(typeof(ComputeFunction), stats.SelectedValue);
            l.FooterFunction = c;
            l.ShowThumbs = ShowThumbs() == PhotoDisplay.Link ? false : true;

            frag = "版式保存成功！";
            if (isSaveas)
            {
                if (ts.Layouts == null) ts.Layouts = new List<TableLayout>();
                ts.Layouts.Add(l);
                // The first saved layout becomes the default, and it becomes current if the
                // automatic layout was in use.
                if (ts.Layouts.Count == 1) ts.DefaultLayout = l.Name;
                if (Util.IsNullOrEmpty(ViewState["curLayoutName"]))
                    ViewState["curLayoutName"] = l.Name;//当前为自动版式时 =当前版式
                BindLayoutsAndRules();
                BindLayoutList();
                frag = "已将当前版式保存为“" + l.Name + "”！";
            }
            UpdateLayoutMenu();
            Templets.Update(t);
            ScriptManager.RegisterStartupScript(layouts, GetType(), "LayoutSaved", "ShowMsgPop('" + frag + "');", true);
        }

        /// <summary>
        /// Applies a navigation tree path: "fieldId=value" parts joined by "|", every part combined
        /// with And.
        /// </summary>
        private void dataNav(string keys)
        {
            Filter fl = new Filter(t.ID);
            string[] arr = keys.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            int pos;
            string exp, val;
            Field field;
            Match m;
            foreach (var ss in arr)
            {
                pos = ss.IndexOf("=");
                if (pos >= 1)
                {
                    exp = ss.Substring(0, pos);
                    val = ss.Substring(pos + 1);
                    field = Fields.getFieldById(int.Parse(exp));
                    if (field != null)
                    {
                        // A range value has a separator match; a value that is only the separator
                        // is skipped. Mode "=" gives between; otherwise the range is from ≥ start
                        // to < end.
                        m = Regexes.betweenMode.Match(val);
                        if (m.Success)
                        {
                            if (val == m.Value)
                                continue;//全包含 无效条件
                            if (m.Groups["mode"].Value == "=")
                                fl.Filters.Add(new FilterCondition()
                                {
                                    FieldName = field.FieldName,
                                    Operator = CondOperator.介于,
                                    Value1 = val.Substring(0, m.Index),
                                    Value2 = val.Substring(m.Index + m.Length)
                                });
                            else
                            {
                                fl.Filters.Add(new FilterCondition()
                                {
                                    FieldName = field.FieldName,
                                    Operator = CondOperator.大于等于,
                                    Value1 = val.Substring(0, m.Index)
                                });
                                fl.LogicOperators.Add(LogicOperator.And);
                                fl.Filters.Add(new FilterCondition()
                                {
                                    FieldName = field.FieldName,
                                    Operator = CondOperator.小于,
                                    Value1 = val.Substring(m.Index + m.Length)
                                });
                            }
                        }
                        else
                            fl.Filters.Add(new FilterCondition()
                            {
                                FieldName = field.FieldName,
                                Operator = field.DataType == DataType.MultipleList ? CondOperator.包含 : CondOperator.等于,
                                Value1 = val
                            });
                        fl.LogicOperators.Add(LogicOperator.And);
                    }
                }
            }
            var reader = new getData_setting(GettingDataWay.Filter, fl);
            reader.Description = t.Name;
            reader.SortSetting = setting.SortSetting;
            reader.PageSize = setting.PageSize;
            setting = reader;
            Items["UpdateFooter"] = true;
            ToPage(null, null);
            ScriptManager.RegisterStartupScript(this, GetType(), "dataNaved", "removeActives();", true);
        }

        /// <summary>
        /// Runs layout commands posted as "command_value"; a leading "_" flags overflow for saves.
        /// </summary>
        protected void OperaLayout(object sender, EventArgs e)
        {
            string postValue = Request.Form[postEventArgumentID];
            bool sub = postValue.StartsWith("_");
            if (sub) postValue = postValue.TrimStart(new char[] { '_' });
            var sp = postValue.Split(new char[] { '_' }, 2);
            string argCommand = sp[0], argValue = sp.Length > 1 ? sp[1] : "";
            switch (argCommand)
            {
                case "orderChanged":
                case "widthChanged":
                    bool orderChanged = argCommand == "orderChanged";
                    ViewState["ColsStatus"] = argValue;
                    Items["UpdateFooter"] = true;
                    if (orderChanged && Session["FieldsCache"] != null)
                    {
                        var fields = (List<Field>)Session["FieldsCache"];
                        Fields.SortTableFields(fields, makeLayoutDict(argValue));//依据格式排序
                    }
                    AddGridViewCols();
                    break;
                case "dataNav":
                    dataNav(argValue);
                    break;
                case "switchThumb":
                    ViewState["ShowThumbs"] = ShowThumbs() == PhotoDisplay.Photo ? false : true;
                    Items["UpdateFooter"] = true;
                    showObjItems();
                    UpdatePagerBar(null, null);
                    ScriptManager.RegisterStartupScript(this, GetType(), "scroll", "scrollToTop();", true);
                    break;
                case "saveAsLayout":
                case "saveAsHrLayout":
                    if (tp.MainPower != OperatePower.All) throw new Exception("没有权限！");
                    {
                        bool isNewStyle = argCommand == "saveAsHrLayout";
                        // Save-as value is "name}columns", split at the last "}".
                        int pos = argValue.LastIndexOf("}");
                        if (pos > 0)
                        {
                            string name = argValue.Substring(0, pos);
                            string frag = argValue.Substring(pos + 1);
                            ViewState["curLayoutName"] = null;
                            SaveLayout(isNewStyle, sub, sls.SelectedValue, name, frag, true);
                        }
                        else
                            throw new Exception("请输入版式名称！");
                    }
                    break;
                case "saveCurHrLayout":
                case "saveCurLayout":
                    if (tp.MainPower != OperatePower.All) throw new Exception("没有权限！");
                    {
                        bool isNewStyle = argCommand == "saveCurHrLayout";
                        int pos = argValue.IndexOf("}");
                        if (pos >= 0)
                        {
                            string name = ViewState["curLayoutName"] as string;
                            string frag = argValue.Substring(pos + 1);
                            if (string.IsNullOrEmpty(name))
                                throw new Exception("意外错误：未找到当前版式名称！");
                            SaveLayout(isNewStyle, sub, sls.SelectedValue, name, frag, false);
                        }
                        else
                            throw new Exception("参数错误！");
                    }
                    break;
                case "default":
                    if (tp.MainPower != OperatePower.All) throw new Exception("没有权限！");
                    {
                        argValue = Util.DecodeBase64(argValue);
                        ts.DefaultLayout = argValue;
                        Templets.Update(t);
                        manage.RegisterScript("ShowMsgPop('默认版式设置成功！');");
                    }
                    break;
                case "editRule":
                    ShowRule(ts.DefaultLayoutRules, argValue);
                    break;
                case "delRule":
                    if (tp.MainPower != OperatePower.All) throw new Exception("没有权限！");
                    DelRule(argValue);
                    break;
                case "manage":
                    BindLayoutsAndRules();
                    cbDisChange.Checked = !ts.LayoutChangable;
                    manage.Show();
                    break;
                case "SwitchChange":
                    if (tp.MainPower != OperatePower.All) throw new Exception("没有权限！");
                    // The checkbox means "forbid changes", so its inverse is stored.
                    bool v = !cbDisChange.Checked;//原来是允许更改 现在存储变为了 是否禁止改变
                    if (v != ts.LayoutChangable)
                    {
                        ts.LayoutChangable = v;
                        Templets.Update(t);
                        manage.RegisterScript("ShowMsgPop('选项更改已保存！');");
                    }
                    break;
                case "delete":
                    if (tp.MainPower != OperatePower.All) throw new Exception("没有权限！");
                    //按名称删除版式 并移除以该版式为默认的规则
                    argValue = Util.DecodeBase64(argValue);
                    TableLayout last = ts.FindLayout(argValue);
                    if (last != null)
                    {
                        ts.Layouts.Remove(last);
                        // Deleting the default layout makes the first remaining one default, or
                        // automatic when none remain; rules that used it are removed.
                        if (ts.DefaultLayout == argValue)
                            if (ts.Layouts.Count > 0) ts.DefaultLayout = ts.Layouts[0].Name;
                            else ts.DefaultLayout = "";
                        if (ts.DefaultLayoutRules != null)
                            ts.DefaultLayoutRules.RemoveAll(item => item.DefaultLayout == argValue);
                        Templets.Update(t);
                        BindLayoutsAndRules();
                        UpdateLayoutMenu();
                        BindLayoutList();
                        Users.OperaLog("删除《" + t.Name + "》的表单版式“" + argValue + "”");
                    }
                    manage.RegisterScript("ShowMsgPop('已删除版式“" + argValue + "”！');");
                    break;
                case "reloadPage":
                case "reloadFirstPage":
                    if (stats.SelectedValue != "Field") Items["UpdateFooter"] = true;
                    ToPage(argCommand == "reloadFirstPage" ? btnFirst : null, null);
                    break;
                case "Sort":
                    if (tp.MainPower != OperatePower.All) throw new Exception("没有权限！");
                    string[] ids = argValue.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                    List<string> sortid = new List<string>();
                    foreach (string id in ids) sortid.Add(Util.DecodeBase64(id));
                    // Layouts sort by their position in the posted name list; names missing from
                    // it sort first.
                    ts.Layouts.Sort(delegate (TableLayout x, TableLayout y)
                    {
                        return sortid.IndexOf(x.Name).CompareTo(sortid.IndexOf(y.Name));
                    });
                    Templets.Update(t);
                    break;
                case "hideCol":
                    ListItem li = fs.Items.FindByValue(argValue);
                    if (li == null) return;
                    li.Selected = false;
                    colsChanged(null, null);
                    break;
                // Any other command is a rename: the command is the base64 new name and the value
                // the base64 old name; the default, rules and current name follow the rename.
                default:
                    if (tp.MainPower != OperatePower.All) throw new Exception("没有权限！");
                    argValue = Util.DecodeBase64(argValue);
                    string newName = Util.DecodeBase64(argCommand);
                    TableLayout old = ts.FindLayout(newName);
                    if (old != null) throw new Exception("该版式名称已被使用！");
                    else
                    {
                        TableLayout tl = ts.FindLayout(argValue);
                        if (tl != null)
                        {
                            tl.Name = newName;
                            if (ts.DefaultLayout == argValue) ts.DefaultLayout = newName;
                            if (ts.DefaultLayoutRules != null)
                                foreach (DefaultLayoutRule rule in ts.DefaultLayoutRules)
                                    if (rule.DefaultLayout == argValue) rule.DefaultLayout = newName;
                            Templets.Update(t);
                            if (ViewState["curLayoutName"] as string == argValue) ViewState["curLayoutName"] = newName;
                            BindLayoutsAndRules();
                            UpdateLayoutMenu();
                            BindLayoutList();
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// Runs a custom operation or templated export; the argument is "id_target" where target is
        /// "Current" or ticked ids.
        /// </summary>
        protected void DoOpera(object sender, EventArgs e)
        {
            var args = Request.Form[postEventArgumentID];
            var ids = args.Split(new char[] { '_' }, StringSplitOptions.RemoveEmptyEntries);
            if (ids.Length != 2) throw new Exception("参数错误！");
            var opid = ids[0];
            var target = ids[1];
            if (opid.StartsWith("export:"))
            {
                //导出
                var name = Util.TrimStart(opid, "export:");
                var dt = t.FindDocTemplate(name);
                getData_setting reader = setting;
                if (target != "Current")
                {
                    List<int> indexes = Util.getInts(target);
                    if (indexes.Count == 0) throw new Exception("当前没有选择任何记录！");
                    reader = new getData_setting(GettingDataWay.Indexes, new Records(t.ID, indexes), setting.SortSetting, true, int.MaxValue);
                }
                var file = ExcelHelper.TemplatedExport(dt, t, reader);
                ScriptManager.RegisterStartupScript(this, GetType(), Util.RanCode(4), "down('" + file.Name + "',null,'TempData');", true);
                return;
            }

            Operation o = null;
            if (t.Operations != null) o = t.Operations.Find(x => x.ID == opid);
            if (o == null) throw new Exception("错误：该自定义操作已不存在！");
            if (!Users.InRoles(o.Roles, ui.My.Roles)) throw new Exception("没有权限！");
            object range = target;
            if (target == "Current") range = setting;//no change
            var dnil = Data.BatchOpera(t, o, range);
            var msg = dnil > 0 ? "成功操作" + dnil + "条记录！" : "没有操作任何记录！";
            if (dnil > 0) Items["UpdateFooter"] = true;
            Data.UpdateCache();
            showObjItems();
            UpdatePagerBar(sender, null);
            ScriptManager.RegisterStartupScript(upObjs, GetType(), "Oprated", "ShowMsgPop('" + msg + "');HideDialog('batch_popup');"
                + "if(window.operated)operated(" + t.ID + ",'" + o.ID + "'," + dnil + ");", true);
        }

        /// <summary>
        /// Runs a carryover on the ticked records, inline ids ("id:ids"), or the current reader; a
        /// trailing "_" reloads the page after. A condition is added to a clone so the grid's
        /// reader stays unchanged.
        /// </summary>
        public void DoCarryover(object sender, EventArgs e)
        {
            var coid = Request.Form[postEventArgumentID];
            bool selectedOnly = coid.EndsWith("_");
            if (selectedOnly) coid = coid.TrimEnd('_');
            getData_setting reader = setting;
            if (coid.Contains(":"))
            {
                var temp = coid.Split(':');
                coid = temp[0];
                var recno = temp[1];
                var idlist = Util.getInts(recno);
                if (idlist.Count == 0) throw new Exception("当前未选择任何记录！");
                reader = new getData_setting(GettingDataWay.Indexes, new Records(t.ID, idlist), setting.SortSetting, true, int.MaxValue);
            }
            else if (rbSelected.Checked)
            {
                var ids = curObjItemId.Value;
                List<int> id = Util.getInts(ids);
                if (id.Count == 0) throw new Exception("当前未选择任何记录！");
                reader = new getData_setting(GettingDataWay.Indexes, new Records(t.ID, id), setting.SortSetting, true, int.MaxValue);
            }
            //else 按当前设定的条件结转
            var co = t.Carryovers.Find(c => c.ID == coid);
            if (co == null) throw new Exception("未找到该结转设置，可能已被删除！");
            if (co.Condition != null)
            {
                if (reader == setting) reader = Util.FullClone(setting);
                if (reader.Filters == null) reader.Filters = new List<Filter>();
                reader.Filters.Add(co.Condition);
            }
            string msg = Data.Carryover(t, co, reader, ui.My.UserInfo.UserName);
            if (!string.IsNullOrEmpty(msg))
            {
                if (co.DelSource)
                {
                    if (stats.SelectedValue != "Field") Items["UpdateFooter"] = true;
                    ToPage(null, null);
                    selectedOnly = false;
                }
            }
            else msg = "未处理任何记录！";
            batch.RegisterScript("ShowMsgPop('" + msg + "');"
                + (selectedOnly ? "reloadPage();" : ""));
            batch.Hide();
        }

        protected void btnArea_PreRender(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(btnArea, GetType(), "btnsInit", "initBtns();", true);
        }

        [WebMethod]
        public static string getDataTree(int tid, string reportName)
        {
            try
            {
                Templet t = Templets.getTempletById(tid);
                if (t == null) return "模板不存在";
                var report = t.ViewSetting.ReportSetting.FindReport(reportName);
                if (report == null) return "未找到报表\"" + reportName + "\"";
                var filterName = t.ViewSetting.TableSetting.NavFilter;
                getData_setting reader;
                if (string.IsNullOrEmpty(filterName)) reader = new getData_setting(GettingDataWay.Templet, tid);
                else reader = new getData_setting(GettingDataWay.Filter, t.Filters.Find(x => x.Name == filterName));
                report = Util.FullClone(report);
                report.ShowDetail = false;
                report.ShowCount = false;
                report.FieldLayouts = null;
                report.ViewFields = new StringCollection();
                var gbs = new List<Field>();
                foreach (var g in report.Groups)
                {
                    var f = Fields.getUnionField(tid, g.GroupBy);
                    if (f == null) return "设置已失效";
                    gbs.Add(f);
                    report.ViewFields.Add(g.OrderBy);
                }
                ReportData rd = Analysis.BuildReport(report, new DataIndexCache(reader));
                var items = rd.ReportItems;
                if (items == null || items.Count == 0) return "无数据";
                var ns = getTreeNodes(items, 0, gbs, "");
                return Jil.JSON.Serialize(ns, Jil.Options.ExcludeNulls);
            }
            catch (Exception ex)
            {
                if (ex.Message.StartsWith("分组项过多")) return "分组项过多，已取消加载…";
                else return ex.Message;
            }
        }

        /// <summary>
        /// Converts report groups to tree nodes; each url extends the parent's path with
        /// "fieldId=value". Range groups are written "start{=}end" for the last range and
        /// "start{-}end" otherwise.
        /// </summary>
        private static List<zTreeNode> getTreeNodes(List<ReportItem> items, int level, List<Field> groupFields, string baseUrl)
        {
            var ns = new List<zTreeNode>();
            Field field = groupFields[level];
            foreach (var item in items)
            {
                zTreeNode n = new zTreeNode();
                var val = item.GroupValue;
                string text = Analyst.GetGroupText(field, val);
                if (!string.IsNullOrEmpty(text))
                {
                    n.name = text;
                    if (val is GroupInfo)
                    {
                        var dgv = (GroupInfo)val;
                        var handle = dgv.Location == ItemLocation.Last ? "{=}" : "{-}";
                        text = Util.AsText(dgv.StartValue) + handle + Util.AsText(dgv.EndValue);
                    }
                    else text = Util.AsText(val);
                    n.url = baseUrl + (baseUrl == "" ? "" : "|")
                        + field.ID + "=" + text.Replace("|", "{|}");
                    if (item.Details is List<ReportItem>)
                    {
                        var cns = getTreeNodes((item.Details as List<ReportItem>), level + 1, groupFields, n.url);
                        if (cns.Count == 0) cns = null;
                        n.children = cns;
                    }
                    // Top nodes open only when there are at most 5, with children, and 10 or fewer
                    // children or a single node.
                    if (level == 0) n.open = n.children != null && items.Count <= 5 && (n.children.Count <= 10 || items.Count < 2);
                    else n.open = false;
                    ns.Add(n);
                }
            }
            return ns;
        }

        /// <summary>
        /// Saves navigation reports, default and filter, then tells the client.
        /// </summary>
        protected void SaveDataNavSetting(object sender, EventArgs e)
        {
            List<string> reports = new List<string>();
            foreach (ListItem i in cblDn.Items)
                if (i.Selected) reports.Add(i.Value);
            var def = defDn.SelectedValue;
            ts.NavReports = reports;
            ts.DefaultNav = def;
            ts.NavFilter = dnFilter.SelectedValue;
            Templets.Update(t);
            var arg = Util.ToJson(new { reports, def });
            dnSet.RegisterScript("dataNavSeted('" + ui.ProcessMsgForJs(arg) + "');");
            dnSet.Hide();
        }

        /// <summary>
        /// A column missing from the chooser counts as hidden.
        /// </summary>
        private bool IsColHidden(string fieldName)
        {
            ListItem li = fs.Items.FindByValue(fieldName);
            if (li != null) return !li.Selected;
            return true;
        }
    }
}
