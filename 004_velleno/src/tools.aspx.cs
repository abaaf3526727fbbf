/*
 * Serves a set of small tools, selected by the "tool" query value. "scan" shows only the camera
 * scanner, and only over https or from the server itself. "coder", "geturl" and "gethtml" show the
 * page-address panel, whose dropdowns are filled by PreProcessForAddElement. Any other value
 * leaves the QR code, encryption and URL-escaping panels. Postback handlers produce QR images,
 * encrypt or decrypt text, and escape URLs, reporting failures by throwing exceptions that carry
 * user-facing messages. Changing the selection in the address panel chains FillFilters or
 * FillFields into FillLayouts, so dependent lists always follow the current template.
 */
using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;
using System.IO;
using System.Text.RegularExpressions;

namespace velleno
{
    #region toolsPage
    public partial class toolsPage : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                if (!this.Request.IsAuthenticated)
                    this.ToShowMsg(ui.getNoRightMsg(), PromptType.Info);
                string tool = (Request["tool"] ?? "").ToLower();
                switch(tool)
                {
                    case "scan":
                        // A request forwarded by a TLS-terminating proxy counts as https only when
                        // the header is exactly "https"; the comparison is case-sensitive.
                        bool isHttps = this.Request.IsSecureConnection ? true : string.Equals(Request.Headers["X-Forwarded-Proto"], "https");
                        if(!isHttps && !Util.IsLocalRequest(Request))
                            this.ToShowMsg("扫码功能仅在 https 连接或服务器本机访问时可用！", PromptType.Info);
                        // The scanner mode hides every other panel and returns before the default
                        // branch runs.
                        tools.Attributes["rel"] = "scan";
                        scanVideo.Visible = true;
                        ui.SetVisible(false, header, btns, qr, urltool, jjm, editor);
                        return;
                    case "coder":
                    case "geturl":
                    case "gethtml":
                        // The three modes differ only in visibility. "coder" shows both inner-URL
                        // and HTML parts plus the coder notes, but never the OK button. "geturl"
                        // shows only the inner URL and "gethtml" only the HTML part, each with the
                        // OK button when a "target" value is present.
                        var iscoder = tool == "coder";
                        var isgeturl = tool == "geturl";
                        pageBody.Attributes["class"] = "coder";
                        header.InnerText = "页面地址查询";
                        ui.SetVisible(false, btns, qr, urltool, jjm, editor);
                        urlQuery.Visible = true;
                        innerUrl.Visible = isgeturl || iscoder;
                        forHtml.Visible = !isgeturl || iscoder;
                        coderInfo.Visible = iscoder;
                        btnOk.Visible = !iscoder && !string.IsNullOrEmpty(Request["target"]);
                        PreProcessForAddElement();
                        return;
                    default:
                        // In the default tools view, the URL-escaping panel and its button appear
                        // only for template administrators.
                        ui.SetVisible(ui.My.TempletAdmin, urltool, btnUrlcode);
                        break;
                }
            }
        }

        #region QrCode相关
        protected void UrlQueryUpdated(object sender, EventArgs e)
        {
            //让脚本知道视图已更新
            ScriptManager.RegisterStartupScript(this.upQuery, this.GetType(), "initGetUrl", "InitUrlQuery();", true);
        }

        protected void BuildQrcode(object sender, EventArgs e)
        {
            string content = tbQrcode.Text.Trim();
            // Blank or whitespace-only input is rejected by throwing, and the exception message is
            // the prompt.
            if (string.IsNullOrWhiteSpace(content)) throw new Exception("请输入内容！");
            bool bConvert = false;
            // A leading "name.ext" token that names an existing file under the application path
            // marks a relative page link. For example "view.aspx?tid=3" matches "view.aspx" and is
            // expanded to a full URL before encoding.
            var regApp = new Regex(@"^\w+\.\w+\b", RegexOptions.IgnoreCase);
            Match m = regApp.Match(content);
            if (m.Success && File.Exists(Sys.AppPath + m.Value))
            {
                content = Comm.getFullUrl(content, true);
                bConvert = true;
            }

            // The whole content is URL-encoded as the text parameter of the barcode handler, which
            // renders the image.
            string qrsrc = "barcode.ashx?type=QrCode&size=large&ratio=3&text=" + Server.UrlEncode(content);
            string imgCon = "<div class=\"padscenter\"><img style=\"border:1px #e2e2e2 solid;max-height:120px;width:auto\" " +
                        "src=\"" + qrsrc + "\" title=\"请点右键，保存图片\" /></div>";
            if (bConvert)
                imgCon += "<div class=\"sepline2\"></div><div class=\"note\">已转换为完整网址。</div>";
            // The markup uses only double quotes so it can sit inside the single-quoted script
            // string passed to showContent.
            qr.RegisterScript("HideDialog('qr_popup');" + "showContent('" + imgCon + "', '生成的二维码',false,400);");
        }
        #endregion

        #region 加解密
        protected void Encrypt(object sender, EventArgs e)
        {
            string txt = tbCon.Text.Trim();
            string psw = tbPwd.Text.Trim();
            try
            {
                // The clicked button picks the direction. Encryption returns Base64 of the
                // encrypted bytes, while any other sender decrypts the text with the password.
                if (sender == btnEn)
                    result.Value = Convert.ToBase64String(Util.Encrypto(txt, psw));
                else result.Value = Util.Decrypto(txt, psw);
            }
            catch
            {
                // Any failure is replaced by one message; on the decrypt side every failure is
                // reported as a wrong password.
                throw new Exception(sender == btnEn ? "操作失败！" : "密码不正确！");
            }
        }
        #endregion

        #region 地址转义
        protected void EnUrl(object sender, EventArgs e)
        {
            string uri = tbUrl.Text.Trim();
            try
            {
                // The button identity picks encode or decode. Failures are rethrown with the
                // underlying message appended.
                if (sender == btnUrlEn)
                    urlResult.Value = Server.UrlEncode(uri);
                else urlResult.Value = Server.UrlDecode(uri);
            }
            catch(Exception ex)
            {
                throw new Exception("操作失败：" + ex.Message);
            }
        }
        #endregion

        #region private methods
        /// <summary>
        /// for 页面地址查询、生成HTML专用
        /// </summary>
        private void PreProcessForAddElement()
        {
            // The ddlPage items are renamed first and then removed by fixed position from highest
            // to lowest (8, 4, 3, then 1 and 0). Removing later positions first keeps the earlier
            // positions pointing at their original items.
            var rolePower = ui.My.RolePower;
            //更名
            this.ddlPage.Items[0].Text = Sys.InfoCenterText;
            this.ddlPage.Items[2].Text = Sys.DataCenterText;
            //隐藏已禁用或不适用的功能元素
            if (!rolePower.SysAdmin) this.ddlPage.Items.RemoveAt(8);
            if (!Sys.WorkFlow.Enabled) this.ddlPage.Items.RemoveAt(4);
            if (!ui.My.TempletAdmin) this.ddlPage.Items.RemoveAt(3);
            // Without admin rights or any info read/publish right, both info items go. Without
            // publish right only item 1 goes. Otherwise item 1 is renamed to a publish label.
            if (!rolePower.SysAdmin && !rolePower.InfoPower.AllowRead && !rolePower.InfoPower.AllowPublish)
            {
                this.ddlPage.Items.RemoveAt(1);
                this.ddlPage.Items.RemoveAt(0);
            }
            else if (!rolePower.InfoPower.AllowPublish)
            {
                this.ddlPage.Items.RemoveAt(1);
            }
            else this.ddlPage.Items[1].Text = "发布" + Sys.InfoType;

            //知识科目
            var templets = Templets.getTemplets(OperatePower.Read, false);
            if (!rolePower.SysAdmin)
                templets.RemoveAll(t => !Power.getTempletPower(t.ID).Visible); //不显示无权限的
            foreach (var ddlTemplet in new DropDownList[] { ddlBrowse, ddlSearch, ddlScan })
            {
                ddlTemplet.DataSource = templets;
                ddlTemplet.DataTextField = "Name";
                ddlTemplet.DataValueField = "ID";
                ddlTemplet.DataBind();
                if (ddlTemplet.Items.Count == 0)
                    ddlTemplet.Items.Add(new ListItem("- 无 -", ""));
            }
            
            // The add list uses write-permitted templates and has no visibility filter.
            templets = Templets.getTemplets(OperatePower.Write, false);
            ddlAdd.DataSource = templets;
            ddlAdd.DataTextField = "Name";
            ddlAdd.DataValueField = "ID";
            ddlAdd.DataBind();
            if (ddlAdd.Items.Count == 0)
                ddlAdd.Items.Add(new ListItem("- 无 -", ""));

            if (Sys.WorkFlow.Enabled)
            {
                //有流程的知识科目
                ddlStart.DataSource = Templets.getTempletWithFlow();
                ddlStart.DataTextField = "Name";
                ddlStart.DataValueField = "ID";
                ddlStart.DataBind();
            }
            // When no template has a flow, the start list is hidden and the "Start" option is
            // removed from the type list so it cannot be chosen.
            ddlStart.Visible = ddlStart.Items.Count > 0;
            if (ddlStart.Items.Count == 0)
            {
                var item = ddlTypes.Items.FindByValue("Start");
                if (item != null) ddlTypes.Items.Remove(item);
            }
            //确定目录选择器
            Dir rootDir = Dirs.getDirById(0);
            // Without read permission on the root directory its name is masked, though the
            // selector still starts at directory id 0.
            if (!Power.chkDirPower(0, OperatePower.Read))
                this.selectDir.InnerText = "***";
            else this.selectDir.InnerText = rootDir.DirName;
            this.selectDir.Attributes.Add("dirid", "0");

            //快捷方式
            List<Shortcut> shortcuts = Profile.MyShortcuts;
            if (shortcuts != null && shortcuts.Count > 0)
            {
                foreach (Shortcut sht in shortcuts)
                    ddlShortcut.Items.Add(new ListItem(sht.Name, sht.ID));
            }
            else ddlShortcut.Items.Add(new ListItem("- 无 -", ""));
            //快捷收藏
            foreach (var pair in Profile.Favorites)
            {
                string value;
                if (pair.Key.TempletID > 0)
                    value = "detail.aspx?tid=" + pair.Key.TempletID + "&rid=" + pair.Key.RecordID;
                else value = "info.aspx?id=" + pair.Key.RecordID;
                ddlFav.Items.Add(new ListItem(pair.Value, value));
            }
            if (ddlFav.Items.Count == 0)
                ddlFav.Items.Add(new ListItem("- 无 -", ""));
            // Both calls run once for the initially selected browse and scan templates. Each ends
            // in FillLayouts, so the layout lists match the defaults.
            FillFilters(null, null); //浏览打开于第一个模板：其过滤器与版式
            FillFields(null, null); //扫码亦然：其字段
        }
        #endregion

        #region 选择切换后触发，用来填充列表
        protected void FillLayouts(object sender, EventArgs e)
        {
            // The template id comes from the list that belongs to the selected type: Add, Search,
            // or the browse list for every other type. A placeholder or empty value makes TryParse
            // fail and nothing is filled.
            string selType = ddlTypes.SelectedValue;
            string tid;
            if (selType == "Add") tid = ddlAdd.SelectedValue;
            else if (selType == "Search") tid = ddlSearch.SelectedValue;
            else tid = ddlBrowse.SelectedValue;
            int id;
            if (!int.TryParse(tid, out id)) return;
            Templet templet = Templets.getTempletById(id);
            switch (selType)
            {
                // Each branch hides its list when there is nothing to choose. Table, Detail and
                // Add need at least one entry, while Chart and Report need more than one, so a
                // single chart or report shows no list. The Search type has no branch.
                case "Table":
                    bool hasLay = templet.ViewSetting.TableSetting.Layouts != null && templet.ViewSetting.TableSetting.Layouts.Count > 0;
                    laysTable.Visible = hasLay;
                    if(!hasLay) 
                    {
                        return;
                    }
                    laysTable.DataSource = templet.ViewSetting.TableSetting.Layouts;
                    laysTable.DataTextField = "Name";
                    laysTable.DataValueField = "Name";
                    laysTable.DataBind();
                    // Both inserts go to position 0, so the placeholder ends on top. For layouts
                    // [L1] the list reads "-版式-", "自动版式", "L1".
                    laysTable.Items.Insert(0, new ListItem("自动版式", "automatic"));
                    laysTable.Items.Insert(0, new ListItem("-版式-", ""));
                    break;
                case "Detail":
                    hasLay = templet.ViewSetting.DetailSetting.HtmlTemplets != null && templet.ViewSetting.DetailSetting.HtmlTemplets.Count > 0;
                    laysDetail.Visible = hasLay;
                    if (!hasLay)
                    {
                        return;
                    }
                    // The detail list is filled by hand rather than by DataBind, so it is cleared
                    // first to avoid stacking items across calls.
                    laysDetail.Items.Clear();
                    foreach(var lay in templet.ViewSetting.DetailSetting.HtmlTemplets)
                        laysDetail.Items.Add(new ListItem(lay.Name, lay.Name));
                    laysDetail.Items.Insert(0, new ListItem("表格版式", "Table"));
                    laysDetail.Items.Insert(0, new ListItem("-版式-", ""));
                    break;
                case "Chart":
                    hasLay = templet.ViewSetting.ChartSetting.Charts != null && templet.ViewSetting.ChartSetting.Charts.Count > 1;
                    laysChart.Visible = hasLay;
                    if (!hasLay)
                    {
                        return;
                    }
                    laysChart.DataSource = templet.ViewSetting.ChartSetting.Charts;
                    laysChart.DataTextField = "Name";
                    laysChart.DataValueField = "Name";
                    laysChart.DataBind();
                    laysChart.Items.Insert(0, new ListItem("-图表-", ""));
                    break;
                case "Report":
                    hasLay = templet.ViewSetting.ReportSetting.Reports != null && templet.ViewSetting.ReportSetting.Reports.Count > 1;
                    laysReport.Visible = hasLay;
                    if (!hasLay)
                    {
                        return;
                    }
                    laysReport.DataSource = templet.ViewSetting.ReportSetting.Reports;
                    laysReport.DataTextField = "Name";
                    laysReport.DataValueField = "Name";
                    laysReport.DataBind();
                    laysReport.Items.Insert(0, new ListItem("-报表-", ""));
                    break;
                case "Add":
                    hasLay = templet.ViewSetting.EditSetting.Layouts != null && templet.ViewSetting.EditSetting.Layouts.Count > 0;
                    laysEdit.Visible = hasLay;
                    if (hasLay)
                    {
                        laysEdit.DataSource = templet.ViewSetting.EditSetting.Layouts;
                        laysEdit.DataTextField = "Name";
                        laysEdit.DataValueField = "Name";
                        laysEdit.DataBind();
                        laysEdit.Items.Insert(0, new ListItem("经典版式", "classical"));
                        laysEdit.Items.Insert(0, new ListItem("-版式-", ""));
                    }
                    break;
            }
        }

        protected void FillFilters(object sender, EventArgs e)
        {
            // The filter list starts hidden and is shown only when the browse template has
            // filters. In that case both dropdowns are narrowed to 132 so they fit side by side.
            ddlFilters.Visible = false;
            int id;
            //只有通过浏览视图才有可能带过滤器
            if (int.TryParse(ddlBrowse.SelectedValue, out id))
            {
                Templet tlt = Templets.getTempletById(id);
                if (tlt != null && tlt.Filters != null && tlt.Filters.Count > 0)
                {
                    ddlFilters.DataSource = tlt.Filters;
                    ddlFilters.DataTextField = "Name";
                    ddlFilters.DataValueField = "Name";
                    ddlFilters.DataBind();
                    ddlFilters.Items.Insert(0, new ListItem("-过滤器-", ""));
                    ddlFilters.SelectedIndex = 0;
                    ddlFilters.Visible = true;
                    Util.LimitDdlWidth(ddlBrowse, 132);
                    Util.LimitDdlWidth(ddlFilters, 132);
                }
                // Layouts are refreshed whenever the browse selection holds a valid id, whether or
                // not filters exist.
                FillLayouts(null, null);
            }
        }

        protected void FillFields(object sender, EventArgs e)
        {
            int id;
            if (int.TryParse(ddlScan.SelectedValue, out id))
            {
                // The scan-binding list gets the chosen template's fields with the placeholder
                // forced to the top and preselected. Then the layouts are refreshed.
                List<Field> fields = Fields.getFields(id, true, false);
                ddlScanFields.DataSource = fields;
                ddlScanFields.DataTextField = "Name";
                ddlScanFields.DataValueField = "ID";
                ddlScanFields.DataBind();
                ddlScanFields.Items.Insert(0, new ListItem("-扫码绑定-", ""));
                ddlScanFields.SelectedIndex = 0;
                Util.LimitDdlWidth(ddlScanFields, 132);
                FillLayouts(null, null);
            }
        }
        #endregion

        #region DirChanged 要把目录权限起作用
        protected void DirChanged(object sender, EventArgs e)
        {
            // The directory id arrives in the postback event argument. int.Parse throws on a
            // non-numeric value.
            string id = this.Request.Form[postEventArgumentID];
            Dir selected = Dirs.getDirById(int.Parse(id));

            // Without read permission the change is rejected by throwing, before the anchor shows
            // the new directory.
            if (!Power.chkDirPower(selected.ID, OperatePower.Read))
                throw new Exception("您没有权限浏览选定的目录！请重新选择，或联系管理员授予权限。");
            // The anchor that raised the event stores the new id in its dirid attribute and
            // displays the directory name.
            HtmlAnchor anchor = (HtmlAnchor)sender;
            anchor.Attributes["dirid"] = id;
            anchor.InnerText = selected.DirName;
        }
        #endregion
    }
    #endregion
}
