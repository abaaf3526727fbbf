/*
 * Keeps a list of uploaded files in view state and shows them in the check box list cblFiles,
 * either as thumbnails or as names. On pre-render, the file input f is wired to the client
 * function ajaxUpload, with an upload key made of the session ID plus the control ID. The
 * showFiles handler uses the same key to move finished uploads from ui.UploadedFiles into Files.
 * Deleting a file removes temp files from the Temp folder and records the other names in
 * deletedFiles for the caller. A hidden field arg can carry a new order, which is applied the next
 * time Files is read on a postback.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.IO;

namespace velleno.web
{
    /*原理：
     * 由一个专用于上传及显示文件的 HttpHandler 处理上传请求，并将所有上传成功的文件暂存于 Temp 目录，
     * 最后由调用者控制保存。
     */
    public partial class FileUploader : System.Web.UI.UserControl
    {
        /// <summary>
        /// Passes the panel's ClientID to the client-side AttachSorting function at startup, under
        /// a key built from "js" plus Util.RanCode(4).
        /// </summary>
        protected void AttachSorting(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(fuPanel, GetType(), "js" + Util.RanCode(4),
                "AttachSorting('" + fuPanel.ClientID + "');", true);
        }
        protected void Page_PreRender(object sender, EventArgs e)
        {
            f.Attributes["title"] = "添加" + (OnlyPhotos ? "图片（可多选）" : "文件（可多选）");
            // The UploadID matches the key that showFiles looks up, so two uploaders on one page
            // keep separate lists. For example, session "abc" and control ID "fu1" give "abcfu1".
            string src = "get.aspx?action=upload&mode=edit&photo=" + OnlyPhotos.ToString().ToLower()
                + "&UploadID=" + Server.UrlEncode(Session.SessionID + ID);
            string exts = Comm.getUploadAllowedExts(OnlyPhotos, true);
            f.Attributes["onchange"] = "return ajaxUpload(this,'" + btn.ClientID + "','"
                + src + "','" + exts + "');";

            // Only for Firefox: the file input's visibility is switched by mouse events on the
            // upload element.
            if (Request.Browser.Type.IndexOf("Firefox") > -1)
            {
                upload.Attributes["onmouseout"] = "$('#" + f.ClientID + "').css('visibility', 'hidden')";
                upload.Attributes["onmouseover"] = "$('#" + f.ClientID + "').css('visibility', 'visible')";
                upload.Attributes["onmousemove"] = "if(!within(this)) $('#" + f.ClientID + "').css('visibility', 'hidden');";
            }
            // This runs on every render, so on postbacks handled by delFiles or showFiles the list
            // is bound twice.
            BoundFiles();
            btnDel.OnClientClick = "return hasSelected('" + cblFiles.ClientID + "');";
        }
        /// <summary>
        /// Created on first use. On a postback, arg may hold comma-separated indexes into the
        /// current list. For example, "2,0,1" over [A,B,C] gives [C,A,B], and any index left out
        /// drops that file. A value that does not parse, or an index out of range, throws inside
        /// the try; the list is then kept as it was, and arg is not cleared.
        /// </summary>
        public List<velleno.Model.UploadedFileInfo> Files
        {
            get
            {
                if (ViewState["Files"] == null)
                    ViewState["Files"] = new List<velleno.Model.UploadedFileInfo>();
                List<velleno.Model.UploadedFileInfo> files = (List<velleno.Model.UploadedFileInfo>)ViewState["Files"];

                if (Page.IsPostBack && !String.IsNullOrEmpty(arg.Value))
                {
                    try
                    {
                        string[] ids = arg.Value.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                        List<velleno.Model.UploadedFileInfo> news = new List<velleno.Model.UploadedFileInfo>();
                        foreach (string id in ids)
                        {
                            news.Add(files[int.Parse(id)]);
                        }
                        // The reordered list is written back to view state and returned.
                        files = news;
                        ViewState["Files"] = files;
                        // Files is read many times per request, so clearing arg makes the reorder
                        // apply only once.
                        arg.Value = "";
                    }
                    catch { }
                }

                return files;
            }
        }

        /// <summary>
        /// Holds the names of files that are not temp and that the user removed. They are kept
        /// across postbacks so the caller can act on them.
        /// </summary>
        public List<string> deletedFiles
        {
            get
            {
                if (ViewState["deletedFiles"] == null) ViewState["deletedFiles"] = new List<string>();
                return (List<string>)ViewState["deletedFiles"];
            }
            set { ViewState["deletedFiles"] = value; }
        }
        public bool OnlyPhotos
        {
            get
            {
                if (ViewState["OnlyPhotos"] == null) ViewState["OnlyPhotos"] = false;
                return (bool)ViewState["OnlyPhotos"];
            }
            set { ViewState["OnlyPhotos"] = value; }
        }
        /// <summary>
        /// Null unless set; when present, it is registered as a startup script after showFiles adds
        /// uploads.
        /// </summary>
        public string OnUploadedScript
        {
            get { return (string)ViewState["onUploadedScript"]; }
            set { ViewState["onUploadedScript"] = value; }
        }

        /// <summary>
        /// Temp files are deleted under the Temp folder of the current request's directory, and
        /// delete errors are ignored. Other files go into deletedFiles, and then the list is
        /// emptied.
        /// </summary>
        public void ClearFiles()
        {
            string basePath = Server.MapPath(".") + "\\Temp\\";
            Files.ForEach(delegate(velleno.Model.UploadedFileInfo file)
            {
                if (file.Temp)
                    try { File.Delete(basePath + file.FullName); }
                    catch { }
                else
                    deletedFiles.Add(file.FullName);
            });
            Files.Clear();
        }

        protected void delFiles(object sender, ImageClickEventArgs e)
        {
            string basePath = Server.MapPath(".") + "\\Temp\\";
            foreach (ListItem li in cblFiles.Items)
            {
                if (li.Selected)
                {
                    // Items are matched by FullName, the value that BoundFiles gives each list
                    // item.
                    velleno.Model.UploadedFileInfo file = Files.Find(delegate(velleno.Model.UploadedFileInfo file1)
                    {
                        return file1.FullName == li.Value;
                    });
                    if (file.Temp)
                    {
                        try { File.Delete(basePath + li.Value); }
                        catch { }
                    }
                    else
                        deletedFiles.Add(li.Value);
                    // Files returns the list object held in view state, so removing from it lasts
                    // across postbacks.
                    Files.Remove(file);
                }
            }
            BoundFiles();
        }

        /// <summary>
        /// Each dictionary entry becomes a temp UploadedFileInfo built from the entry's value and
        /// key. The entry is then removed so the same uploads are not added again on a later
        /// postback.
        /// </summary>
        protected void showFiles(object sender, EventArgs e)
        {
            string key = Session.SessionID + this.ID;
            List<velleno.Model.UploadedFileInfo> l = Files;
            Dictionary<string, string> dic;
            if (ui.UploadedFiles.TryGetValue(key, out dic))
            {
                foreach (KeyValuePair<string, string> kp in dic)
                    l.Add(new velleno.Model.UploadedFileInfo(true, kp.Value, kp.Key));
                ui.UploadedFiles.Remove(key);
            }
            ViewState["Files"] = l;
            BoundFiles();
            if (!String.IsNullOrEmpty(OnUploadedScript))
            {
                ScriptManager.RegisterStartupScript(fuPanel, GetType(), "uploaded", OnUploadedScript, true);
            }
        }

        /// <summary>
        /// Shows the controls only when there are files. Each item's value is the file's FullName
        /// in both modes.
        /// </summary>
        public void BoundFiles()
        {
            if (Files.Count > 0)
            {
                btnDel.Visible = cblFiles.Visible = true;
                if (OnlyPhotos)
                {
                    // BoundFiles can run more than once per request, and without clearing, the
                    // items would be added twice.
                    cblFiles.Items.Clear();
                    foreach (velleno.Model.UploadedFileInfo file in Files)
                    {
                        // The thumbnail URL sets temp=1 only for temp files. The name is
                        // URL-encoded for the query and then HTML-encoded for the attribute.
                        ListItem li = new ListItem("<img src='thumb.ashx?temp="
                            + (file.Temp ? "1" : "")
                            + "&src=" + HttpUtility.HtmlEncode(HttpUtility.UrlEncode(file.FullName))
                            + "' title='" + HttpUtility.HtmlEncode(file.OriName) + "' />", file.FullName);
                        cblFiles.Items.Add(li);
                    }
                }
                else
                {
                    cblFiles.DataSource = Files;
                    cblFiles.DataTextField = "OriName";
                    cblFiles.DataValueField = "FullName";
                    cblFiles.DataBind();
                    // Item text is HTML-encoded after binding, so original names show as text, not
                    // markup.
                    foreach (ListItem li in cblFiles.Items)
                    {
                        li.Text = HttpUtility.HtmlEncode(li.Text);
                    }
                }
            }
            else
            {
                btnDel.Visible = cblFiles.Visible = false;
            }
        }
    }
}
