/*
 * Serializable claims of an API token; the lower-case property names match the JWT claim names
 * jti, iat and exp, and iat and exp are doubles, so fractional seconds are kept.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 接口令牌（JWT）的内容：令牌ID、用户和过期时间（Unix 时间戳，秒）
    /// </summary>
    [Serializable]
    public class TokenInfo
    {
        public string jti { get; set; }
        public string user { get; set; }
        /// <summary>签发时间（Unix 时间戳，秒）</summary>
        public double iat { get; set; }
        public double exp { get; set; }
    }
}
