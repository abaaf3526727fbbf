/*
 * Serves the Ajax requests of the front-end pages. Page_Load turns off caching and turns away
 * anonymous callers when the system denies anonymous access, unless the request names a tunnel key
 * that is registered in Application. It then branches on the "action" parameter, writes plain
 * text, JSON or HTML, and ends the response. Tunnel entries are kept in Application under
 * "tunnel_" plus the key; operaTunnel creates and clears them, and both the login gate and the
 * upload branch read them. getValue, getRssContent, ToGenerate and getSubscription return values
 * that the dispatcher writes out. getSubscription also reads, prunes and refreshes the shared
 * ui.onlineUsers map.
 */
using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Data.Common;
using System.Net;
using System.Xml;
using System.Web;
using System.Web.UI;
using System.Web.Caching;
using System.Web.UI.WebControls;
using System.Collections.Generic;
using System.Collections.Concurrent;
using velleno.Model;

namespace velleno
{
    /// <summary>
    /// 该类支持本系统前台程序页的Ajax操作
    /// </summary>
    public class get : Page
    {
        /// <summary>
        /// Static, so every request shares one lock. operaTunnel holds it while it reads, writes or
        /// removes a tunnel entry, so a poll that reads a message and then clears it cannot
        /// interleave with an enter or quit on the same key.
        /// </summary>
        private static readonly object lockObj = new object();

        #region Common
        /// <summary>
        /// Typed view of the current user's profile. The pophelp, delSign and addSign branches
        /// change it and then call Profile.Save so the change persists.
        /// </summary>
        protected ProfileCommon Profile
        {
            get { return (ProfileCommon)Context.Profile; }
        }

        protected ASP.global_asax ApplicationInstance
        {
            get { return (ASP.global_asax)this.Context.ApplicationInstance; }
        }

        private bool IsDomainMode(Uri url)
        {
            return url.HostNameType == UriHostNameType.Dns && url.Host.IndexOf(".") > 0;
        }

        /// <summary>
        /// Both paths go through Path.GetFullPath, so ".." segments are resolved before the
        /// comparison. The trailing separator keeps a sibling such as "Temp2" from matching the
        /// prefix "Temp". For example, folder "C:\app\Temp" and path "C:\app\Temp\..\web.config"
        /// resolve to "C:\app\Temp\" and "C:\app\web.config", which gives false.
        /// </summary>
        private static bool IsInFolder(string folder, string path)
        {
            string root = Path.GetFullPath(folder);
            if (!root.EndsWith(Path.DirectorySeparatorChar.ToString())) root += Path.DirectorySeparatorChar;
            return Path.GetFullPath(path).StartsWith(root, StringComparison.OrdinalIgnoreCase);
        }
        #endregion
        protected void Page_Load(object sender, EventArgs e)
        {
            // Polling and lookup answers change on every call, so neither browsers nor proxies may
            // cache or store them. text/plain is the default, and individual branches override it.
            Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();
            Response.ContentType = "text/plain";
            Response.Clear();
            // An anonymous request gets through only if DenyAnonymous is off, or if its tunnel
            // parameter names a live Application entry. A missing tunnel gets the login message; a
            // tunnel that is not registered gets the "target not receiving" message.
            if (!Request.IsAuthenticated
                && Sys.DenyAnonymous
                && (string.IsNullOrEmpty(Request["tunnel"]) || Application["tunnel_" + Request["tunnel"]] == null))
            {
                Response.Write(string.IsNullOrEmpty(Request["tunnel"]) ?  "请先登录！" : "目标端非接收状态，请检查，或重新扫码操作！");
            }
            else switch (Request["action"])
            {
                case "subscription":
                    Response.ContentType = "application/json";
                    Subscription subscription = getSubscription();
                    Response.Write(Util.ToJson(subscription, false));
                    break;
                case "ac":
                    Response.ContentType = "application/json";
                    int count;
                    // A missing or non-numeric count becomes 30, and the value is then clamped to
                    // 1..99. For example, 0 becomes 1 and 500 becomes 99.
                    if (!int.TryParse(Request["count"], out count)) count = 30;
                    count = Math.Max(1, Math.Min(99, count));
                    string term = Request["term"], acfid = Request["acfid"], exclude = Request["exclude"], context = Request["context"];
                    string json = "null";
                    // A term longer than 100 characters skips the lookup and returns the literal
                    // "null". An empty term still queries.
                    if (string.IsNullOrEmpty(term) || term.Length <= 100)
                    {
                        string[] items = Data.GetCompletionList(term, count, acfid, context, exclude, null, ui.My.RolePower);
                        if (items != null) json = Util.ToJson(items, false);
                    }
                    Response.Write(json);
                    break;
                case "getValue":
                    Response.Write(getValue());
                    break;
                case "getRss":
                    Response.Write(getRssContent());
                    break;
                case "renewVs":
                    // Re-inserts the cached ViewStatePack with a 16-minute sliding expiration,
                    // which keeps a page's view state alive while it is open. A missing key or an
                    // entry that is already gone ends the branch with no output.
                    string vskey = Request["vskey"];
                    if (string.IsNullOrEmpty(vskey)) break;
                    CacheItemRemovedCallback onRemove = null;
                    var pack = (ViewStatePack)HttpRuntime.Cache[vskey];
                    if (pack == null) break;
                    // Insert replaces the existing entry, and that fires the removal callback of
                    // the old entry with reason Removed. The callback sees the same pack with
                    // Renewing set and skips saving. The flag is reset afterwards, so any later
                    // non-expiry removal writes the pack through Comm.SaveViewState.
                    pack.Renewing = true;
                    HttpRuntime.Cache.Insert(vskey, pack, null, DateTime.MaxValue, TimeSpan.FromMinutes(16), CacheItemPriority.NotRemovable, onRemove ?? (onRemove = (strKey, value, reason) =>
                    {
                        if (reason != CacheItemRemovedReason.Expired)        //过期。浏览器可能自动关闭导致缓存中断……暂时不作处理
                        {
                            ViewStatePack pk = (ViewStatePack)value;
                            if (!pk.Renewing) Comm.SaveViewState(strKey, pk);
                        }
                    }));
                    pack.Renewing = false;
                    break;
                case "submitUrl":
                    // Records the base URL that clients used to reach the site, one per UrlType,
                    // in Sys.PublicUrls. A loopback host counts as Local. A dotted DNS name or a
                    // non-private IP literal counts as Public. A bare machine name or a private IP
                    // counts as Local.
                    string url = Request["url"];
                    if (string.IsNullOrEmpty(url)) break;
                    Uri u = new Uri(url);
                    UrlType type = UrlType.Local;
                    if (!u.IsLoopback)
                    {
                        if (IsDomainMode(u) || (!Util.IsPrivateIp(u.Host) && u.HostNameType != UriHostNameType.Dns))
                        {
                            // A public IP literal never replaces a stored Public URL whose host is
                            // a domain name, so visiting by bare IP keeps an existing domain
                            // binding.
                            if (!IsDomainMode(u)
                                && Sys.PublicUrls.TryGetValue(UrlType.Public, out string _url)
                                && IsDomainMode(new Uri(_url))) break;  //排除确认使用与公网绑定的IP登录！
                            type = UrlType.Public;
                        }
                        else type = UrlType.Local;
                    }
                    // The value is scheme, host and port plus the virtual path. It is compared
                    // case-insensitively and stored in lower case, and Sys.Save runs only when the
                    // value actually changes, not on every call.
                    string preValue = u.GetLeftPart(UriPartial.Authority) + Sys.VirtualPath;
                    if (Sys.PublicUrls.TryGetValue(type, out string prevUrl) && preValue.Equals(prevUrl, StringComparison.OrdinalIgnoreCase))
                    {
                        break;
                    }
                    Sys.PublicUrls[type] = preValue.ToLower();
                    Sys.Save();
                    break;
                case "getbaseurl":
                    Response.Write(ui.getBaseUrl());
                    break;
                case "upload":
                    // The reply is a JSON-like object in single quotes, sent as text/html. In demo
                    // mode all uploads are refused before any file is read.
                    Response.ContentType = "text/html";
                    #region isDemo
                    if (Sys.IsDemo)
                    {
                        Response.Write("{'error':'演示版禁止上传文件！','msg':'演示版禁止上传文件！'}");
                        break;
                    }
                    #endregion
                    string err = "", ids = "", names = "", notAllowedNames = "", tooBigNames = "";
                    HttpFileCollection files = Request.Files;
                    if (files.Count > 0)
                    {
                        try
                        {
                            int dirid = 0;
                            bool isImage = false;
                            // hasDir is true only when dirid parses. When the photo flag is
                            // missing or does not parse, image mode can still come from a tunnel
                            // whose Application value is the string "true".
                            bool hasDir = int.TryParse(Request["dirid"], out dirid);
                            if (!Util.TryParseBool(Request["photo"], out isImage))
                            {
                                string tunnel = Request["tunnel"];
                                if (!string.IsNullOrEmpty(tunnel) && Application["tunnel_" + tunnel] as string == "true") isImage = true;
                            }
                            // There are two modes. The first, for shared folders or edit mode,
                            // stores files under random names and checks per-file size limits. The
                            // second saves into Temp under the client's own name, using a fixed
                            // extension whitelist.
                            if (hasDir || Request["mode"] == "edit")
                            {
                                string allowed = Comm.getUploadAllowedExts(isImage, false);
                                // Shared-folder uploads go under Files\<DatabaseType>\, and
                                // edit-mode uploads go under Temp\.
                                string pathPre = hasDir ? "Files\\" + Sys.DatabaseType.ToString() + "\\" : "Temp\\";
                                for (int i = 0; i < files.Count; i++)
                                {
                                    var file = files[i];
                                    string filename = Path.GetFileName(file.FileName);
                                    // The characters & ' # become full-width look-alikes, so the
                                    // name carries none of them into the quoted id and name lists
                                    // written in the reply.
                                    filename = filename.Replace('&', '＆').Replace('\'', '‘').Replace('#', '＃');
                                    // A type that is not allowed, or any .aspx file even if the
                                    // pattern would accept it, is collected with brackets and
                                    // braces removed and skipped. The rest of the batch continues.
                                    if (!Regex.IsMatch(filename, allowed, RegexOptions.IgnoreCase)
                                        || filename.EndsWith(".aspx", StringComparison.OrdinalIgnoreCase))
                                    {
                                        notAllowedNames += Regex.Replace(filename, @"[\[\]\{\}]+", "") + ",";
                                        continue;
                                    }
                                    // The stored name is "F" plus a six-character random code and
                                    // the extension, with the random part lower-cased. For
                                    // example, code "Q7KX2M" and "Plan.PDF" give "Fq7kx2m.pdf".
                                    // The original base name is kept only as the display name.
                                    string extension = Path.GetExtension(filename), name = Path.GetFileNameWithoutExtension(filename),
                                        path = "F" + (Util.RanCode(6) + extension).ToLower(),
                                        toSave = string.Format("{0}{1}{2}", Sys.AppPath, pathPre, path);
                                    // PhotoLimit 0 forbids images and throws, which ends the
                                    // batch. A negative value means no pixel cap, with the
                                    // MaxFileSize check applied. A positive value is passed as the
                                    // maximum width and height, with no byte check. The path
                                    // returned by SavePostedImage replaces the planned one.
                                    if (isImage)
                                    {
                                        if (Sys.PhotoLimit == 0) throw new Exception("系统当前禁止上传图片！");
                                        if (Sys.PhotoLimit < 0 && Sys.MaxFileSize > 0 && file.ContentLength > Sys.MaxFileSize * 1024L)
                                        {
                                            tooBigNames += Regex.Replace(filename, @"[\[\]\{\}]+", "") + ",";
                                            continue;
                                        }
                                        int max = Sys.PhotoLimit < 0 ? int.MaxValue : Sys.PhotoLimit;
                                        path = ImageTool.SavePostedImage(file, toSave, max, max);
                                    }
                                    else
                                    {
                                        // MaxFileSize is in KB: 0 forbids files, and a negative
                                        // value means no limit. For example, 2048 allows up to
                                        // 2,097,152 bytes. The 1024L keeps the multiplication in
                                        // long arithmetic.
                                        if (Sys.MaxFileSize == 0) throw new Exception("系统当前禁止上传文件！");
                                        if (Sys.MaxFileSize > 0 && file.ContentLength > Sys.MaxFileSize * 1024L)
                                        {
                                            tooBigNames += Regex.Replace(filename, @"[\[\]\{\}]+", "") + ",";
                                            continue;
                                        }
                                        file.SaveAs(toSave);
                                    }
                                    // ids and names build up as quoted, comma-terminated lists.
                                    // The final comma is trimmed when the reply is written.
                                    ids += "'" + path + "',";
                                    names += "'" + Regex.Replace(name, @"[\[\]\{\}]+", "") + "',";
                                    // 编辑时上传的文件按上传控件的标识记下，控件回发时取走
                                    if (!hasDir && !string.IsNullOrEmpty(Request["UploadID"])) ui.AddUploadedFile(Request["UploadID"], path, name);
                                    // In shared-folder mode each saved file is registered with its
                                    // creator, time, size and folder. A failed registration
                                    // throws, and because the catch only records the message, the
                                    // reply still lists the files handled before the failure.
                                    if (hasDir)
                                    {
                                        SharedFile sfile = new SharedFile(name, path)
                                        {
                                            Creator = Util.getUserName(),
                                            CreateTime = DateTime.Now,
                                            Size = file.ContentLength,
                                            Dir = dirid
                                        };
                                        if (!SharedFiles.AddFile(sfile)) throw new Exception("文件上传失败！");
                                    }
                                }
                            }
                            else
                            {
                                // Image mode reuses the image whitelist. Otherwise only rar, zip,
                                // xls, xlsx, xml, templet and wav files are accepted.
                                string allowed = isImage ? Comm.getUploadAllowedExts(true, false) : @"\.(rar|zip|xls|xlsx|xml|templet|wav)$";
                                Regex allowedExt = new Regex(allowed, RegexOptions.IgnoreCase);
                                for (int i = 0; i < files.Count; i++)
                                {
                                    string file = Path.GetFileName(files[i].FileName);
                                    // savename applies only to a single-file upload, and it keeps
                                    // the extension of the original file.
                                    if (!string.IsNullOrEmpty(Request["savename"]) && files.Count == 1) file = Request["savename"] + Path.GetExtension(file);
                                    file = file.Replace(";", "；").Replace('%', '％').Replace('&', '＆').Replace('+', '＋').Replace('\'', '‘').Replace('#', '＃');
                                    // Unlike the first mode, a bad extension throws and stops the
                                    // remaining files instead of being collected.
                                    if (!allowedExt.IsMatch(file)) throw new Exception("不允许的文件类型！");
                                    string filepath = Sys.AppPath + "Temp\\" + file;
                                    // Rejects any name that, once resolved, lands outside Temp,
                                    // for example a savename containing "..\".
                                    if (!IsInFolder(Sys.AppPath + "Temp\\", filepath)) throw new Exception("不允许的文件名！");
                                    files[i].SaveAs(filepath);
                                    ids += "'" + file + "',";
                                    names += "'" + Regex.Replace(file, @"[\[\]\{\}]+", "") + "',";
                                }
                            }
                        }
                        catch (Exception e1)
                        {
                            err = e1.Message;
                        }
                    }
                    else err = "必须选择一个文件！";
                    // Builds the combined message. For example, a rejected "a.exe" and an
                    // oversized "b.zip" produce the type list, a full-width comma, then the size
                    // message with the KB limit and "b.zip".
                    if (notAllowedNames != "") err += "不允许的文件类型：" + notAllowedNames.TrimEnd(',');
                    if (tooBigNames != "")
                    {
                        if (notAllowedNames != "") err += "，";
                        err += "文件大小超出限制(" + Sys.MaxFileSize + "KB)：" + tooBigNames.TrimEnd(',');
                    }
                    Response.Write("{'error':'" + ui.ProcessMsgForJs(err) + "','files':[" + ids.TrimEnd(',') + "],'names':[" + names.TrimEnd(',') + "]}");
                    break;
                case "delFile":
                    // Deletes only when the resolved path stays inside Temp. Nothing is written to
                    // the reply either way.
                    string delPath = Sys.AppPath + "Temp\\" + Request["file"];
                    if (IsInFolder(Sys.AppPath + "Temp\\", delPath)) System.IO.File.Delete(delPath);
                    break;
                case "getVar":
                    // A leading or trailing $ is trimmed, and trailing digits are stripped to find
                    // the Variable enum name; the full text is still passed on. For example,
                    // "$Abc12$" looks up "Abc". IsDefined is case-sensitive, so the name must
                    // match the enum's case even though Parse ignores case.
                    string var = Request["var"];
                    if (string.IsNullOrEmpty(var)) break;
                    var = var.Trim('$');
                    if (!Enum.IsDefined(typeof(Variable), Regex.Replace(var, @"\d+$", ""))) break;
                    Variable vari = (Variable)Enum.Parse(typeof(Variable), Regex.Replace(var, @"\d+$", ""), true);
                    Response.Write(Data.getVariableValue(vari, var, DateTimeType.DateTime));
                    break;
                case "reCache":
                    string item = Request["item"];
                    if (string.IsNullOrEmpty(item)) break;
                    Comm.RefreshGlobalDs(item);
                    break;
                case "pophelp":
                    // Writes "1" or "0". Only when help may pop up is the subject recorded as
                    // shown in the profile and saved.
                    string subject = Request["subject"];
                    bool allowPopHelp = ui.AllowPopHelp(subject);
                    Response.Write(allowPopHelp ? "1" : "0");
                    if (!allowPopHelp) break;
                    Profile.PopHelper.Shown(subject);
                    Profile.Save();
                    break;
                case "refill":
                    // arg has the form "templetId|field|value|setter". The field part is a numeric
                    // field id, where a value below 1 means the whole templet with no filter, or
                    // else a BaseAttribute name. For example, "12|0||0" refills every record of
                    // templet 12.
                    try
                    {
                        string arg = Request["arg"];
                        string[] argPieces = arg.Split('|');
                        int tid, setter;
                        if (argPieces.Length != 4 || !int.TryParse(argPieces[0], out tid) || !int.TryParse(argPieces[3], out setter))
                            throw new Exception("参数错误！");
                        TempletPower power = Power.getTempletPower(tid);
                        // Write permission on the templet and the absence of edit protection are
                        // both checked before any record is touched.
                        if (power.MainPower < OperatePower.Write) throw new Exception("没有权限！");
                        Templet templet = Templets.getTempletById(tid);
                        if (templet == null) throw new Exception("参数指定的模板不存在！");
                        if (Power.Protected(templet, Operate.Edit)) throw new Exception("操作目标被数据保护禁止编辑！");
                        getData_setting data;
                        int fid;

                        if (int.TryParse(argPieces[1], out fid)) //filter by field value
                        {
                            if (fid < 1) data = new getData_setting(GettingDataWay.Templet, tid);
                            else
                            {
                                Field field = Fields.getFieldById(fid);
                                // The field must exist and belong to the same templet, so a field
                                // id from another templet is refused.
                                if (field == null || field.TempletId != tid) throw new Exception("参数指定的字段无效！");
                                Filter filter = Data.BuildFilter(tid, field.FieldName, Fields.getDataType(field), CondOperator.等于, argPieces[2]);
                                data = new getData_setting(GettingDataWay.Filter, filter);
                            }
                        }
                        else
                        { //filter by attributes

                            BaseAttribute ba;
                            if (Enum.TryParse(argPieces[1], out ba))
                            {
                                Field field = Fields.getField(tid, ba.ToString());
                                if (field == null) throw new Exception("参数指定的字段无效！");
                                Filter filter = Data.BuildFilter(tid, field.FieldName, Fields.getDataType(field), CondOperator.等于, argPieces[2]);
                                data = new getData_setting(GettingDataWay.Filter, filter);
                            }
                            else throw new Exception("参数错误！");
                        }

                        int processed;
                        // Collects the IDs of the matched records as a comma-separated list for
                        // the refill calls.
                        string rids = string.Join(",", Data.GetObjIndexes(data, false).ConvertAll(x => x.RecordID.ToString()));
                        // A setter below 1 refills every auto-fill field. Otherwise the setter
                        // must be an auto-fill field of this templet, and only that field is
                        // recomputed.
                        if (setter < 1) processed = Data.toRefill(tid, rids);
                        else
                        {
                            Field setterField = Fields.getFieldById(setter);
                            if (setterField == null || setterField.TempletId != tid || !setterField.IsAutoFill) throw new Exception("参数指定的字段不是一个自动填充字段！");
                            processed = Data.ReAutoFill(tid, new List<int> { setter }, rids, out string refilled, null, true);
                        }
                        // Success is also reported by throwing, so the single catch writes either
                        // the outcome or the error text as the reply.
                        throw new Exception(processed > 0 ? string.Format("成功处理 {0} 行《{1}》。", processed.ToString(), templet.Name) : "未处理任何记录！");
                    }
                    catch (Exception re)
                    {
                        Response.Write(re.Message);
                    }
                    break;
                case "delSign":
                    // Removes every favourite with that id, and saves the profile only when
                    // something was removed.
                    string sid = Request["sid"];
                    if (Util.Have(Profile.CommProfile.SignFavs) && !string.IsNullOrEmpty(sid))
                    {
                        if (Profile.CommProfile.SignFavs.RemoveAll(x=>x.ID == sid) > 0)
                            Profile.Save();
                    }
                    break;
                case "audit":
                    {
                        // sign must equal the MD5 of "do:id:secret", compared case-insensitively.
                        // A wrong sign, an unknown do, or a failed operation all show the "link
                        // expired" page.
                        string @do = Request["do"], id = Request["id"], sign = Request["sign"];
                        bool success = false;
                        if (string.Equals(sign, Util.MD5(@do + ':' + id + ':' + Sys.Api.Secret), StringComparison.OrdinalIgnoreCase))
                            switch (@do)
                            {
                                case "auditinfo":
                                    if (Infos.Audit(id)) success = true;
                                    break;
                                case "delinfo":
                                    if (Infos.DelUnaudited(id)) success = true;
                                    break;
                                case "auditcmnt":
                                    if (Infos.AuditCmnt(id)) success = true;
                                    break;
                                case "delcmnt":
                                    if (Infos.DelUnauditedCmnt(id)) success = true;
                                    break;
                            }
                        Response.ContentType = "text/html";
                        string msg = success ? "操作成功！" : "链接已失效！";
                        Response.Write("<!DOCTYPE html><html><head><title>" + msg + "</title><meta name=\"viewport\" content=\"width=device-width,initial-scale=1\"><script src=\"" + Comm.getFullUrl("js/comm.js", true) +
                            "\"></script></head><body style=\"margin:2em auto;text-align:center\">" + msg + " <a href=\"javascript:back();\">返回</a></body></html>");
                    }
                    break;
                case "operaTunnel":
                    // The tunnel key is stored with the prefix "tunnel_". enter stores arg, or an
                    // empty string when arg is missing, and quit removes the entry. Any other do
                    // polls: a pending message is written once, and then the entry is emptied for
                    // the convey and upload modes or removed for other modes.
                    string key = Request["key"];
                    if (string.IsNullOrEmpty(key)) break;
                    key = "tunnel_" + key;
                    lock (lockObj)
                    {
                        string @do = Request["do"];
                        switch (@do)
                        {
                            case "enter":
                                Application[key] = Request["arg"] ?? "";
                                break;
                            case "quit":
                                Application.Remove(key);
                                break;
                            default:
                                object value = Application[key];
                                if (!Util.IsNullOrEmpty(value))
                                {
                                    string message = value as string;
                                    // The values "true" and "false" act as flags, for example
                                    // image mode for uploads, so they are never returned or
                                    // consumed as messages. An emptied entry is still non-null,
                                    // which keeps the anonymous gate open.
                                    if (!Util.Is(message, "true", "false"))
                                    {
                                        Response.Write(value as string);
                                        if (Util.Is(Request["mode"], "convey", "upload"))
                                            Application[key] = "";
                                        else
                                            Application.Remove(key);
                                    }
                                }
                                break;
                        }
                    }
                    break;
                case "generate":
                    Response.Write(ToGenerate());
                    break;
                case "addSign":
                    // Only markup starting with "<svg" is accepted. When more than four favourites
                    // exist, the oldest is dropped first, so at most five are kept: five become
                    // four, then five after the add.
                    string html = Request["html"];
                    if (string.IsNullOrEmpty(html) || !html.StartsWith("<svg"))
                    {
                        Response.Write("签名数据无效！");
                        break;
                    }
                    string signData = new Signature(html, null, null, DateTime.Now).Data;
                    if (Profile.CommProfile.SignFavs == null) Profile.CommProfile.SignFavs = new List<SignItem>();
                    else if (Profile.CommProfile.SignFavs.Count > 4) Profile.CommProfile.SignFavs.RemoveAt(0);
                    Profile.CommProfile.SignFavs.Add(new SignItem(signData));
                    Profile.Save();
                    // Returns the whole updated list, each item tagged with sid so the client can
                    // delete it through delSign.
                    foreach (SignItem si in Profile.CommProfile.SignFavs)
                    {
                        Response.Write("<div sid='" + si.ID + "'>" + Signature.ParseSign(si.Data) + "<i title='删除'></i></div>");
                    }
                    break;
                case "getSigns":
                    if (!Util.Have(Profile.CommProfile.SignFavs)) break;
                    foreach (SignItem si in Profile.CommProfile.SignFavs)
                    {
                        Response.Write("<div sid='" + si.ID + "'>" + Signature.ParseSign(si.Data) + "<i title='删除'></i></div>");
                    }
                    break;
                default: Response.Write("意外的参数：" + Request["action"]); break;
            }
            // Flushes only while the client is still connected, and skips the flush when the
            // server software variable contains the tested marker. Response.End then ends the
            // request so no page markup follows.
            if (Response.IsClientConnected)
            {
                if (Request.ServerVariables["Server_SoftWare"].IndexOf("UltiDev") == -1) Response.Flush();
            }
            Response.End();

        }

        /// <summary>
        /// Creates one target record from source record rid of templet tid. If no record is
        /// created, the message depends on whether the generator had a condition. If exactly one is
        /// created, "templetId|recordId" is returned so the client can open it. Otherwise a count
        /// message is returned. Unparseable input gives "参数错误！".
        /// </summary>
        private string ToGenerate()
        {
            int tid, rid, target;
            if (int.TryParse(Request["tid"], out tid) && int.TryParse(Request["rid"], out rid) && int.TryParse(Request["target"], out target))
            {
                try
                {
                    GeneratorContext context = new GeneratorContext
                    {
                        SourceTempletID = tid,
                        TargetTempletID = target,
                        SourceData = rid,
                        Count = 1
                    };
                    Generator generator;
                    List<ObjIndex> ids = Data.AddTo(null, context, false, out generator);
                    int count = ids.Count;
                    if (count == 0)
                        return generator.Condition != null ? "因不符合条件或权限不够，未能生成！" : "可能因权限不够，生成失败！";
                    else if (count == 1)
                    {
                        ObjIndex objIndex = ids[0];
                        return objIndex.TempletID + "|" + objIndex.RecordID;
                    }
                    else return "生成了 " + count + " 条记录。";
                }
                catch (Exception e1)
                {
                    return e1.Message;
                }
            }
            return "参数错误！";
        }

        /// <summary>
        /// arg has the form "name:base64|name:base64". Each value is decoded once, and the optional
        /// "ID" entry supplies the record id, defaulting to 0. Every failure comes back prefixed
        /// with "_error:".
        /// </summary>
        private string getValue()
        {
            string acfid = Request["acfid"];
            string arg = Request["arg"];
            Field field = Fields.getFieldById(int.Parse(acfid));
            string[] pieces = arg.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            Dictionary<string, string> para = new Dictionary<string, string>(pieces.Length);
            try
            {
                bool hasBlank = false;
                foreach (string piece in pieces)
                {
                    // A piece without a colon throws IndexOutOfRange, and a repeated name makes
                    // Add throw. Both land in the catch. With "a:b:c" only "b" is used.
                    string[] p2 = piece.Split(':');
                    string value = p2[1].Trim();
                    if (string.IsNullOrEmpty(value)) hasBlank = true;
                    para.Add(p2[0], Util.DecodeBase64(value));  //此时Value已经包含两个Base64编码，故只需解码一次！
                }
                int id = 0;
                string idStr;
                if (para.TryGetValue("ID", out idStr)) int.TryParse(idStr, out id);
                // When there is no value, a reply with any blank input gets a bare "_error:", and
                // otherwise "_error:取值失败".
                return Data.getAutoFillValue(field, para, id) ?? (hasBlank ? "_error:" : "_error:取值失败");
            }
            catch (Exception ex)
            {
                return "_error:" + ex.Message;
            }
        }

        /// <summary>
        /// Fetches an RSS or Atom feed and renders up to count entries, 10 by default, as an HTML
        /// list. The address must be absolute http or https, not loopback, and must not resolve to
        /// an internal address. Any failure becomes an error div.
        /// </summary>
        private string getRssContent()
        {
            string feed = Request["feed"];
            try
            {
                int count;
                if (!int.TryParse(Request["count"], out count)) count = 10;
                Uri feedUri;
                if (!Uri.TryCreate(feed, UriKind.Absolute, out feedUri)
                    || (feedUri.Scheme != Uri.UriSchemeHttp && feedUri.Scheme != Uri.UriSchemeHttps)
                    || feedUri.IsLoopback || IsInternalHost(feedUri))
                    throw new Exception("不允许的订阅地址！");
                XmlDocument doc = new XmlDocument();
                // With no resolver, external entities and DTDs referenced by the feed are not
                // fetched.
                doc.XmlResolver = null;
                try
                {
                    doc.Load(feed);
                }
                catch
                {
                    // When the direct load fails, the feed is fetched again with the caller's
                    // User-Agent and the response stream is parsed.
                    var request = (HttpWebRequest)WebRequest.Create(feed);
                    request.AllowAutoRedirect = true;
                    request.UserAgent = Request.UserAgent;
                    request.Method = "GET";
                    using (var response = (HttpWebResponse)request.GetResponse())
                    {
                        doc.Load(response.GetResponseStream());
                    }
                }
                // RSS uses item elements and Atom uses entry elements. count is capped at the
                // number found.
                XmlNodeList nodes = doc.GetElementsByTagName("item");
                if (nodes.Count == 0) nodes = doc.GetElementsByTagName("entry");
                StringBuilder html = new StringBuilder();
                count = Math.Min(count, nodes.Count);
                for (var i = 0; i < count; i++)
                {
                    XmlElement node = (XmlElement)nodes[i];
                    string title = node.GetElementsByTagName("title")[0].InnerText;
                    string url = node.GetElementsByTagName("link")[0].InnerText;
                    // RSS keeps the link as element text, while Atom keeps it in the href
                    // attribute. A missing title or link element throws and ends in the error div.
                    if (string.IsNullOrEmpty(url)) url = ((XmlElement)node.GetElementsByTagName("link")[0]).GetAttribute("href");
                    html.Append("<li><a href='" + HttpUtility.HtmlEncode(url) + "' rel='pop'>" + HttpUtility.HtmlEncode(title) + "</a></li>");
                }
                // The site link comes from the first non-empty RSS channel link, falling back to
                // the feed address. It is sent in srcurl.
                string siteUrl = feed;
                nodes = doc.GetElementsByTagName("channel");
                if (nodes.Count > 0)
                {
                    foreach (var cn in nodes[0].ChildNodes)
                    {
                        var n = (XmlNode)cn;
                        if (n.Name.Equals("link", StringComparison.OrdinalIgnoreCase) && n.InnerText != "")
                        {
                            siteUrl = n.InnerText;
                            break;
                        }
                    }
                }
                return "<ul srcurl='" + HttpUtility.HtmlEncode(siteUrl) + "'>" + html.ToString() + "</ul>";
            }
            catch (Exception ex)
            {
                return "<div class='padcenter gray'>加载错误：" + ex.Message + "</div>";
            }
        }

        /// <summary>
        /// Resolves every address of the host and returns true if any is loopback or private. A DNS
        /// failure throws into the caller's catch.
        /// </summary>
        private static bool IsInternalHost(Uri uri)
        {
            foreach (IPAddress ip in Dns.GetHostAddresses(uri.DnsSafeHost))
            {
                if (IPAddress.IsLoopback(ip) || Util.IsPrivateIp(ip.ToString())) return true;
            }
            return false;
        }

        private Subscription getSubscription()
        {
            // Subscription is a value type, so anonymous callers get only ReadAt, with every other
            // member left at its default.
            Subscription subscription = default(Subscription);
            DateTime now = DateTime.Now;
            subscription.ReadAt = now.ToString(Time.Default);
            if (Request.IsAuthenticated)
            {
                bool online = Util.Is(Request["online"], "true");
                DateTime lastTime;
                if (!DateTime.TryParse(Request["lastTime"], out lastTime)) lastTime = DateTime.MinValue;
                UserInfo user = ui.My.UserInfo;
                if (Sys.WorkFlow.Enabled && lastTime <= Time.LastTaskChanged)
                    subscription.TodoList = wf.getTodoList(user, 4);
                if (Sys.EnableMessage && lastTime <= Time.LastMsgSent)
                    subscription.Unread = Messages.getUnread(user, 4);
                if (online)
                {
                    List<string> users = new List<string>(), needRemove = new List<string>();
                    bool enRealName = Sys.EnRealName;
                    DateTime activeSince = now.AddSeconds(-75);   //浏览到查询用的输入响应时间为1-5s，为避免误差故增加余量计算在线
                    // The caller is removed first so they are not listed as online to themselves.
                    // Others seen within 75 seconds are listed, and stale ones are pruned.
                    ui.onlineUsers.TryRemove(user.UserName, out _);
                    foreach (var olUser in ui.onlineUsers)
                    {
                        if (olUser.Value >= activeSince) users.Add(enRealName ? Users.getDisplayName(olUser.Key) : olUser.Key);
                        else needRemove.Add(olUser.Key);
                    }
                    foreach (var item in needRemove)
                        ui.onlineUsers.TryRemove(item, out _);
                    // The list is sorted only when it has more than nine names.
                    if (users.Count > 9) users.Sort();
                    subscription.Online = users.ToArray();
                }
                // Every poll marks the caller active at now, whether or not online was requested.
                ui.onlineUsers.AddOrUpdate(user.UserName, now, (k, v) => now);
            }
            return subscription;
        }

    }
}
