/*
 * Accepts one or more posted files and answers with a single-quoted object holding error, msg and
 * files. With mode=edit, each name is checked against the pattern from Comm.getUploadAllowedExts
 * and saved under the application's Temp folder with a random name, photos through ImageTool with
 * a size cap. Each saved name is then recorded in ui.UploadedFiles under the decoded UploadID.
 * Otherwise only rar, zip, xls, xml or templet names are accepted, and they are saved by their own
 * name. The first rejected or failing file stops the loop, and its message becomes the error.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.SessionState;
using System.Text.RegularExpressions;

namespace velleno.web
{
    /// <summary>
    /// 该页面用于接收单个文件的上传请求。
    /// 上传请求Request参数：【UploadID】【mode=edit:编辑时上传的图片】【photo:编辑时上传的图片是否为“照片”】
    /// 上传时客户端应以POST方式发送文件。
    /// 返回格式为：
    /// {'error':'','msg':'上传成功','files':['临时文件名1','临时文件名2']}
    /// </summary>
    public class AjaxUpload : Page, IRequiresSessionState
    {
        protected new ProfileCommon Profile
        {
            get
            {
                return ((ProfileCommon)(Context.Profile));
            }
        }

        protected new ASP.global_asax ApplicationInstance
        {
            get
            {
                return ((ASP.global_asax)(Context.ApplicationInstance));
            }
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            Response.Cache.SetCacheability(HttpCacheability.NoCache); //禁止浏览器缓存
            Response.Cache.SetNoStore(); //禁止缓存

            // All three stay empty unless set; strFiles collects quoted names joined by commas,
            // e.g. 'a.jpg','b.png'.
            string strError = "";
            string strMsg = "";
            string strFiles = "";
            HttpFileCollection files = Request.Files;
            
            if (files.Count > 0)
            {
                try
                {
                    #region 编辑时上传的文件保存在Temp文件夹内，并按UploadID记录

                    if (Request["mode"] == "edit") //编辑时，需要按照UploadID记录编辑时上传的文件
                    {
                        string sUploadID = Server.UrlDecode(Request["UploadID"]); //取得唯一标识
                        // bool.Parse throws when photo is missing or not true/false, and the outer
                        // catch turns that into the error text.
                        bool isPhoto = bool.Parse(Request["photo"]);
                        string sPhysicalApplicationPath = Request.PhysicalApplicationPath;
                        string sPattern = Comm.getUploadAllowedExts(isPhoto, false);
                        for (int i = 0; i < files.Count; i++)
                        {
                            // Straight quotes and # become full-width look-alikes, so a name
                            // cannot close the single-quoted string in the response.
                            string sFile = System.IO.Path.GetFileName(files[i].FileName).Replace('\'', '‘').Replace('#', '＃');
                            if (!Regex.IsMatch(sFile, sPattern, RegexOptions.IgnoreCase)) { throw new Exception("不允许的文件类型！"); }
                            // The name is listed before the file is saved, so if saving then fails
                            // the response still lists it alongside the error.
                            if (strFiles != "") { strFiles += ","; }
                            strFiles += "'" + sFile + "'";
                            string sFileName = System.IO.Path.GetFileNameWithoutExtension(sFile);
                            // For example Photo.JPG is stored as F plus a random string plus .jpg,
                            // while sFileName keeps Photo.
                            string sTempFile = "F" + Util.GenerateRanString() + System.IO.Path.GetExtension(sFile).ToLower();
                            if (isPhoto)
                            { //照片如果大于最大限制，则自动缩小
                                int maxsize;
                                // A PhotoLimit below 1 means no cap: int.MaxValue is passed as
                                // both size arguments.
                                if (Sys.PhotoLimit >= 1)
                                { maxsize = Sys.PhotoLimit; }
                                else
                                { maxsize = int.MaxValue; }
                                try
                                {
                                    // The returned name replaces sTempFile, so the recorded key is
                                    // whatever SavePostedImage reports.
                                    sTempFile = ImageTool.SavePostedImage(files[i], string.Format("{0}{1}{2}", sPhysicalApplicationPath, "Temp\\", sTempFile), maxsize, maxsize);
                                }
                                catch (Exception exception)
                                {
                                    strError = exception.Message;
                                    throw;
                                }
                            }
                            else
                            {
                                files[i].SaveAs(string.Format("{0}{1}{2}", sPhysicalApplicationPath, "Temp\\", sTempFile));
                            }
                            // Entries accumulate per UploadID across requests; Dictionary.Add
                            // throws if the same temp name is already recorded, and that message
                            // becomes the error.
                            if (ui.UploadedFiles.ContainsKey(sUploadID))
                            {
                                ui.UploadedFiles[sUploadID].Add(sTempFile, sFileName);
                            }
                            else
                            {
                                Dictionary<string, string> dic = new Dictionary<string, string>();
                                dic.Add(sTempFile, sFileName);
                                ui.UploadedFiles.Add(sUploadID, dic);
                            }
                        }
                    }

                    #endregion

                    #region 上传请求未包含“mode”参数时，文件保存到当前目录
                    else
                    {
                        for (int i = 0; i < files.Count; i++)
                        {
                            string sFile = System.IO.Path.GetFileName(files[i].FileName).Replace('\'', '‘').Replace('#', '＃');
                            // This fixed pattern takes the place of the configurable one used in
                            // edit mode.
                            if (!Regex.IsMatch(sFile, "\\.(rar|zip|xls|xml|templet)$", RegexOptions.IgnoreCase)) { throw new Exception("不允许的文件类型！"); }
                            if (strFiles != "") { strFiles += ","; }
                            strFiles += "'" + sFile + "'";
                            // Unlike edit mode, the original name is kept and the folder is
                            // relative to the current page's directory.
                            files[i].SaveAs(Server.MapPath(".") + "\\Temp\\" + sFile);
                        }
                    }

                    #endregion

                    strMsg = "Uploaded successfully！";
                }
                catch (Exception exception)
                {
                    strError = exception.Message;
                }
            }
            else
            {
                strError = "必须选择一个文件！";
            }

            // On success error is empty; on failure msg is empty.
            Response.Write("{'error':'" + strError + "','msg':'" + strMsg + "','files':[" + strFiles + "]}");
            Response.End();
        }
    }
}
