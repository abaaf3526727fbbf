/*
 * Keeps a per-control list of attached files in ViewState and shows it as a check box list, either
 * as names or, when OnlyPhotos is set, as thumbnail images. A file chosen in the browser is posted
 * by ajaxUpload to get.aspx under an upload ID made of the session ID plus the control ID.
 * showFiles later reads ui.UploadedFiles under that same key and appends the results as temporary
 * entries. Removing a temporary entry deletes its file from the Temp folder at once, while a
 * stored file's name is only recorded in deletedFiles for the owning page to delete after saving.
 * A new order arrives through the arg hidden field and is applied whenever Files is read on a
 * postback.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Collections.Generic;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno
{
    public partial class FileUploader : System.Web.UI.UserControl
    {
        /// <summary>
        /// On a postback each read first applies any order sent in arg, a comma list of indexes
        /// into the saved list. With files [a, b, c] and arg "2,0" the list becomes [c, a], so
        /// entries left out are dropped. Clearing arg makes the order apply once per request. If
        /// any index fails to parse or is out of range, the exception is swallowed and both the old
        /// list and arg stay as they were.
        /// </summary>
        public List<UploadedFileInfo> Files
        {
            get
            {
                if (this.ViewState["Files"] == null)
                    this.ViewState["Files"] = new List<UploadedFileInfo>();
                var files = (List<UploadedFileInfo>)this.ViewState["Files"];
                if (this.Page.IsPostBack && !string.IsNullOrEmpty(arg.Value))
                {
                    try
                    {
                        var indexes = arg.Value.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                        var newFiles = new List<UploadedFileInfo>();
                        foreach (var i in indexes)
                            newFiles.Add(files[int.Parse(i)]);
                        this.ViewState["Files"] = files = newFiles;
                        arg.Value = "";
                    }
                    catch { }
                }
                return files;
            }
        }

        /// <summary>
        /// Names of stored, non-temporary files the user removed. They stay in ViewState across
        /// postbacks until the owning page deletes them and resets the list.
        /// </summary>
        public List<string> deletedFiles
        {
            get
            {
                if (this.ViewState["deletedFiles"] == null)
                    this.ViewState["deletedFiles"] = new List<string>();
                return (List<string>)this.ViewState["deletedFiles"];
            }
            set { this.ViewState["deletedFiles"] = value; }
        }

        public bool OnlyPhotos
        {
            get
            {
                if (this.ViewState["OnlyPhotos"] == null)
                    this.ViewState["OnlyPhotos"] = false;
                return (bool)this.ViewState["OnlyPhotos"];
            }
            set { this.ViewState["OnlyPhotos"] = value; }
        }

        public string OnUploadedScript
        {
            get { return (string)this.ViewState["onUploadedScript"]; }
            set { this.ViewState["onUploadedScript"] = value; }
        }

        /// <summary>
        /// Registering through fuPanel rather than the page ties the script to that control for
        /// ScriptManager, so it is tied to partial updates of the panel.
        /// </summary>
        protected void AttachSorting(object sender, EventArgs e)
        {
            System.Web.UI.ScriptManager.RegisterStartupScript(
                this.fuPanel, this.GetType(), "js" + Util.RanCode(4), "AttachSorting('" + fuPanel.ClientID + "');", true);
        }

        /// <summary>
        /// Runs on every request, so the upload hook, the delete check and the list binding always
        /// follow the current OnlyPhotos and Files. The UploadID in the URL must equal the key
        /// showFiles looks up, Session.SessionID + this.ID.
        /// </summary>
        protected void Page_PreRender(object sender, EventArgs e)
        {
            f.Attributes["title"] = OnlyPhotos ? "添加图片（可多选）" : "添加文件（可多选）";
            var postBackURL = "get.aspx?action=upload&mode=edit&photo=" + OnlyPhotos.ToString().ToLower() + "&UploadID="
                + Server.UrlEncode(Session.SessionID + this.ID);
            var extsAll = Comm.getUploadAllowedExts(OnlyPhotos, true);
            f.Attributes["onchange"] = "return ajaxUpload(this,'" + btn.ClientID + "','" + postBackURL + "','" + extsAll + "');";
            BoundFiles();
            btnDel.OnClientClick = "return hasSelected('" + cblFiles.ClientID + "');";
        }

        /// <summary>
        /// 清空已添加的文件
        /// </summary>
        public void ClearFiles()
        {
            // Temporary files are deleted right away and failures are ignored. Stored files are
            // only queued in deletedFiles, so they remain until the owning page completes its
            // save.
            var basePath = Server.MapPath(".") + @"\Temp\";
            this.Files.ForEach(file =>
            {
                if (file.Temp)
                {
                    try
                    {
                        System.IO.File.Delete(basePath + file.FullName);
                    }
                    catch { }
                }
                else deletedFiles.Add(file.FullName);
            });
            this.Files.Clear();
        }

        protected void delFiles(object sender, ImageClickEventArgs e)
        {
            string basePath = Server.MapPath(".") + @"\Temp\";
            foreach (ListItem li in cblFiles.Items)
            {
                if (li.Selected)
                {
                    var file = Files.Find(f => f.FullName == li.Value);
                    // A file still in Temp has not been moved to stored attachments, so it is
                    // removed from disk now. A stored attachment is only queued by name.
                    if (file.Temp)
                    {
                        try
                        {
                            System.IO.File.Delete(basePath + li.Value);
                        }
                        catch
                        {
                        }
                    }
                    else deletedFiles.Add(li.Value);
                    Files.Remove(file);
                }
            }
            BoundFiles();
        }

        /// <summary>
        /// Reached after the client upload finishes. It moves this control's entries from the
        /// shared ui.UploadedFiles dictionary into Files as temporary items, then removes the
        /// dictionary entry so a second call does not add them again. The key of each entry goes as
        /// the third constructor argument, the same order FillForm in m_infoEdit uses for
        /// attachment maps.
        /// </summary>
        protected void showFiles(object sender, EventArgs e)
        {
            var id = Session.SessionID + this.ID;
            var files = this.Files;
            Dictionary<string, string> item;
            if (ui.UploadedFiles.TryGetValue(id, out item))
            {
                foreach (var file in item)
                {
                    files.Add(new UploadedFileInfo(true, file.Value, file.Key));
                }
                ui.UploadedFiles.Remove(id);
            }
            this.ViewState["Files"] = files;
            BoundFiles();
            if (!string.IsNullOrEmpty(this.OnUploadedScript))
                System.Web.UI.ScriptManager.RegisterStartupScript(this.fuPanel, this.GetType(), "uploaded", this.OnUploadedScript, true);
        }

        /// <summary>
        /// In photo mode each item text is an img tag pointing at thumb.ashx, with temp=1 for files
        /// still in Temp. Otherwise items are bound with OriName as text and FullName as value.
        /// Both modes use FullName as the item value, which is what delFiles matches against.
        /// </summary>
        public void BoundFiles()
        {
            if (Files.Count > 0)
            {
                btnDel.Visible = cblFiles.Visible = true;
                if (OnlyPhotos)
                {
                    cblFiles.Items.Clear();
                    foreach (var file in Files)
                        cblFiles.Items.Add(new ListItem("<img src='thumb.ashx?temp=" + (file.Temp ? "1" : "") + "&src=" + file.FullName + "' title='" + file.OriName + "' />", file.FullName));
                }
                else
                {
                    cblFiles.DataSource = Files;
                    cblFiles.DataTextField = "OriName";
                    cblFiles.DataValueField = "FullName";
                    cblFiles.DataBind();
                }
            }
            else btnDel.Visible = cblFiles.Visible = false;
        }
    }
}
