// Stand-in for the SMS platform's HTTP gateway (the host that the setting SmsGateway names), which is not rebuilt: it
// keeps accounts (user id, enterprise code, password, balance) in a file, checks each request's signature as the
// platform does, takes one message off the balance for each number sent to and writes every message sent to a log.
//   mono SmsGateway.exe --port 8701 --data <folder>
// <folder>/accounts.txt: one account a line, "uid,enterprise code,password,balance" (made with the account
// velleno,velleno,velleno123,1000 when missing; the balance is written back after each send); <folder>/sent.log: one
// line a message sent, "time<TAB>uid<TAB>number<TAB>text".
// The calls answered (as SmsTask and smsadmin.aspx make them):
//   POST /hy/  form uid, auth = md5(enterprise code + password), mobile (numbers separated by commas), msg
//        -> "0,<message id>" sent, or the platform's code: -11 no such account, -1 wrong signature, -2 no number,
//           -10 no text, -6 balance too low
//   GET  /hy/m?uid=..&auth=..  -> the balance, or -11 / -1
//   POST /send/ordinarykv?uid=..&password=md5(password)&mobile=..&msg=..  -> {"code":0,"msg":"发送成功"} or a code
//        other than 0 with the reason
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Web;

namespace SmsGatewayStandIn
{
    class Account
    {
        public string Uid, Code, Password;
        public int Balance;
    }

    public static class Program
    {
        static string accountsFile, logFile;
        static readonly object locker = new object();
        static int lastId;

        public static int Main(string[] args)
        {
            int port = 8701;
            string data = ".";
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
                else if (args[i] == "--data") data = args[i + 1];
            }
            Directory.CreateDirectory(data);
            accountsFile = Path.Combine(data, "accounts.txt");
            logFile = Path.Combine(data, "sent.log");
            if (!File.Exists(accountsFile)) File.WriteAllText(accountsFile, "velleno,velleno,velleno123,1000\n");
            if (File.Exists(logFile)) lastId = File.ReadAllLines(logFile).Length;

            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            Console.WriteLine("SMS gateway listening on 127.0.0.1:" + port);
            while (true)
            {
                var c = listener.GetContext();
                string answer;
                try { answer = Answer(c.Request); }
                catch (Exception e) { answer = "-14"; Console.WriteLine(e); }
                byte[] b = Encoding.UTF8.GetBytes(answer);
                c.Response.ContentType = "text/plain; charset=utf-8";
                c.Response.OutputStream.Write(b, 0, b.Length);
                c.Response.Close();
            }
        }

        static string Answer(HttpListenerRequest req)
        {
            string path = req.Url.AbsolutePath.TrimEnd('/');
            NameValueCollection q = HttpUtility.ParseQueryString(req.Url.Query, Encoding.UTF8);
            if (path == "/hy")
            {
                string body;
                using (var r = new StreamReader(req.InputStream, Encoding.UTF8)) body = r.ReadToEnd();
                var f = HttpUtility.ParseQueryString(body, Encoding.UTF8);
                return Send(f["uid"], a => Md5(a.Code + a.Password) == (f["auth"] ?? "").ToLower(), f["mobile"], f["msg"]);
            }
            if (path == "/hy/m")
            {
                lock (locker)
                {
                    var a = Accounts().FirstOrDefault(x => x.Uid == q["uid"]);
                    if (a == null) return "-11";
                    if (Md5(a.Code + a.Password) != (q["auth"] ?? "").ToLower()) return "-1";
                    return a.Balance.ToString();
                }
            }
            if (path == "/send/ordinarykv")
            {
                string code = Send(q["uid"], a => Md5(a.Password) == (q["password"] ?? "").ToLower(), q["mobile"], q["msg"]);
                string reason = code.StartsWith("0,") ? "发送成功" : code == "-11" ? "账户无效" : code == "-1" ? "权限验证失败"
                    : code == "-2" ? "未检索到目标号码" : code == "-10" ? "内容为空" : "余额不足";
                return "{\"code\":" + (code.StartsWith("0,") ? "0" : code) + ",\"msg\":\"" + reason + "\"}";
            }
            return "-14";
        }

        /// <summary>Sends the text to the numbers from the account whose signature passes: the platform's code.</summary>
        static string Send(string uid, Func<Account, bool> signed, string mobile, string text)
        {
            lock (locker)
            {
                var accounts = Accounts();
                var a = accounts.FirstOrDefault(x => x.Uid == uid);
                if (a == null) return "-11";
                if (!signed(a)) return "-1";
                var numbers = (mobile ?? "").Split(new[] { ',', ';', ' ' }, StringSplitOptions.RemoveEmptyEntries)
                    .Where(n => n.All(char.IsDigit)).ToList();
                if (numbers.Count == 0) return "-2";
                if (string.IsNullOrWhiteSpace(text)) return "-10";
                if (a.Balance < numbers.Count) return "-6";
                a.Balance -= numbers.Count;
                File.WriteAllLines(accountsFile, accounts.Select(x => x.Uid + "," + x.Code + "," + x.Password + "," + x.Balance));
                string time = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
                File.AppendAllLines(logFile, numbers.Select(n => time + "\t" + uid + "\t" + n + "\t" + text.Replace('\n', ' ')));
                lastId += numbers.Count;
                Console.WriteLine(time + " " + uid + " -> " + string.Join(",", numbers) + ": " + text);
                return "0," + lastId;
            }
        }

        static List<Account> Accounts()
        {
            var list = new List<Account>();
            foreach (string line in File.ReadAllLines(accountsFile))
            {
                string[] p = line.Split(',');
                if (p.Length == 4) list.Add(new Account { Uid = p[0], Code = p[1], Password = p[2], Balance = int.Parse(p[3]) });
            }
            return list;
        }

        static string Md5(string s)
        {
            using (var md5 = MD5.Create())
                return string.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes(s)).Select(b => b.ToString("x2")));
        }
    }
}
