/*
 * Issues and reads tokens of the form header.payload.signature, each part base64url text, signed
 * with HMAC-SHA256 over header and payload using the configured API secret. GenerateToken builds
 * the payload from a fresh TokenInfo, and getTokenInfo returns the payload only when the
 * recomputed signature matches. ValidateToken then adds the expiry check and a server-side check
 * on the token id. NeedRefresh and Refreshable compare the current Unix time with the token's
 * issue and expiry seconds.
 */
using System;
using System.Security.Cryptography;
using System.Text;
using velleno.Utility;
using velleno.Model;

namespace velleno.api
{
    public class Jwt
    {
        public static readonly Encoding encoding = Encoding.UTF8;
        public static readonly string b64Header = "eyJ0eXAiOiJKV1QiLCJhbGciOiJIUzI1NiJ9"; // 固定Header
        /// <summary>
        /// 基准时间，以UTC格式表示的1970年1月1日零点
        /// </summary>
        public static readonly DateTime baseTime = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);
        public static readonly int expireMinutes = 1440; // 24 hours
        public static readonly int minRefreshable = 20; // >= 20min
        public static readonly int maxRefreshable = 21600; // <= 15 days

        public static readonly int discardDelay = 2; // 旧Token作废延迟（分钟）

        public static string GenerateToken(string userName, out TokenInfo ti)
        {
            var now = DateTime.UtcNow;
            // Times are seconds since 1970 UTC; iat is rounded and exp is not, with exp set 1440
            // minutes (86400 s) after now.
            ti = new TokenInfo
            {
                jti = Util.RanCode(7),
                iat = Math.Round((now - baseTime).TotalSeconds),
                exp = now.AddMinutes(expireMinutes).Subtract(baseTime).TotalSeconds,
                user = userName
            };
            var json = Util.ToJson(ti, false);

            var b64Payload = Base64UrlEncode(encoding.GetBytes(json));
            var signature = HMacSha256Hash(Sys.Api.Secret, b64Header + "." + b64Payload);
            return b64Header + "." + b64Payload + "." + signature;
        }

        public static bool ValidateToken(TokenInfo tokenInfo)
        {
            // The signature was already checked by getTokenInfo; this adds the expiry test and the
            // jti lookup.
            return tokenInfo != null && !IsExpired(tokenInfo) && Apis.TokenIsValid(tokenInfo.jti);
        }

        public static TokenInfo getTokenInfo(string token)
        {
            if (!string.IsNullOrWhiteSpace(token))
            {
                // An optional Bearer prefix is dropped, and exactly three non-empty dot-separated
                // parts are required.
                token = Util.TrimStart(token, "Bearer ");
                var arr = token.Split(new[] { '.' }, StringSplitOptions.RemoveEmptyEntries);
                if (arr.Length == 3)
                {
                    var b64Header = arr[0];
                    var b64Payload = arr[1];//Base64UrlEncode(TokenInfo)
                    var signature = arr[2];
                    var sig2 = HMacSha256Hash(Sys.Api.Secret, b64Header + "." + b64Payload);
                    // The header is taken from the token rather than the fixed one, but it is
                    // covered by the signature.
                    if (sig2 == signature)
                    {
                        var payload = Base64UrlDecode(b64Payload);//TokenInfo
                        return Util.ParseJson<TokenInfo>(payload, false);
                    }
                }
            }
            return null;
        }

        public static bool IsExpired(TokenInfo ti)
        {
            var now = DateTime.UtcNow - baseTime;
            double ts = now.TotalSeconds;
            return ts > ti.exp;
        }

        public static bool NeedRefresh(TokenInfo ti)
        {
            var now = DateTime.UtcNow - baseTime;
            double ts = now.TotalSeconds;
            // Example: for a token issued at t, a refresh is due from just after t+1200 s up to
            // exp, so tokens under 20 minutes old are kept as they are.
            return ts > ti.iat + minRefreshable * 60 && ts <= ti.exp;
        }

        public static bool Refreshable(TokenInfo ti)
        {
            var now = DateTime.UtcNow - baseTime;
            double ts = now.TotalSeconds;
            // True until 15 days (21600 minutes, or 1296000 s) after issue.
            return ts < ti.iat + maxRefreshable * 60;
        }

        private static string HMacSha256Hash(string key, string message)
        {
            var secretKey = encoding.GetBytes(key);

            using (var hmac = new HMACSHA256(secretKey))
            {
                var hash = hmac.ComputeHash(encoding.GetBytes(message));
                return Base64UrlEncode(hash);
            }
        }

        private static string Base64UrlEncode(byte[] input)
        {
            string output = Convert.ToBase64String(input);
            // Padding is cut off, and + and / become - and _, which gives URL-safe text.
            output = output.Split('=')[0];
            output = output.Replace('+', '-');
            output = output.Replace('/', '_');
            return output;
        }

        private static string Base64UrlDecode(string input)
        {
            var output = input;
            output = output.Replace('-', '+');
            output = output.Replace('_', '/');
            // Restores the padding: a length of 2 mod 4 needs ==, and 3 needs =; a length of 1 mod
            // 4 cannot come from whole bytes and throws.
            switch (output.Length % 4)
            {
                case 0:
                    break;
                case 2:
                    output += "==";
                    break;
                case 3:
                    output += "=";
                    break;
                default:
                    throw new ArgumentOutOfRangeException("input", "Illegal base64url string!");
            }

            return encoding.GetString(Convert.FromBase64String(output));
        }
    }
}
