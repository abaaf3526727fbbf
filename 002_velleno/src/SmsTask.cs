/*
 * Sends SMS text messages through an HTTP gateway and appends a CSV record of each successful
 * send. The constructor validates the message, reads the account settings from Sys.SmsSetting and
 * normalizes the phone numbers. SendSms then posts them to the gateway and turns the reply into a
 * success flag plus a message. The AsynSendSms overloads run that same send on a background thread
 * and write any failure to Users.SystemLog. SaveLog serializes its appends through a static lock
 * because several send threads can finish at once.
 */
using System;
using System.Text;
using System.Threading;
using System.IO;
using System.Text.RegularExpressions;
using System.Net;
using System.Net.Http;
using System.Web;
using System.Security.Cryptography;
using System.Configuration;
using System.Data;

namespace velleno
{
	/// <summary>
	/// 短信发送任务
	/// 函数名末尾为：sync ,表示是在调用该函数的线程中同步完成，调用者需要处理发送失败消息；
	/// 函数名末尾为：asyn ,表示是在另外的线程中异步完成;
	/// 函数名前为：Send 的，表示是同步的；否则为异步的；因为，如果是Sync函数，则要返回发送结果。
	/// </summary>
	public class SmsTask
	{	
		public string Numbers 
		{
			get { return number; }
			set	
			{
				// Null or empty input is rejected here, so the constructor's later Regex.Replace
				// on number never sees null.
				if (string.IsNullOrEmpty(value)) throw new Exception("必须输入电话号码！");
				number = value.Trim();	
			}
		}

        /// <summary>
        /// 异步发送短信，如果发送失败，则地系统日志中保存发送失败的原因
        /// 格式：发件人+短信发送失败：
        /// </summary>
        /// <param name="Nums"></param>
        /// <param name="Content"></param>
        /// <param name="Sender"></param>
        public static void AsynSendSms(string Nums, string Content, string Sender)
        {
            try
            {
                // The task is built on the caller's thread, so validation exceptions from the
                // constructor land in the catch below and are logged rather than thrown to the
                // caller.
                Thread th = new Thread(new SmsTask(Nums, Content, Sender).AsynSendSms);
                // A background thread does not keep the process alive, so a send still in progress
                // can be cut off at shutdown.
                th.IsBackground = true;
                th.Priority = System.Threading.ThreadPriority.BelowNormal;
                th.Start();
            }
            catch (Exception e)
            {
                Users.SystemLog(Sender + " 短信发送失败：" + e.Message);
            }
        }

        public void AsynSendSms()
        {
            try
            {
                string errmsg;
                // A false result carries the gateway's explanation in errmsg; exceptions such as
                // network errors are logged by the catch instead.
                if (!SendSms(out errmsg)) Users.SystemLog(this.sender + " 短信发送失败：" + errmsg); 
            }
            catch (Exception e)
            {
                Users.SystemLog(this.sender + " 短信发送失败：" + e.Message); 
            }
        }

        /// <summary>
        /// 同步发送短信           
        /// </summary>
        /// <param name="msg"></param>
        /// <returns></returns>
        public bool SendSms(out string msg)
        {
			// Only platform B sends; any other platform setting falls through to the failure
			// message at the end.
			if (smsSetting.SmsPlatform == velleno.Model.SmsPlatform.B)
			{
				// A non-empty enterprise code selects the form-post request; otherwise the
				// query-string request with a JSON reply is used.
				if (!string.IsNullOrEmpty(smsSetting.EnterpriseCode))
				{
					//短信平台
					string passowrd = Util.MD5(smsSetting.EnterpriseCode + smsSetting.Password, false).ToLower();
					Encoding EncodeType = System.Text.Encoding.GetEncoding("utf-8");
					string poststr = "uid=" + smsSetting.UserID + "&auth=" + passowrd + "&mobile=" + number + "&expid=0&encode=utf-8&msg="
						+ HttpUtility.UrlEncode(this.content, EncodeType);

					byte[] postData = EncodeType.GetBytes(poststr);

					// The gateway base comes from the SmsGateway app setting when present, with
					// the path suffix appended either way.
					string url = (ConfigurationManager.AppSettings["SmsGateway"] ?? @"http://sms.10690221.com:9011/") + "hy/";
					HttpWebRequest webrequest = (HttpWebRequest)WebRequest.Create(url);
					webrequest.Method = "POST";
					webrequest.ContentType = "application/x-www-form-urlencoded;charset=utf-8";
					webrequest.ContentLength = postData.Length;
					using (Stream outstream = webrequest.GetRequestStream())
					{
						outstream.Write(postData, 0, postData.Length);
					}

					string sResult = "";
					using (HttpWebResponse webresponse = (HttpWebResponse)webrequest.GetResponse())
					{
						using (Stream sresult = webresponse.GetResponseStream())
						{
							using (StreamReader readerStream = new StreamReader(sresult, System.Text.Encoding.Default))
							{
								sResult = readerStream.ReadToEnd();
							}
						}
					}

					// Only the first comma-separated field is read as the result code; for
					// example, a reply of "0,12345" yields "0" and counts as success, while an
					// empty reply falls to default.
					switch (sResult.Split(',')[0])
					{
						case "0":
							// Replacing each separator with "、" keeps the number list inside a
							// single CSV column of the log.
							SaveLog(System.Text.RegularExpressions.Regex.Replace(this.number, "\\D", "、"));
							msg = "发送成功！";
							return true;
						case "-11":
							msg = "账户无效！";
							return false;
						case "-1":
							msg = "权限验证失败！";
							return false;
						case "-7":
							msg = "暂停发送！";
							return false;
						case "-2":
							msg = "未检索到目标号码！";
							return false;
						case "-3":
							msg = "目标号码过多！";
							return false;
						case "-4":
							msg = "内容未签名！";
							return false;
						case "-5":
							msg = "内容过长！";
							return false;
						case "-6":
							msg = "余额不足！";
							return false;
						case "-10":
							msg = "内容为空！";
							return false;
						case "-12":
							msg = "IP地址非法！";
							return false;
						case "-13":
							msg = "发送频率过快！";
							return false;
						case "-14":
							msg = "操作失败！";
							return false;
						case "-21":
							msg = "包含屏蔽词";
							return false;
						default:
							msg = "错误：" + sResult;
							return false;
					}
				}
				else
				{
					string url = (ConfigurationManager.AppSettings["SmsGateway"] ?? "https://submit.10690221.com/") + "send/ordinarykv?uid=" + this.smsSetting.UserID + "&password="
						+ Util.MD5(this.smsSetting.Password, false).ToLower()
						+ "&mobile=" + this.number + "&msg=" + System.Web.HttpUtility.UrlEncode(this.content, Encoding.UTF8);

					HttpWebRequest webrequest = (HttpWebRequest)WebRequest.Create(url);
					webrequest.Method = "post";
					using (HttpWebResponse webresponse = (HttpWebResponse)webrequest.GetResponse())
					{
						using (Stream sresult = webresponse.GetResponseStream())
						{
							using (StreamReader readerStream = new StreamReader(sresult, System.Text.Encoding.UTF8))
							{
								string output = readerStream.ReadToEnd();
								// The reply's JSON fields fill SmsResponse by property name; only
								// code and msg are read here, and code 0 means success.
								SmsResponse res = Util.ParseJson<SmsResponse>(output, false);
								if (res.code == 0)
								{
									SaveLog(System.Text.RegularExpressions.Regex.Replace(this.number, "\\D", "、"));
								}
								msg = res.msg;
								return res.code == 0;
							}
						}
					}
				}
			}
			else
			{
				msg = "不支持的短信平台！";
				return false;
			}
        }

        void SaveLog(string phs)
        {
            string n;
            // Each log line is "yyyy-MM-dd HH:mm,sender,phones", optionally followed by the
            // content.
            string dateinit = DateTime.Now.ToString("yyyy-MM-dd HH:mm") + "," + this.sender + ",";
            // Content is logged only when the SmsContentLog setting equals "true", ignoring case.
            if (System.Configuration.ConfigurationManager.AppSettings["SmsContentLog"] != null && string.Equals(System.Configuration.ConfigurationManager.AppSettings["SmsContentLog"], "true", StringComparison.OrdinalIgnoreCase))
            {
                // ASCII commas in the content become full-width commas so the line keeps its
                // column count.
                n = dateinit + phs + "," + this.content.Replace(',', '，');
            }
            else
            {
                n = dateinit + phs;
            }
            // The lock spans the whole open-write-close cycle so that concurrent threads' lines do
            // not interleave or collide on the file.
            lock (__SmsTaskLocker)
            {
                using (StreamWriter writer = new StreamWriter(SmsLogFile, true, System.Text.Encoding.UTF8))
                {
                    writer.WriteLine(n);
                    writer.Close();
                }
            }
        }
        public SmsTask(string Nums, string Content, string Sender)
        {
            this.Numbers = Nums;
            this.content = Content.Trim();
            this.sender = Sender;
            this.smsSetting = Sys.SmsSetting;
            if (this.smsSetting == null)
                throw new System.Exception("系统中尚未设置短信账号，无法发送短信！");
            if (string.IsNullOrEmpty(this.smsSetting.UserID))
                throw new System.Exception("系统中尚未设置短信账号，无法发送短信！");
            if (string.IsNullOrEmpty(this.content))
                throw new System.Exception("必须输入短信内容！");
            if (this.content.Length > 500)
                throw new System.Exception("短信内容最多允许500个字！");

            // Runs of non-digits become one separator: with "," as the separator, "13800001111;
            // 13900002222" becomes "13800001111,13900002222".
            string smsseparator = this.smsSetting.SmsPlatform == Model.SmsPlatform.A ? "|" : ",";
            this.number = System.Text.RegularExpressions.Regex.Replace(number, @"\D+", smsseparator);
            // The result must start with at least three digits, so input that begins with a
            // non-digit, such as "+86…", becomes a leading separator and is rejected.
            if (!System.Text.RegularExpressions.Regex.IsMatch(this.number, @"^\d{3,}[0-9 ,|]*$"))
                throw new Exception("电话号码无效！");
        }
        private string number;
        private readonly string content;
        private readonly string sender;
        private readonly velleno.Model.SmsSetting smsSetting;
        /// <summary>
        /// All instances share one log file under App_Data, which is why writes to it go through
        /// the static lock.
        /// </summary>
        private static readonly string SmsLogFile = System.IO.Path.Combine(Sys.AppPath, @"App_Data\smslog.csv");
        private static object __SmsTaskLocker = new object();
    }

    /// <summary>
    /// Holds the JSON reply of the query-string gateway request.
    /// </summary>
    public class SmsResponse
    {
        private int _code;

        public int code
        {
            get { return _code; }
            set { _code = value; }
        }
        private long _msgid;

        public long msgid
        {
            get { return _msgid; }
            set { _msgid = value; }
        }
        private string _msg;

        public string msg
        {
            get { return _msg; }
            set { _msg = value; }
        }
        private int _balance;

        public int balance
        {
            get { return _balance; }
            set { _balance = value; }
        }
    }
}
