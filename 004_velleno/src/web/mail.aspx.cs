/*
 * Composes and sends HTML mail. The body and subject come either from a stored record named by the
 * oaId parameter or from query-string fields. Recipients are sent in batches of at most ten, and
 * then SendSms processes the body for inline images and attachment links before
 * ProcessAttSendMail. SMTP settings come from the '|'-separated MailSet configuration unless
 * values have been set on Consts. The field limit carries the current batch size from the send
 * loop into SingleMailSend, so the two must run in that order.
 */
using System;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Linq.Expressions;
using System.Net;
using System.Net.Mail;
using System.Collections;
using System.Collections.Generic;

using velleno.Common;
using velleno.web.comm;
using System.IO;
using velleno.Model;
using velleno.BLL;

namespace velleno.web
{
	public partial class mail : System.Web.UI.Page
	{
		/// <summary>
		/// Read once for the class. Index 0 holds the size limit, index 1 a ';'-separated
		/// address;password;alias triple, index 2 the SMTP host and index 3 the port.
		/// </summary>
		private static string[] mailSet = ConfigHelper.GetValue("MailSet").Split(new char[] { '|' },StringSplitOptions.RemoveEmptyEntries);
		protected int mailMaxSize
		{
			get
			{
				// A non-null value on Consts, written by the setter, overrides the configured
				// value; the same rule holds for each setting below.
				if (Consts.mailMaxSize == null)
					return int.Parse(mailSet[0]);
				else
					return int.Parse(Consts.mailMaxSize);
			}
			set
			{
				Consts.mailMaxSize = value.ToString();
			}
		}
		protected string fromAddr
		{
			get
			{
				if (Consts.fromAddr == null)
					return mailSet[1].Split(new char[] { ';' },StringSplitOptions.RemoveEmptyEntries)[0];
				else
					return Consts.fromAddr;
			}
			set { Consts.fromAddr = value; }
		}
		protected string fromPwd
		{
			get
			{
				if (Consts.fromPwd == null)
					return mailSet[1].Split(new char[] { ';' },StringSplitOptions.RemoveEmptyEntries)[1];
				else
					return Consts.fromPwd;
			}
			set { Consts.fromPwd = value; }
		}
		protected string alias
		{
			get
			{
				if (Consts.alias == null)
					return mailSet[1].Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries)[2];
				else
					return Consts.alias;
			}
			set { Consts.alias = value; }
		}
		protected string stmpHost
		{
			get
			{
				if (Consts.stmpHost == null)
					return mailSet[2];
				else
					return Consts.stmpHost;
			}
			set { Consts.stmpHost = value; }
		}
		protected int port
		{
			get
			{
				if (Consts.port == null)
					return int.Parse(mailSet[3]);
				else
					return int.Parse(Consts.port);
			}
			set { Consts.port = value.ToString(); }
		}
		protected string attDir = "upload";
        protected string webpage = "";
		int limit = 0;
        int warnSize = 0;
        int max = 0;

        public int fromUid = 1108;

        private OaModel _oaModel = null;

        public OaModel oaModel 
        {
            get 
            {
                // Loaded once per page instance, on first use; its name becomes the sender's
                // display name.
                if (_oaModel == null)
                    _oaModel = BLLFactory<Oa>.Instance.Load(fromUid);
                return _oaModel;
            }
        }
		protected void Page_Load(object sender, EventArgs e)
		{
            if (Request.Params["oaId"] != null)
                AcceptParam4Mail(int.Parse(Request.Params["oaId"]));
            else
                AcceptParam();
		}

		void AcceptParam()
		{
			// The query is split on both '&' and '=', so names sit at even indices:
			// "?RequestType1=Hi&webpage=p" gives [RequestType1, Hi, webpage, p]. Values are then
			// read from Request.Params rather than from the split pieces.
			string [] paramList = Request.RawUrl.Split('?');
			if (paramList.Length > 1)
			{
				string[] param = paramList[1].Split(new char[]{'&','='});
				for (int i = 0; i < param.Length; i += 2)
				{
					if (param[i] == "RequestType2")
					{
						ckContent.Text = Request.Params[param[i]];
					}
					else if (param[i] == "RequestType1")
					{
						tbSubject.Text = Request.Params[param[i]];
					}
                    else if (param[i] == "webpage")
                    {
                        webpage = Request.Params[param[i]];
                    }
				}
			}
		}

        bool _IsCKImg = true;
        private void ProcessContent(ref string content)
        {
			// For each entry in Files, its cid0: reference in the body is rewritten to a
			// cid:ckimg_ reference built from its file name.
			foreach (DictionaryEntry de in Files)
			{
				string fileName = getFileName(de.Key.ToString());
				ReplaceSrc(ref content, "cid0:" + fileName, "cid:ckimg_" + fileName);
			}
			ReplaceSubject(ref content, "src=\"/ck/filemanager/showImage.aspx?image=@", "src=\"/images/att.png\" attid=\"@");
			ReplaceSubject(ref content, "src=\"/ck/filemanager/showFile.aspx?@", "src=\"/images/att.png\" attid=\"@");
			content = content.Replace("{CKDeptDetail}", "<a href=\"dept.aspx?htmltype=1\">部门详情</a>");
        }

        private void ReplaceSrc(ref string sbody, string src, string cid)
        {
            int index;
            while ((index = sbody.IndexOf(src)) > 0)
            {
                sbody = sbody.Replace(src, cid);
            }
        }

		private void ReplaceSubject(ref string content, string src, string replace)
		{
			RegexRules rr = new RegexRules();
			rr.addRegex(src);
			rr.addEndCharIn("\"");
			List<string> param = rr.getMatchListFromStr(content);
			for (int i = 0; i < param.Count; i++)
			{
				// Each match is split on '@', '&' and '"'. The piece after the first separator is
				// appended to the replacement text, or the whole match when there is no separator.
				string [] paramList = param[i].Split(new char[]{'@', '&', '\"'});
				string src2;
				if (paramList.Length > 1)
				{
					src2 = replace + paramList[1];
				}
				else
				{
					src2 = replace + paramList[0];
				}
				content = content.Replace(param[i], src2);
			}
		}

        void SendSms()
        {
            try
            {
                string sbody = "";
                // A webpage parameter takes priority over the editor. If its fetched content is
                // empty, the parameter text itself becomes the body.
                if (webpage != "")
                {
                    sbody = GetPageContent(webpage);
                    if (sbody == "")
                        sbody = webpage;
                }
                else
                {
                    
                        // With _IsCKImg true the editor text is kept as is; otherwise cid0: and
                        // cid1: prefixes are reduced to cid:.
                        sbody = _IsCKImg ? ckContent.Text : ckContent.Text.Replace("cid0:", "cid:").Replace("cid1:", "cid:");
                    if (sbody == "")
                    {
                        throw (new Exception("邮件内容为空，请返回修改！"));
                    }
                }
                ProcessContent(ref sbody);
                if (!ProcessAttSendMail(sbody))
                    return;
            }
            catch (System.Threading.ThreadAbortException)
            {
                // ThreadAbortException, which Response.End and Response.Redirect raise, is passed
                // over without an alert.
                return;
            }
            catch (SmtpException smtpe)
            {
                AlertMsg("操作出错！" + smtpe.Message);
            }
            catch (FormatException fe)
            {
                AlertMsg("邮箱地址格式不正确！" + fe.Message);
            }
            catch (Exception ex)
            {
                AlertMsg("操作出错！" + ex.Message);
            }
            finally
            {
                // This runs whatever the outcome, so the window-closing script is registered on
                // every path.
                RegJsReturnValue("div_msg_content", "<script>if(window.close != undefined) window.close();</script>");
            }
        }

        protected void SendSms(object sender, EventArgs e)
        {
            lastDeptimeUtc = DateTime.UtcNow;
            string[] receivers = getAddrs(addrs.Text);
            subject = tbSubject.Text.Trim();
            // limit is set inside the loop body before the step uses it. For 23 addresses the
            // batches start at 0, 10 and 20, with sizes 10, 10 and 3. No batch is sent for an
            // empty list.
            for (int i = 0; i < receivers.Length; i += limit)
            {
                limit = receivers.Length - i > 10 ? 10 : receivers.Length - i;
                // SingleMailSend reads only the first limit entries of this tail.
                SingleMailSend(receivers.Skip(i).ToArray());
            }
            SendSms();
        }

		void SingleMailSend(string[] receivers)
		{
			using (MailMessage message = new MailMessage())
			using (SmtpClient client = new SmtpClient())
			{
			message.From = new MailAddress(fromAddr, oaModel.name);
			// Relies on limit set by the calling loop, so only the current batch is addressed.
			for (int i = 0; i < limit; i++)
				message.To.Add(receivers[i]);
			message.IsBodyHtml = true;
			message.BodyEncoding = System.Text.Encoding.UTF8;
			message.SubjectEncoding = System.Text.Encoding.UTF8;
			message.Subject = subject;
			message.Body = ckContent.Text;
			client.UseDefaultCredentials = false;
			client.Host = stmpHost;
			client.Port = port;
			NetworkCredential AccountInfo = new NetworkCredential(fromAddr, fromPwd);
			client.Credentials = AccountInfo;
			client.Timeout = 20000; // 20秒超时
			client.Send(message);
			client.Dispose();
			}
		}

		void AcceptParam4Mail(int oaId)
		{
			var oa = BLLFactory<Oa>.Instance.Load(oaId);
            // The stored body file lives under DbPath, in the record's attDir folder. If it is
            // missing, the editor keeps its current text, while the subject and attachments still
            // load.
            var filename = DbConfig.DbPath + "\\" + oa.attDir + "\\" + oa.filename;
            if (File.Exists(filename))
				ckContent.Text = File.ReadAllText(filename);
			tbSubject.Text = oa.title;
			UpdateAttFile(oaId);
		}
	}
}
