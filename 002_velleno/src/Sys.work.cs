using System;
using System.Security.Cryptography;

namespace velleno
{
    // Members the site's file pages (004 fileload, fileService) use on Sys.
    public static partial class Sys
    {
        /// <summary>
        /// 本次运行的加密密钥：下载链接的令牌和文件签名用它加密或签名，站点重启后旧链接失效
        /// </summary>
        public static readonly string CryptoKey = NewKey();

        static string NewKey()
        {
            var bytes = new byte[24];
            using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(bytes);
            return Convert.ToBase64String(bytes);
        }
    }
}
