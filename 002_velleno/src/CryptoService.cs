/*
 * Encrypts strings with one shared static Rijndael instance and returns Base64, and decrypts such
 * Base64 back to text. On every call the key and IV are rebuilt from fixed strings, cut or
 * space-padded to the algorithm's current sizes. Encrypto and Decrypto both set Key and IV on the
 * shared instance before creating a transform. The timed pair appends a timestamp before
 * encrypting and, on decrypting, rejects text whose timestamp is older than a given number of
 * seconds.
 */
using System;
using System.Linq;
using System.Text;
using System.Security.Cryptography;
using System.IO;
using System.Runtime.CompilerServices;

namespace velleno
{
    public class CryptoService
    {
        static SymmetricAlgorithm mCSP = new RijndaelManaged();
        static string strKey = "CRYPTO_KEY_PLACEHOLDER";

        private static byte[] getKey()
        {
            string sTemp = strKey;

            // GenerateKey is called only so Key.Length reports the key size. The generated bytes
            // are discarded, and, for a 32-byte key, a 40-character string would be cut to 32.
            mCSP.GenerateKey();
            int iLen = mCSP.Key.Length;

            if (sTemp.Length > iLen)
            {
                sTemp = sTemp.Substring(0, iLen);
            }
            else if (sTemp.Length < iLen)
            {
                sTemp = sTemp.PadRight(iLen, ' ');
            }

            // ASCII gives one byte per character, so the array length equals iLen.
            return System.Text.Encoding.ASCII.GetBytes(sTemp);
        }

        private static byte[] getIV()
        {
            string sTemp = "CRYPTO_IV_PLACEHOLDER";

            mCSP.GenerateIV();

            int iLen = mCSP.IV.Length;

            if (sTemp.Length > iLen)
            {
                sTemp = sTemp.Substring(0, iLen);
            }
            else if (sTemp.Length < iLen)
            {
                sTemp = sTemp.PadRight(iLen, ' ');
            }

            return System.Text.Encoding.ASCII.GetBytes(sTemp);
        }

        /// <summary>
        /// Synchronized on a static method locks on the type, so no other call can replace the
        /// shared Key or IV between setting them and creating the transform.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public static string Encrypto(string Source)
        {
            Byte[] bIn = System.Text.Encoding.UTF8.GetBytes(Source);
            MemoryStream ms = new MemoryStream();

            mCSP.Key = getKey();
            mCSP.IV = getIV();

            using (ICryptoTransform encrypto = mCSP.CreateEncryptor())
            using (CryptoStream cs = new CryptoStream(ms, encrypto, CryptoStreamMode.Write))
            {
                cs.Write(bIn, 0, bIn.Length);
                // The final padded block must be written before the stream's bytes are read.
                cs.FlushFinalBlock();
            }
            ms.Close();

            return Convert.ToBase64String(ms.ToArray());
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public static string Decrypto(string Source)
        {
            // nothing decrypts to nothing, as on .NET (Mono's decryptor refuses an empty final block)
            if (Source.Length == 0) return "";
            // Text that is not valid Base64 throws here.
            Byte[] bOut = Convert.FromBase64String(Source);
            MemoryStream ms = new MemoryStream(bOut, 0, bOut.Length);

            mCSP.Key = getKey();
            mCSP.IV = getIV();

            using (ICryptoTransform encrypto = mCSP.CreateDecryptor())
            using (CryptoStream cs = new CryptoStream(ms, encrypto, CryptoStreamMode.Read))
            using (StreamReader sr = new StreamReader(cs))
            {
                return sr.ReadToEnd();
            }
        }

        public static string TimedEncrypto(string text)
        {
            // The timestamp follows the last comma, so the text itself may contain commas.
            return Encrypto(text + "," + Time.getTimestamp().ToString());
        }

        public static bool TimedDecrypto(string code, out string src, double indate = 12 * 3600)
        {
            src = null;

            // Any failure, such as bad Base64, a wrong key, or an unparsable timestamp, is
            // swallowed, leaving src null and returning false.
            try
            {
                code = Decrypto(code);

                int index = code.LastIndexOf(',');
                DateTime time = Time.FromTimestamp(double.Parse(code.Substring(index + 1)));
                // With the default indate of 12 * 3600 = 43200 seconds, a token stays valid for 12
                // hours after it was made.
                if (time.AddSeconds(indate) > DateTime.Now)
                {
                    src = code.Substring(0, index);
                    return true;
                }
            }
            catch
            {
            }
            return false;
        }
    }
}
