/*
 * Builds one HTML mail from Content and sends it to a cleaned recipient list through the
 * configured SMTP account, with an optional fallback to the built-in DeveloperSmtp account. The
 * constructor picks the account first, then normalizes addresses through SetAddress, which reads
 * Smtp.SmtpHost, then configures the MimeMailer and checks the subject and reply address. SendMail
 * rewrites every link in Content, attaching allowed local files and turning other relative links
 * into full URLs, and sends either once or in Bcc batches. On failure it can switch accounts and
 * call itself again with the addresses not yet sent. AsynSend runs construction and sending on a
 * background task and can notify the sender of the result.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Mail;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Text.RegularExpressions;
using System.Collections.Specialized;
using System.Threading.Tasks;
using System.Web;

using AegisImplicitMail;
using velleno.Model;
using Task = System.Threading.Tasks.Task;
using velleno.Utility;

namespace velleno
{
    /// <summary>
    /// An instance is meant for one send: SendMail overwrites Content and, on fallback, trims Addrs
    /// and replaces Smtp and Mailer.
    /// </summary>
    public class MailTask
    {
        public string Content { get; set; }

        /// <summary>
        /// Valid, de-duplicated recipients in first-seen order; on fallback SendMail removes the
        /// already-sent ones from the front.
        /// </summary>
        private StringCollection Addrs;
        private string Subject;
        private string SenderName;
        private string ReplyTo;
        /// <summary>
        /// Account in use: Sys.SmtpInfo at first, DeveloperSmtp after a fallback.
        /// </summary>
        private SmtpInfo Smtp;
        /// <summary>
        /// Rebuilt by SetMail whenever the account changes.
        /// </summary>
        private MimeMailer Mailer;
        //串口现在不能使用GB2312编码，要改为现有的936
        private static Encoding Gb2312Encoding = Encoding.GetEncoding(936);

        /// <summary>
        /// 发送失败时是否尝试开发人员邮箱
        /// </summary>
        private bool TryDeveloperSmtpOnError = false;

        /// <summary>
        /// Set by AsynSend only when no notification is requested, so a failure is either logged
        /// here or reported to the sender.
        /// </summary>
        private bool WriteLogOnError = false;

        //发送邮件的SMTP，是给我们自己用的应该有点忌讳
        public static SmtpInfo DeveloperSmtp = new SmtpInfo
        {
            DisplayName = "示例管理软件",
            Email = "mailtester@mail.example",
            NeedAuthentication = true,
            UserName = "mailtester",
            PassWord = CryptoService.Decrypto(""),
            SmtpHost = "smtp.163.com",
            SmtpPort = 465,
            EnableSSL = true
        };

        //不能传String[]，会导致SendMail方法重载重名
        public void SetAddress(object mailAddrs)
        {
            if (mailAddrs is StringCollection)
            {
                StringCollection addrHash = new StringCollection();
                foreach (string addr in mailAddrs as StringCollection)
                {
                    if (!IsMail(addr)) continue;
                    if (!addrHash.Contains(addr)) addrHash.Add(addr);
                }
                // ProcessToAddrs reads Smtp.SmtpHost, so Smtp must already be assigned; the
                // constructor does that before calling here.
                Addrs = ProcessToAddrs(Smtp.SmtpHost, addrHash);
                return;
            }

            // Arrays and lists of strings take this branch because they implement
            // ICollection<string>; null elements are rejected by IsMail.
            if (mailAddrs is ICollection<string>)
            {
                StringCollection addrHash = new StringCollection();
                foreach (string addr in mailAddrs as ICollection<string>)
                {
                    if (!IsMail(addr)) continue;
                    if (!addrHash.Contains(addr)) addrHash.Add(addr);
                }
                Addrs = ProcessToAddrs(Smtp.SmtpHost, addrHash);
                return;
            }

            // Null or any other type leaves an empty list, so SendMail later returns its "nothing
            // sent" message instead of throwing.
            string str = mailAddrs as string;
            if (str == null)
            {
                Addrs = new StringCollection();
                return;//可能是Null
            }

            StringCollection hash = new StringCollection();
            string[] strs = str.Split(",，;； |\n\r".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < strs.Length; i++)
            {
                string addr = strs[i];
                if (IsMail(addr) && !hash.Contains(addr))
                {
                    hash.Add(addr);
                }
            }

            Addrs = ProcessToAddrs(Smtp.SmtpHost, hash);
            return;
        }

        /// <summary>
        /// Replaces Mailer with a fresh instance for account a; used by the constructor and again
        /// when SendMail falls back to DeveloperSmtp.
        /// </summary>
        private void SetMail(SmtpInfo a)
        {
            if (a.EnableSSL)
            {
                //465和587端口会自动选择ssl协议

                Mailer = new MimeMailer(a.SmtpHost, a.SmtpPort);
                //如果端口不是587，必须使用ImplicitSsl
                Mailer.SslType = a.SmtpPort == 587 ? SslMode.Tls : SslMode.Ssl;
                // With SSL on, port 587 selects Tls and any other port, such as 465, selects Ssl;
                // implicit SSL is enabled in both cases.
                Mailer.EnableImplicitSsl = true;
            }
            else
            {
                Mailer = new MimeMailer(a.SmtpHost, a.SmtpPort);
                Mailer.SslType = SslMode.None;
                Mailer.EnableImplicitSsl = false;
            }

            if (a.NeedAuthentication)
            {
                // Credentials are passed only when the account requires authentication.
                Mailer.AuthenticationMode = AuthenticationType.Base64;
                Mailer.User = a.UserName;
                Mailer.Password = a.PassWord;
            }
            else
            {
                Mailer.AuthenticationMode = AuthenticationType.None;
            }

            // The completion handler rethrows any error the mailer reports through SendCompleted.
            SendCompletedEventHandler handler = delegate(object s, System.ComponentModel.AsyncCompletedEventArgs e)
            {
                if (e.Error != null)
                {
                    //发送失败尝试异常引起不可预知的后果
                    throw e.Error;
                }
            };
            Mailer.SendCompleted += handler;
        }

        // 注意不能用AsyncSocketClient实现异步，因为Mircosoft的类错误太多，包括在同时发送多个邮件的时候会错误的触发异常，而且很难排查错误。
        public MailTask(object mailAddrs, string strContent, string strSubject, string strSender, string replyAddr, bool logOnError, bool tryDeveloperSmtpOnError)
        {
            // Invalid configured settings switch to DeveloperSmtp only when the fallback flag is
            // set; otherwise this throws before any address or mailer work.
            Smtp = Sys.SmtpInfo;
            if (!Smtp.IsValid)
            {
                if (tryDeveloperSmtpOnError)
                {
                    Smtp = DeveloperSmtp;
                }
                else
                {
                    throw new Exception("系统中尚未设置有效的邮件发送设置，无法发送邮件！");
                }
            }

            TryDeveloperSmtpOnError = tryDeveloperSmtpOnError;
            // Order matters: SetAddress reads Smtp, and SetMail builds the mailer from the account
            // chosen above.
            SetAddress(mailAddrs);
            SetMail(Smtp);

            if (string.IsNullOrEmpty(strSubject)) throw new Exception("必须输入邮件主题！");

            if (!string.IsNullOrEmpty(replyAddr))
            {
                if (!IsMail(replyAddr)) throw new Exception("回复地址无效！");
                ReplyTo = replyAddr;
            }

            Content = strContent;

            Subject = strSubject;
            // An empty sender or the current user gets the display name from Sys.SmtpInfo, even
            // when DeveloperSmtp is in use; any other sender gets that user's display name.
            SenderName = string.IsNullOrEmpty(strSender) || strSender == Sys.Identity.UserName ? Sys.SmtpInfo.DisplayName : Users.getDisplayName(strSender);
            WriteLogOnError = logOnError;
        }

        /// <summary>
        /// Returns at once; exceptions from the constructor, such as a missing subject or invalid
        /// settings, are caught below and logged with the sender name.
        /// </summary>
        public static void AsynSend(object toAddrs, string content, string subject, string sender = null, bool tryDeveloperSmtpOnError = false, string replyTo = null, NotifyWay? notify = null)
        {
            _ = Task.Run(() =>
            {
                try
                {
                    // Taken before sending, so the notification reports when the send began, which
                    // can be minutes earlier because batches pause between sends.
                    DateTime time = DateTime.Now;

                    string msg = new MailTask(toAddrs, content, subject, sender, replyTo, !notify.HasValue, tryDeveloperSmtpOnError).SendMail(out bool success);

                    if (notify.HasValue)
                    {
                        // The result goes only to the sender, and the same text fills every
                        // channel of RemindContent.
                        UserInfo senderInfo = Users.getUserInfo(sender, true);
                        Dictionary<string, int> tos = new Dictionary<string, int> { { senderInfo.UserName, senderInfo.ID } };//发送给发送人自己
                        msg = $"你 {time.ToString(Time.CN)} 发送邮件的结果：{msg}";

                        RemindContent remindContent = new RemindContent();
                        remindContent.MsgContent = msg;
                        remindContent.SmsContent = msg;
                        remindContent.MailContent = msg;
                        remindContent.WeixinContent = msg;
                        remindContent.FeishuContent = msg;
                        RemindTo remindTo = new RemindTo(tos);

                        Reminds.Notify(notify.Value, remindTo, "邮件发送" + (success ? "成功" : "失败"), remindContent, null, Sys.Identity.UserName);
                    }
                }
                catch(Exception ex)
                {
                    Users.SystemLog(sender + " 邮件发送失败：" + ex.Message);
                }
            });
        }

        /// <summary>
        /// Running cap on attachment size per message; a file that would bring the total to 30 MB
        /// or more is not attached.
        /// </summary>
        private const int maxSize = 1024 * 1024 * 30;//30M

        /// <summary>
        /// True only when the path resolves inside the application root and is either a word-named
        /// .aspx path or lies under one of the listed folders; any path-resolution exception yields
        /// false.
        /// </summary>
        private bool checkFile(string a)
        {
            string fullPath;
            string appRoot;
            try
            {
                fullPath = Path.GetFullPath(a);
                appRoot = Path.GetFullPath(string.IsNullOrEmpty(Sys.AppPath) ? "." : Sys.AppPath);
            }
            catch (Exception)
            {
                return false;
            }

            // The trailing backslash stops a sibling such as "C:\AppData" from passing as inside
            // "C:\App".
            if (!appRoot.EndsWith(@"\")) appRoot += @"\";
            if (!fullPath.StartsWith(appRoot, StringComparison.OrdinalIgnoreCase)) return false;

            string relative = fullPath.Substring(appRoot.Length);

            if (Regex.IsMatch(relative, @"^\w+\.aspx\b")) return true;//比如aspx文件自动生成的图片

            string[] paths = new string[] { "UploadFiles", "UserFiles", @"Ckeditor\smileys", "Images", "Thumbs", "Temp", "InfoAttach" };

            for (int i = 0; i < paths.Length; i++)
            {
                string path = paths[i];
                // Requiring the backslash keeps "ImagesOld\a.png" from matching "Images".
                if (relative.StartsWith(path + @"\", StringComparison.OrdinalIgnoreCase))
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// 发送结果
        /// </summary>
        /// <param name="success"></param>
        /// <returns></returns>
        public string SendMail(out bool success)
        {
            // Returns the user-facing result text; success stays false on empty Addrs, empty
            // Content or a final failure.
            success = false;
            if (Addrs == null || Addrs.Count == 0)
            {
                return "未发送任何邮件！";
            }
            else
            {
                if (string.IsNullOrEmpty(Content)) return "未发送任何邮件！";

                long fileSize = 0L;

                using (MimeMailMessage mail = new MimeMailMessage())
                {
                    // Display name and subject use code page 936, while the body is UTF-8.
                    mail.From = new MailAddress(Smtp.Email, SenderName, Gb2312Encoding);//显示名，服务器网上不显示中文
                    mail.Subject = Subject;
                    mail.IsBodyHtml = true;
                    mail.BodyEncoding = Encoding.UTF8;
                    mail.SubjectEncoding = Gb2312Encoding;//如果不设置这个则网易的邮箱显示的主题为乱码
                    if (!string.IsNullOrEmpty(ReplyTo)) mail.ReplyToList.Add(new MimeMailAddress(ReplyTo));

                    // Kept so a fallback retry can rewrite the unmodified HTML and attach the
                    // inline files again.
                    string original = Content;
                    // During Replace, Content still holds the original text, so m.Index positions
                    // used inside the evaluator line up with it.
                    Content = Regs.linkInHtml.Replace(Content, (Match m) => {
                        // The match position keeps content ids unique within the message; a match
                        // at 120 becomes cid:c120.
                        string index = m.Index.ToString();
                        string temp = m.Groups["url"].Value;

                        string fileName = temp;
                        if (temp.IndexOf("Thumb.ashx", StringComparison.OrdinalIgnoreCase) > -1)
                        {
                            // Everything after the first '=' becomes the file name, so
                            // "Thumb.ashx?f=a.jpg" maps to "Thumbs/a.jpg".
                            fileName = "Thumbs/" + temp.Substring(temp.IndexOf("=") + 1);
                        }

                        if (temp.IndexOf("barcode.ashx", StringComparison.OrdinalIgnoreCase) > -1)
                        {
                            // Searches the enclosing tag for an fname attribute; with none, the
                            // barcode URL is removed from the match.
                            int start = Content.LastIndexOf('<', m.Index);
                            int end = Content.IndexOf('>', m.Index);
                            Match fname = Regex.Match(Content.Substring(start, end - start), @"\sfname=[""'](?<fname>\w+)[""']");
                            if (!fname.Success) return m.Value.Replace(temp, "");

                            fileName = "Temp/" + fname.Groups["fname"].Value + ".png";
                        }

                        string mappedPath = MapFilePath(fileName);

                        // A mapped .aspx page is never attached; only a relative URL is made
                        // absolute.
                        if (!string.IsNullOrEmpty(mappedPath) && Regex.IsMatch(Util.TrimStart(mappedPath, Sys.AppPath), @"^\w+\.aspx\b"))
                        {
                            return Util.IsFullUrl(temp) ? m.Value : m.Value.Replace(temp, Comm.getFullUrl(temp, true));
                        }

                        //有些自动采集的邮件会采集一些非法的路径
                        if (string.IsNullOrEmpty(mappedPath)) return m.Value;

                        // Files outside the allowed folders keep their link unchanged.
                        if (!checkFile(mappedPath)) return m.Value;

                        string attr = m.Groups["attr"].Value.ToLower();
                        FileInfo file = new FileInfo(mappedPath);
                        bool exists = file.Exists;

                        if (exists && fileSize + file.Length < maxSize)
                        {
                            // src links become inline parts referenced by content id; href links
                            // stay regular attachments.
                            MimeAttachment att = new MimeAttachment(mappedPath);
                            if (attr == "src")
                            {
                                att.Location = AttachmentLocation.Inline;
                                att.ContentDisposition.Inline = true;
                                att.ContentId = "c" + index;
                            }
                            else if (file.Name.IndexOf("F", StringComparison.OrdinalIgnoreCase) == 0)
                            {
                                int pos = Content.IndexOf(">", m.Index);
                                string name = Content.Substring(pos + 1, Content.IndexOf("<", pos) - pos - 1);

                                //文件名不能写在HTML文件中，会导致Outlook 2007收到后不能显示中文文件名
                                if (!name.EndsWith(file.Extension, StringComparison.OrdinalIgnoreCase))
                                    name = name + file.Extension;

                                att.Name = name;
                            }

                            att.NameEncoding = Gb2312Encoding;
                            mail.Attachments.Add(att);
                            fileSize += file.Length;
                        }

                        // href links and missing files keep pointing at the web address; src links
                        // to existing files are pointed at the attachment's content id.
                        if (attr == "href" || !exists)
                        {
                            if (Util.IsFullUrl(temp)) return m.Value;
                            return m.Value.Replace(temp, Comm.getFullUrl(temp, true));
                        }
                        else
                        {
                            return m.Value.Replace(temp, "cid:c" + index);
                        }
                    });

                    // CSS is inlined after link rewriting, on the final HTML.
                    Content = Comm.CssInline(Content);
                    mail.Body = Content;
                    // sent counts addresses in finished batches so a fallback can skip them.
                    int addrCount = Addrs.Count, sent = 0;

                    try
                    {
                        // A single recipient goes in To; several go in Bcc batches so they do not
                        // see each other.
                        if (addrCount == 1)
                        {
                            mail.To.Add(Addrs[0]);
                            Mailer.SendMail(mail);
                        }
                        else
                        {
                            // Batch size is 9 for host "smtp.ym.163.com", otherwise 39; 100
                            // addresses at 39 give 3 batches of 39, 39 and 22.
                            int itemCount = string.Equals(Smtp.SmtpHost, "smtp.ym.163.com", StringComparison.OrdinalIgnoreCase) ? 9 : 39;
                            int maxI = (int)Math.Ceiling(addrCount / Convert.ToDouble(itemCount));
                            //群发
                            int i = 0;
                            for (; i < maxI; i++)
                            {
                                // The same message object is reused, so the previous batch must be
                                // cleared.
                                mail.Bcc.Clear();

                                //每次发送最多39个人，否则链接超出极限后会报错

                                for (int j = i * itemCount; j < Math.Min((i + 1) * itemCount, addrCount); j++)
                                {
                                    mail.Bcc.Add(Addrs[j]);
                                }

                                Mailer.SendMail(mail);
                                // Updated only after SendMail returns, so a batch that throws is
                                // not counted as sent.
                                sent = Math.Min((i + 1) * itemCount, addrCount);

                                //一次群发最大数1000，一小时最大数1万
                                if (i < maxI - 1)
                                {
                                    // The 51-second pause falls only between batches; 3 batches
                                    // mean 2 pauses, about 102 seconds.
                                    System.Threading.Thread.Sleep(51000);
                                }
                            }
                        }
                        success = true;
                    }
                    catch (Exception e)
                    {
                        // Comparing Email to the developer account means the fallback runs at most
                        // once and the recursion ends.
                        if (TryDeveloperSmtpOnError && string.Equals(Smtp.Email, DeveloperSmtp.Email) != true)
                        {
                            Smtp = DeveloperSmtp;
                            SetMail(DeveloperSmtp);
                            //已发出的地址不再重发；内容用改写前的，内嵌图片才会重新附上
                            for (; sent > 0; sent--) Addrs.RemoveAt(0);
                            Content = original;
                            return SendMail(out success);
                        }

                        // The generic failure text is shortened; other errors append the exception
                        // message.
                        string msg = e.Message == "发送邮件失败。" ? "邮件发送失败！" : "邮件发送失败：" + e.Message;
                        if (WriteLogOnError) Users.SystemLog(SenderName + " " + msg);
                        return msg;
                    }

                    // The count reflects Addrs at the start of this call, which after a fallback
                    // excludes addresses sent earlier.
                    return "邮件发送成功！" + (addrCount > 1 ? "共发送" + addrCount + "个邮箱。" : "");
                }
            }
        }

        /// <summary>
        /// URL-decodes the name, then maps full URLs only when their authority plus Sys.VirtualPath
        /// is listed in Sys.PublicUrls (lowercase), returning null otherwise.
        /// </summary>
        private string MapFilePath(string fileName)
        {
            //解决按照txt邮件方式发送邮件时可能导致的BUG
            fileName = HttpUtility.UrlDecode(fileName);

            string fullUrl;
            if (Util.IsFullUrl(fileName))
            {
                fullUrl = new Uri(fileName).GetLeftPart(UriPartial.Authority) + Sys.VirtualPath;
                if (Sys.PublicUrls.ContainsValue(fullUrl.ToLower()))
                {
                    return Sys.AppPath + fileName.Remove(0, fullUrl.Length).Replace("/", "\\");
                }
                else
                {
                    return null;
                }
            }
            else if (fileName.StartsWith("/"))
            {
                // Strips as many leading characters as Sys.VirtualPath has, so "/vp/Images/a.png"
                // with "/vp" becomes AppPath + "\Images\a.png".
                return Sys.AppPath + fileName.Remove(0, Sys.VirtualPath.Length).Replace("/", "\\");
            }
            else
            {
                //没有Web虚拟目录的情况
                return Sys.AppPath + fileName.Replace("/", "\\");
            }
        }

        /// <summary>
        /// Null or empty is rejected before the pattern is tried.
        /// </summary>
        public static bool IsMail(string strMail)
        {
            if (string.IsNullOrEmpty(strMail)) return false;
            return Regs.mailAddr.IsMatch(strMail);
        }

        //163邮箱发送到纯数字的QQ邮箱时，地址改为大写
        public static StringCollection ProcessToAddrs(string smtpHost, StringCollection addrs)
        {
            // Changes the given collection in place and returns the same instance; a null or empty
            // host leaves it unchanged.
            if (string.IsNullOrEmpty(smtpHost)) return addrs;

            if (smtpHost.Contains(".163.") && addrs != null)
            {
                Regex qqMail = new Regex(@"^\d{5,}@qq\.com$");
                for (int i = 0; i < addrs.Count; i++)
                {
                    string addr = addrs[i];
                    if (qqMail.IsMatch(addr))
                    {
                        addrs[i] = addr.ToUpper();
                    }
                }
            }

            return addrs;
        }
    }

}
