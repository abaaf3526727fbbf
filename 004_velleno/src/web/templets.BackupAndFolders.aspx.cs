/*
 * Handles the template page's export, backup, restore, folder deletion and folder listing.
 * ExportTemplet and DataBackup gather the permitted templates chosen by the clicked control, write
 * a file under App_Data\Temp and register a client script that downloads it. CheckFile is the
 * web-method entry for an uploaded file. A .templet file is deserialized and imported. A backup
 * zip is unpacked into a per-session UnZip_<SessionID> folder and then passed to RestoreBackup, or
 * it stops with complete:2 when a table name already exists, so the client can choose overWrite.
 * RestoreBackup rebuilds that same folder path from the session, so it must run in the session
 * that unpacked the zip. Web methods answer with JSON-like strings carrying complete and msg.
 */
using System;
using System.Web;
using System.Web.Services;
using System.Web.UI;
using System.Security.Permissions;
using System.Text;
using velleno.Model;
using System.Collections.Generic;
using System.Threading;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text.RegularExpressions;

namespace velleno.web
{
    public partial class templets : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        #region 操作

        /// <summary>
        /// The sender picks the scope: the exportSelected button exports the ids in selectedTids,
        /// operaAll exports every template the user fully controls, and anything else exports the
        /// one template in curTempletId. Each template is paired with its fields, sorted for the
        /// multi-column edit layout, in one dictionary that is serialized whole.
        /// </summary>
        protected void ExportTemplet(object sender, EventArgs e)
        {

            Dictionary<Templet, List<Field>> exportObj = new Dictionary<Templet, List<Field>>();
            string fileName;
            //--------导出多个模板
            if (sender == exportSelected)
            {
                // The list is split on commas without dropping empty entries, so an empty value or
                // a trailing comma makes int.Parse throw and ends the export before any file is
                // written.
                foreach (string tid in selectedTids.Value.Split(','))
                {
                    int templetId = int.Parse(tid);
                    TempletPower p = Power.getTempletPower(templetId);
                    // One template without full power aborts the whole selection, not just that
                    // template.
                    if (p.MainPower != OperatePower.All)
                        throw new Exception("对选中的模板之一没有权限！");

                    Templet templet = Templets.getTempletById(templetId);
                    List<Field> fs = Fields.getFields(templetId, false, false);
                    Fields.SortFields(fs, LayoutType.MultiColEdit);

                    // wf.UpdateFieldMaps runs before the template is added, so whatever it sets on
                    // the workflow is captured in the serialized file.
                    if (templet.WorkFlow != null)
                        wf.UpdateFieldMaps(templet.WorkFlow);

                    exportObj.Add(templet, fs);
                }
                //模板名、系统名作为导出文件名
                fileName = Sys.SysName + "(" + DateTime.Now.ToString("yyyy-MM-dd") + ").templet";
            }
            //--------导出所有模板
            else if (sender == operaAll)
            {
                // getTemplets with OperatePower.All already limits the list to fully controlled
                // templates, so this branch needs no per-template power check. An empty list
                // throws instead of producing an empty file.
                List<Templet> tmps = Templets.getTemplets(OperatePower.All, false);
                if (tmps.Count == 0)
                    throw new Exception("当前没有任何可供导出的模板！");

                foreach (Templet templet in tmps)
                {
                    List<Field> fs = Fields.getFields(templet.ID, false, false);
                    Fields.SortFields(fs, LayoutType.MultiColEdit);

                    if (templet.WorkFlow != null)
                        wf.UpdateFieldMaps(templet.WorkFlow);

                    exportObj.Add(templet, fs);
                }
                //模板名、系统名作为导出文件名
                fileName = Sys.SysName + "(" + DateTime.Now.ToString("yyyy-MM-dd") + ").templet";
            }
            //--------导出指定模板
            else
            {
                int curId = int.Parse(curTempletId.Value);
                // The single-template path checks power by id before loading the template, just as
                // the multi-select path does.
                if (Power.getTempletPower(curId).MainPower != OperatePower.All)
                    throw new Exception("对该模板没有权限！");
                Templet templet = Templets.getTempletById(curId);
                List<Field> fs = Fields.getFields(templet.ID, false, false);
                Fields.SortFields(fs, LayoutType.MultiColEdit);

                if (templet.WorkFlow != null)
                    wf.UpdateFieldMaps(templet.WorkFlow);

                exportObj.Add(templet, fs);
                //模板名、系统名作为导出文件名
                fileName = Util.SpecificCharsProcess(templet.Name, Util.SpecificChars.FileName).Replace("'", "_") + "(" + DateTime.Now.ToString("yyyy-MM-dd") + ").templet";

            }
            // The file goes under App_Data\Temp below the page's directory. File.Create overwrites
            // a file of the same name.
            string path = Server.MapPath(".") + "\\App_Data\\Temp\\" + fileName;
            using (FileStream fs = File.Create(path))
            {
                // CheckFile reads this graph back through a TempletFileBinder, so any type added
                // to the exported objects has to be resolvable through that binder.
                BinaryFormatter bf = new BinaryFormatter();
                bf.Serialize(fs, exportObj);
            }
            // Only the bare file name and 'TempData' reach the client's down function. DataBackup
            // registers its download the same way.
            dm.RegisterScript("down('" + fileName + "',null,'TempData');");
        }

        /// <summary>
        /// Collects the ids of templates that Power.Protected does not guard against Edit.
        /// Protected templates are skipped silently rather than failing the request. For example,
        /// selecting 3 and 5 when 5 is protected leaves [3], and the zip is then named after
        /// template 3.
        /// </summary>
        protected void DataBackup(object sender, EventArgs e)
        {
            List<int> ids = new List<int>();
            string bakFileName = "";

            if (sender == backup)
            {
                // A single-template backup reads the id from the backup control's "tid" attribute,
                // not from a hidden field.
                int tid = int.Parse(backup.Attributes["tid"]);
                if (!Power.Protected(tid, Operate.Edit))
                    ids.Add(tid);
            }
            else if (sender == backupSelected)
            {
                // Empty entries are dropped here, so "3,,5," yields 3 and 5, unlike the split in
                // ExportTemplet.
                string[] strids = selectedTids.Value.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                foreach (string strid in strids)
                {
                    int id = int.Parse(strid);
                    if (!Power.Protected(id, Operate.Edit))
                        ids.Add(id);
                }
            }
            else if (sender == operaAll)
            {
                List<Templet> tmps = Templets.getTemplets(OperatePower.All, false);
                foreach (Templet t in tmps)
                {
                    if (!Power.Protected(t, Operate.Edit))
                        ids.Add(t.ID);
                }
            }
            else
                throw new Exception("意外错误！");

            if (ids.Count == 0)
                throw new Exception("当前没有可备份数据的模板！");

            // Exactly one id names the zip after that template's Name attribute. Two or more use
            // OrgName followed by SysName.
            if (ids.Count == 1)
                bakFileName = (string)Templets.getAttribute(ids[0], "Name");
            else
                bakFileName = Sys.OrgName + Sys.SysName;

            bakFileName = Util.SpecificCharsProcess(bakFileName, Util.SpecificChars.Path).Replace("'", "_");
            // Produces an app-relative path under App_Data/Temp: the cleaned name, a fixed suffix,
            // the date as yyyyMMdd, then .zip.
            bakFileName = "~/App_Data/Temp/" + bakFileName + "_备份_" + DateTime.Now.ToString("yyyyMMdd") + ".zip";

            string zipPath = Server.MapPath(bakFileName);

            // zipPath is passed by ref. The download name is taken from whatever path comes back,
            // not from bakFileName.
            Templets.GenerateTempletBackup(ids, ref zipPath);

            string zipFileName = Path.GetFileName(zipPath);
            dm.RegisterScript("down('" + zipFileName + "',null,'TempData');");
        }

        #endregion

        #region 模板修整

        /// <summary>
        /// 模板文件上传时调用
        /// </summary>
        /// <param name="restoreType">templet/data</param>
        [WebMethod]
        public static string CheckFile(int _folderid, string fileName, string restoreType)
        {
            // Path.GetFileName keeps only the last segment of the client-supplied name, so the
            // lookup is made directly inside the page's Temp folder.
            string basePath = HttpContext.Current.Server.MapPath(".") + "\\";
            FileInfo fi = new FileInfo(basePath + "Temp\\" + Path.GetFileName(fileName));
            string returnStr;

            // Every branch sets returnStr and jumps to the Return label. Unexpected exceptions
            // become complete:0 with their message, and apostrophes are swapped for double quotes
            // so the single-quoted msg stays well formed.
            try
            {
                if (fi.Exists)
                {
                    //--------上传的模板.templet
                    if (restoreType == "templet")
                    {
                        Object obj = null;
                        BinaryFormatter bf = new BinaryFormatter { Binder = new TempletFileBinder() }; //只认导出文件中的类型
                        using (Stream ms = fi.OpenRead())
                        {
                            try
                            {
                                // If deserialization fails the method answers "invalid file" and
                                // jumps out before fi.Delete, so the upload stays in Temp.
                                obj = bf.Deserialize(ms);
                            }
                            catch
                            {
                                returnStr = "{complete:0,msg:'无效的文件！'}";
                                goto Return;
                            }
                        }
                        // The upload is deleted only after its stream has been closed by the using
                        // block.
                        fi.Delete();
                        // Any other deserialized type is refused, even if the binder accepted it.
                        if (obj is Dictionary<Templet, List<Field>>)
                        {
                            Dictionary<Templet, List<Field>> syncObj = (Dictionary<Templet, List<Field>>)obj;

                            Templets.ImportTemplet(syncObj, _folderid);

                            // Startable flows are rebuilt at most once, as soon as one imported
                            // template carries a workflow.
                            foreach (Templet templet in syncObj.Keys)
                            {
                                if (templet.WorkFlow != null)
                                {
                                    ui.UserContext.StartableFlows = wf.getStartableFlows(ui.UserContext.UserInfo);
                                    break;
                                }
                            }
                            returnStr = "{complete:1,msg:'导入成功！'}";
                            goto Return;
                        }
                        else
                        {
                            returnStr = "{complete:0,msg:'无效的文件！'}";
                            goto Return;
                        }
                    }//--------上传的备份.zip
                    else if (restoreType == "data")
                    {
                        // The folder name is tied to the session id. A folder left from an earlier
                        // attempt is removed first so old files cannot mix into this restore.
                        string unzipPath = basePath + "Temp\\UnZip_" + HttpContext.Current.Session.SessionID + "\\";
                        try
                        {
                            if (Directory.Exists(unzipPath)) Directory.Delete(unzipPath, true);
                            ZipClass.UnZip(fi.FullName, unzipPath);
                        }
                        catch { returnStr = "{complete:false,msg:'备份文件解压失败！'}"; goto Return; }
                        fi.Delete();

                        string sFile = getBakInfoFile(unzipPath);
                        if (string.IsNullOrEmpty(sFile))
                        {
                            returnStr = "{complete:false,msg:'备份中缺少必要的文件！'}";
                            goto Return;
                        }

                        // The backup list is read here only to look for name clashes.
                        // RestoreBackup reads the same file again.
                        List<DataBackup> dbs = null;
                        using (FileStream fsRead = new FileStream(sFile, FileMode.Open))
                        {
                            BinaryFormatter bf = new BinaryFormatter { Binder = new TempletFileBinder() }; //只认备份文件中的类型
                            try
                            {
                                Object obj = bf.Deserialize(fsRead);
                                dbs = (List<DataBackup>)obj;
                            }
                            catch
                            {
                                returnStr = "{complete:0,msg:'备份中的数据文件无效！'}";
                                goto Return;
                            }
                        }

                        // The first backed-up template whose TableName already exists stops the
                        // check with complete:2. The extracted folder is left in place so a later
                        // RestoreBackup call, with the client's overWrite choice, can use it.
                        foreach (DataBackup db in dbs)
                        {
                            Templet templet = db.Templet;
                            Templet t = Templets.getTemplet(templet.TableName);
                            if (t != null)
                            {
                                returnStr = "{complete:2,msg:'点击\"确定\"覆盖源模板，点击\"取消\"恢复为新模板。'}";
                                goto Return;
                            }
                        }
                        // With no clashes the restore runs at once as new templates.
                        // RestoreBackup's finally then removes the extracted folder.
                        returnStr = RestoreBackup(_folderid, false);
                        goto Return;
                    }
                    else
                    {
                        returnStr = "{complete:0,msg:'无效的文件！'}";
                        goto Return;
                    }
                }
                // Reached only when the uploaded file was not found, since every branch inside
                // jumps to Return.
                returnStr = "{complete:0,msg:'找不到所上传的文件！请重试。'}";
            }
            catch (Exception ex)
            {
                returnStr = "{complete:0,msg:'" + ex.Message.Replace("'", "\"") + "'}";
            }

        Return:
            return returnStr;
        }

        /// <summary>
        /// Returns the first top-level *.schema file, or failing that the first *.data file, or
        /// null when neither exists. When several match, the one picked depends on the order
        /// Directory.GetFiles returns.
        /// </summary>
        private static string getBakInfoFile(string unzipPath)
        {
            string fileName = null;
            string[] fs = Directory.GetFiles(unzipPath, "*.schema");
            if (fs.Length == 0)
                fs = Directory.GetFiles(unzipPath, "*.data");
            if (fs.Length > 0)
                fileName = fs[0];
            return fileName;
        }

        /// <summary>
        /// Deletes the template's workflow, then drops its entries from the cached startable flows
        /// so the user context matches. Returns an empty string on success and the exception
        /// message on failure.
        /// </summary>
        [WebMethod]
        public static string DelFlow(int tid)
        {
            int templetId = tid;
            try
            {
                wf.DelTempletWorkFlow(templetId);
                ui.UserContext.StartableFlows.RemoveAll(fw => fw.TempletID == templetId);
                return "";
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        [WebMethod]
        public static String RestoreBackup(int _folderid, bool overWrite)
        {
            #region 许可判断
            // This return happens before the try block, so the finally cleanup does not run and
            // the extracted folder remains.
            if (License.OutofRecordLimit())
                return "{complete:0,msg:'根据系统当前的授权状态，不能添加更多数据！请注册或升级授权以解除此限制。'}";
            #endregion

            string unzipPath = HttpContext.Current.Server.MapPath(".") + "\\Temp\\UnZip_" + HttpContext.Current.Session.SessionID + "\\";

            try
            {
                string sFile = getBakInfoFile(unzipPath);
                if (string.IsNullOrEmpty(sFile))
                    return "{complete:false,msg:'备份中缺少必要的文件！'}";

                List<DataBackup> dbs = null;
                using (FileStream fsRead = new FileStream(sFile, FileMode.Open))
                {
                    BinaryFormatter bf = new BinaryFormatter { Binder = new TempletFileBinder() }; //只认备份文件中的类型
                    try
                    {
                        Object obj = bf.Deserialize(fsRead);
                        dbs = (List<DataBackup>)obj;
                    }
                    catch { return "{complete:0,msg:'备份中的数据文件无效！'}"; }
                }

                // rs maps an original table name to the name AddTempletSchema actually used, for
                // templates whose name changed when created as new.
                bool modifyWorkFlow = false;
                Dictionary<string, string> rs = new Dictionary<string, string>();
                foreach (DataBackup db in dbs)
                {
                    Templet templet = db.Templet;
                    if (templet.WorkFlow != null)
                        modifyWorkFlow = true;

                    List<Field> bakFields = db.Fields;
                    Templet curTemplet = null;
                    // Any positive DefaultDir is reset to 0 before the template is saved or
                    // created.
                    if (templet.DefaultDir > 0)//需限制目录
                        templet.DefaultDir = 0;
                    curTemplet = Templets.getTemplet(templet.TableName);
                    int tableId;
                    // An existing table is overwritten only when overWrite is true. Otherwise a
                    // new template is created even if the name clashes, and AddTempletSchema may
                    // then rename it.
                    if (curTemplet != null && overWrite)
                    {
                        if (Power.getTempletPower(curTemplet.ID).MainPower != OperatePower.All)
                            return "{complete:0,msg:'恢复《" + curTemplet.Name + "》时出错：没有权限！'}";
                        // When the ids differ, the backup template and its fields are moved onto
                        // the existing template's id so the updates below hit the current rows.
                        if (curTemplet.ID != templet.ID)
                        {
                            templet.ID = curTemplet.ID;
                            bakFields.ForEach(bakField => bakField.TempletID = curTemplet.ID);
                        }
                        templet.FolderID = _folderid;
                        Templets.Update(templet);
                        Data.ClearObjItem(curTemplet.ID);

                        List<Field> oldFields = Fields.getFields(curTemplet.ID, false, false);
                        // Every backup field id is zeroed first. A field still at 0 after the
                        // matching pass is therefore one with no old counterpart.
                        bakFields.ForEach(bakField => bakField.ID = 0);
                        // Old fields are matched to backup fields by name, ignoring case. For
                        // example, with old Name(7) and Age(8) and backup Name and Phone, Name
                        // takes id 7 and is updated, Age is deleted, and Phone stays 0.
                        oldFields.ForEach(oldField =>
                        {
                            Field bakField = bakFields.Find(
                                f => string.Equals(f.FieldName, oldField.FieldName, StringComparison.OrdinalIgnoreCase));
                            if (bakField != null)
                            {
                                bakField.ID = oldField.ID;
                                Fields.Update(bakField);
                            }
                            else
                                Fields.DelField(oldField.ID);
                        });
                        // A backup field still at 0 takes the id of an old field with exactly the
                        // same name if there is one. Otherwise Fields.Append adds it and its new
                        // id is kept, so Phone from the example gets a fresh id.
                        bakFields.ForEach(bakField =>
                        {
                            if (bakField.ID == 0)
                            {
                                Field exists = oldFields.Find(f => f.FieldName == bakField.FieldName);
                                if (exists == null)
                                {
                                    bakField.ID = Fields.Append(bakField);
                                }
                                else
                                    bakField.ID = exists.ID;
                            }
                        });

                        tableId = templet.ID;
                        // Only the overwrite branch remaps the workflow. Its id is reset to 0 and
                        // it is pointed at the target template before wf.Save.
                        if (templet.WorkFlow != null)
                        {
                            WorkFlow flow = templet.WorkFlow;
                            flow.ID = 0;
                            flow.TempletID = tableId;
                            if (flow.FieldMaps != null)
                            {
                                Dictionary<int, int> dic = new Dictionary<int, int>();
                                // FieldMaps keys share an id space with the node field lists and
                                // carry field names as values. Each name is looked up in the
                                // target table, so {12:"Name"} with Name now at id 7 gives dic
                                // {12:7}.
                                foreach (KeyValuePair<int, string> map in flow.FieldMaps)
                                {
                                    Field field = Fields.getField(tableId, map.Value);
                                    if (field != null)
                                        dic.Add(map.Key, field.ID);

                                }
                                // Node field lists are rewritten through dic, and ids without a
                                // mapping are dropped. Editable ids [12,13] become [7] when only
                                // 12 maps.
                                foreach (FlowNode fn in flow.FlowNodes)
                                {
                                    if (fn.Power.EditableFieldIds != null && fn.Power.EditableFieldIds.Count > 0)
                                    {
                                        List<int> li = new List<int>(fn.Power.EditableFieldIds);
                                        fn.Power.EditableFieldIds.Clear();
                                        foreach (int r in li)
                                        {
                                            int nr;
                                            if (dic.TryGetValue(r, out nr))
                                                fn.Power.EditableFieldIds.Add(nr);
                                        }
                                    }
                                    if (fn.Power.HiddenFieldIds != null && fn.Power.HiddenFieldIds.Count > 0)
                                    {
                                        List<int> li = new List<int>(fn.Power.HiddenFieldIds);
                                        fn.Power.HiddenFieldIds.Clear();
                                        foreach (int r in li)
                                        {
                                            int nr;
                                            if (dic.TryGetValue(r, out nr))
                                                fn.Power.HiddenFieldIds.Add(nr);
                                        }
                                    }
                                }
                            }
                            wf.Save(flow);
                        }
                    }
                    else
                    {
                        // Creating a template needs the create-template right. When this returns
                        // mid-loop, earlier entries in dbs have already been restored.
                        if (!ui.UserContext.RolePower.EnCreatTemplet)
                            return "{complete:0,msg:'恢复《" + templet.Name + "》时出错：该操作需要模板创建权限！'}";
                        string origName = templet.TableName;
                        // AddTempletSchema may change templet.TableName. Only names that actually
                        // changed are recorded for FixTableName.
                        tableId = Templets.AddTempletSchema(templet, bakFields, _folderid, true);
                        if (templet.TableName != origName)
                            rs.Add(origName, templet.TableName);
                    }

                    // Row data is restored into the target table, either the existing id or the
                    // newly created one, from files in the extracted folder.
                    Templets.RestoreData(db, tableId, unzipPath);
                }

                if (modifyWorkFlow)
                    ui.UserContext.StartableFlows = wf.getStartableFlows(ui.UserContext.UserInfo);
                // FixTableName receives every rename together with all backed-up templates, after
                // the loop, so every template already exists when names are fixed.
                Templets.FixTableName(rs, dbs.ConvertAll(db => db.Templet));

                #region 复制文件

                // Only files whose path matches the allowed upload extensions are copied. The rest
                // are counted and reported in the warning.
                Regex attachRe = new Regex(Comm.getUploadAllowedExts(false, false),
                    RegexOptions.Compiled | RegexOptions.IgnoreCase);
                int ignoreFilesCount = 0;
                // UploadFiles and UploadPicts are copied into a subfolder named after
                // Sys.DatabaseType. The UserFiles folders keep the same relative path and are
                // created if missing.
                string[] paths = new String[] { "UploadFiles", "UploadPicts", @"UserFiles\files", @"UserFiles\images", @"UserFiles\flash" };
                foreach (string path in paths)
                {
                    string sourcePath = unzipPath + path + "\\";
                    if (!Directory.Exists(sourcePath))
                        continue;
                    string tempPath = "Temp\\UnZip_" + HttpContext.Current.Session.SessionID + "\\" + path;
                    string destPath = path;
                    if (path == "UploadFiles" || path == "UploadPicts")
                        destPath += "\\" + Sys.DatabaseType.ToString();
                    else
                    {
                        // The destination is made by replacing the relative temp segment inside
                        // the absolute source path. For example,
                        // <root>\Temp\UnZip_abc\UserFiles\files\ becomes <root>\UserFiles\files\.
                        string mPath = sourcePath.Replace(tempPath, destPath);
                        if (!Directory.Exists(mPath))
                            Directory.CreateDirectory(mPath);
                    }
                    // The Thumbs.db file is deleted before listing so it is neither copied nor
                    // counted as ignored.
                    File.Delete(sourcePath + "Thumbs.db");
                    string[] files = Directory.GetFiles(sourcePath);
                    for (int j = 0; j < files.Length; j++)
                    {
                        string fileName = files[j];
                        if (attachRe.IsMatch(fileName))
                        {
                            string destFile = fileName.Replace(tempPath, destPath);
                            // Attributes are reset to Normal before overwriting, so a read-only
                            // destination file does not make File.Copy fail.
                            if (File.Exists(destFile))
                                File.SetAttributes(destFile, FileAttributes.Normal);
                            File.Copy(fileName, destFile, true);
                        }
                        else
                            ignoreFilesCount++;
                    }
                }

                #endregion

                string warning = "";
                if (ignoreFilesCount > 0)
                {
                    warning = "待恢复的文件中有" + ignoreFilesCount + "个因为不是允许上传的文件类型而被忽略！";
                }
                Users.OperaLog("向系统中恢复了数据");

                return "{complete:1,msg:'" + warning + "'}";
            }
            catch (Exception ex)
            { return "{complete:0,msg:'" + ex.Message.Replace("'", "\"") + "'}"; }
            finally
            {
                // This cleanup runs for every return inside the try, including error returns. When
                // the server software string contains a certain marker, the folder is deleted on a
                // separate thread instead of inline.
                string sv = HttpContext.Current.Request.ServerVariables["Server_SoftWare"];
                if(sv.IndexOf("UltiDev") > -1)
                    new Thread(delegate() { Util.DeleteFolder(unzipPath, false); }).Start();
                else
                    Util.DeleteFolder(unzipPath, false);
            }
        }

        #endregion

        #region Event

        /// <summary>
        /// The script key includes the control's ID, so each control registers its own
        /// attMouseEvent call once per request.
        /// </summary>
        protected void AttMouseEvent(object sender, EventArgs e)
        {
            Control ctrl = (Control)sender;
            ScriptManager.RegisterStartupScript(ctrl, this.GetType(), "AttMouseEvent_" + ctrl.ID, "attMouseEvent('" + ctrl.ClientID + "');", true);
        }

        /// <summary>
        /// The folder and its order entries are removed and Sys is saved right away. Deleting the
        /// static HTML runs on a background thread after BindTempletFolders has refreshed the list.
        /// </summary>
        protected void DelFolder(object sender, EventArgs e)
        {
            int templetFolderId = int.Parse(curFolderId.Value);
            Templet[] templets = Templets.getTemplets(templetFolderId);
            Templets.delTempletFolder(templetFolderId);
            Sys.TempletOrders.RemoveOrders(templetFolderId);
            Sys.Save();
            // Profile and the templet array are read into locals before the thread starts, so the
            // thread uses these captured values rather than the page.
            ProfileCommon profile = Profile;
            new Thread(delegate()
            {
                string htmlDir = "Templets/" + templetFolderId + "";
                if (Directory.Exists(MapPath(htmlDir))) Directory.Delete(MapPath(htmlDir), true);
                // Per-content HTML files are removed only for the first template in the folder,
                // and only when the folder had any templates.
                if (templets.Length == 0) return;
                SiteConfig sc = SiteConfig.SiteOption;
                foreach (Content content in Data.getEntityData(templets[0].ID))
                {
                    // The path pattern comes from the site options and is resolved per content by
                    // ParseDefaultTags, using the first template and the captured profile.
                    string path = sc.HtmlDir + "/" + templetFolderId + "/" + sc.ContentFileName;
                    path = Util.ParseDefaultTags(path, templets[0], content, profile);
                    if (File.Exists(MapPath(path))) File.Delete(MapPath(path));
                }
            }).Start();
            BindTempletFolders();
        }

        protected void BindAll(object sender, EventArgs e)
        {
            // A search from the seek control clears the folder panel and binds templates whose
            // name matches the trimmed posted event argument. Any other sender rebinds the folders
            // and all templates.
            if (sender == seek)
            {
                upDirs.ContentTemplateContainer.Controls.Clear();
                upDirs.Update();
                string tempName = Request.Form[postEventArgumentID];
                if (!String.IsNullOrEmpty(tempName))
                    tempName = tempName.Trim();
                BindTemplets(tempName);
            }
            else
            {
                BindTempletFolders();
                BindTemplets(null);
            }
        }

        #endregion

        //--------辅助

        #region 模板目录

        private void BindTempletFolders()
        {
            // Shows a subfolder only to a system admin, or when it holds at least one template the
            // user can reach. Outside data-admin mode that means full power, in data-admin mode
            // write power, and templates with no data power are removed first.
            upDirs.ContentTemplateContainer.Controls.Clear();
            List<TempletFolder> subs = Templets.getSubDirs(folderid, (SortSetting)ViewState["Sort"]);

            StringBuilder builder = new StringBuilder();
            OperatePower op;
            //--------数据管理 和 可管理的模板
            if (curPageMode != PageMode.DataAdmin)
                op = OperatePower.All;
            else
                op = OperatePower.Write;
            List<Templet> tmps = Templets.getTemplets(op, true);
            //检查是否有权限维护某模板所在的目录
            tmps.RemoveAll(t => Power.GetTempletDataPower(t.ID) == DataPower.None);//去除无权限的
            foreach (TempletFolder tf in subs)
            {
                if (ui.UserContext.RolePower.SysAdmin || Templets.ExistChildren(tf.ID, tmps))
                    builder.Append("<div class='obj templetdir'><div></div><span id='D" + tf.ID + "'>" + HttpUtility.HtmlEncode(tf.Name) + "</span></div>");
            }
            upDirs.ContentTemplateContainer.Controls.Add(new LiteralControl(builder.ToString()));
            // Update is called only on postbacks. On the first load the literal renders with the
            // page.
            if (IsPostBack)
                upDirs.Update();
        }

        #endregion
    }
}
