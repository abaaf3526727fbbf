/*
 * Creates and checks download tokens. The constructor records a path relative to the application
 * folder, an expiry scaled to the file size, the client IP and the current user name. AsToken
 * serializes these as JSON, encrypts them with the system key and Base64Url-encodes the bytes.
 * Validate reverses those steps and accepts a token only if it has not expired, comes from the
 * same IP, and the downloader is either anonymous or the stored user; it returns user, path and
 * download name through out parameters.
 */
using System;
using System.IO;

namespace velleno
{
    /// <summary>
    /// 附件文件下载
    /// </summary>
    public class FileRequest
    {
        /// <summary>
        /// Exp counts seconds from this fixed local instant. The constructor and Validate both
        /// measure from it with DateTime.Now, so their values are comparable.
        /// </summary>
        static readonly DateTime baseTime = new DateTime(2025, 5, 20);
        /// <summary>
        /// 相对于程序目录的文件路径。
        /// </summary>
        public string File { get; set; }
        /// <summary>
        /// 附件原始文件名（无扩展名）
        /// </summary>
        public string Name { get; set; }
        /// <summary>
        /// 表格ID（不用验证权限）
        /// </summary>
        public int Tid { get; set; }
        /// <summary>
        /// 过期时间，秒计算基于 baseTime
        /// </summary>
        public int Exp { get; set; }
        /// <summary>
        /// 验证IP
        /// </summary>
        public string IP { get; set; }
        /// <summary>
        /// 验证登录用户
        /// </summary>
        public string User { get; set; }
        /// <summary>
        /// 创建一个实例
        /// </summary>
        /// <param name="file">程序相对目录的文件路径</param>
        /// <param name="name">保存的优选文件名（无扩展名）</param>
        /// <param name="tid">表格Id（不用于权限控制）</param>
        public FileRequest(string file, string name = null, int tid = 0)
        {
            // Blank paths and files missing under the application folder throw, so a token is only
            // ever made for a file that existed at that moment.
            if (string.IsNullOrWhiteSpace(file))
                throw new ArgumentNullException("file", "文件名不能为空！");
            FileInfo fi = new FileInfo(Path.Combine(Sys.AppPath, file));
            if (!fi.Exists) throw new FileNotFoundException("文件不存在！", file);
            // One minute covers 3000 KB at 50 KB/s. Example: a 30 MB file is 30720 KB, which is
            // 614.4 s or 10.24 minutes, rounded up to 11 plus 2 for 13. A file up to 9000 KB gives
            // 5 or less and ends at 5.
            int minutes = (int)Math.Ceiling(fi.Length / 1024d / 50d / 60d) + 2;// 按照50K的正常速度 加2分钟
            minutes = Math.Min(Math.Max(minutes, 5), 240);// 5分钟至240分钟
            File = file;
            Name = name;
            Tid = tid;
            // Stored as whole seconds from baseTime to the expiry moment.
            Exp = (int)(DateTime.Now.AddMinutes(minutes) - baseTime).TotalSeconds;
            // The IP and user name come from the request that creates the token, so the
            // constructor needs the current request and user context.
            IP = Util.GetClientIP();
            User = ui.My.UserInfo.UserName;
        }
        //生成Token
        public string AsToken()
        {
            // Every public property, including Tid, goes into the JSON before it is encrypted.
            string js = Util.ToJson(this, false);
            byte[] bb = Util.Encrypto(js, Sys.CryptoKey);
            string token = Util.Base64Url(bb);
            return token;
        }
        /// <summary>
        /// 验证 Token, 验证通过后获取一个可用的文件
        /// </summary>
        /// <param name="token"></param>
        /// <param name="user"></param>
        /// <param name="file"></param>
        /// <param name="name"></param>
        /// <param name="msg"></param>
        /// <returns></returns>
        public static bool Validate(string token, out string user, out string file, out string name, out string msg)
        {
            try
            {
                msg = null;
                // Any decoding, decryption or parsing failure throws into the catch, which nulls
                // every output and returns the exception message in msg.
                token = Util.DeBase64Url(token);
                string js = Util.Decrypto(token, Sys.CryptoKey);
                FileRequest x = Util.ParseJson<FileRequest>(js, false);
                if (x == null || string.IsNullOrEmpty(x.File)) throw new Exception("链接参数无效！");
                user = x.User;
                file = x.File;
                // The download name is the stored Name plus the file's extension, or the path's
                // own file name when Name is empty.
                name = string.IsNullOrEmpty(x.Name) ? Path.GetFileName(file) : x.Name + Path.GetExtension(file);

                TimeSpan ts = DateTime.Now - baseTime;
                int seconds = (int)ts.TotalSeconds;
                // The token expires once the current seconds since baseTime exceed Exp. An equal
                // value still passes.
                if (x.Exp < seconds) throw new Exception("链接已过期！");

                if (x.IP != Util.GetClientIP()) throw new Exception("链接已失效！"); // 下载时IP应与生成IP一致
                string un = Util.getUserName(); // 不考虑会话失效的情况(如用户在web服务器上下载)
                // For an anonymous downloader the user check is skipped, so only expiry and IP
                // apply. A signed-in downloader must match the stored name exactly.
                if (!Users.IsAnonymous(un) && un != user) throw new Exception("链接已失效！");

                return true;
            }
            catch (Exception ex)
            {
                user = file = name = null;
                msg = ex.Message;
                return false;
            }
        }
    }
}
