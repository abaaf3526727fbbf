// Stand-in for WXBizMsgCrypt, the message encryption of WeChat's callback protocol (safe mode), as the SDK ships it
// (Senparc.Weixin.Work.Tencent, and the older global namespace Tencent). Written from the protocol: the AES key is
// the EncodingAESKey (43 characters) decoded from base64; messages are AES-256-CBC with the key's first 16 bytes as
// IV and PKCS#7 padding to 32 bytes, over 16 random bytes, the message length (4 bytes, network order), the message
// and the receiver id; the signature is the SHA1 of token, timestamp, nonce and the encrypted text, sorted and joined.
using System;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using Senparc.NeuChar.MessageHandlers.CheckSignatures;

namespace Senparc.Weixin.Work.Tencent
{
    public class WXBizMsgCrypt
    {
        // The protocol's error codes; 0 is success.
        private const int ValidateSignatureError = -40001;
        private const int ParseXmlError = -40002;
        private const int IllegalAesKey = -40004;
        private const int ValidateReceiveIdError = -40005;
        private const int EncryptAesError = -40006;
        private const int DecryptAesError = -40007;
        private const int DecodeBase64Error = -40010;

        private readonly string token;
        private readonly string encodingAesKey;
        private readonly string receiveId;

        /// <param name="receiveId">The CorpId of a WeCom app, or the AppId of an official account.</param>
        public WXBizMsgCrypt(string token, string encodingAESKey, string receiveId)
        {
            this.token = token;
            encodingAesKey = encodingAESKey;
            this.receiveId = receiveId;
        }

        /// <summary>Checks the callback URL: when the signature of echoStr matches, replyEchoStr is echoStr decrypted.</summary>
        public int VerifyURL(string msgSignature, string timeStamp, string nonce, string echoStr, ref string replyEchoStr)
        {
            if (!SignatureMatches(msgSignature, timeStamp, nonce, echoStr)) return ValidateSignatureError;
            return Decrypt(echoStr, ref replyEchoStr);
        }

        /// <summary>Decrypts the Encrypt element of a posted message, whose signature must match.</summary>
        public int DecryptMsg(string msgSignature, string timeStamp, string nonce, string postData, ref string msg)
        {
            string encrypt;
            try
            {
                encrypt = (string)XElement.Parse(postData).Element("Encrypt");
            }
            catch (XmlException)
            {
                return ParseXmlError;
            }
            if (encrypt == null) return ParseXmlError;
            if (!SignatureMatches(msgSignature, timeStamp, nonce, encrypt)) return ValidateSignatureError;
            return Decrypt(encrypt, ref msg);
        }

        /// <summary>Encrypts an answer into the XML the callback expects (Encrypt, MsgSignature, TimeStamp, Nonce).</summary>
        public int EncryptMsg(string replyMsg, string timeStamp, string nonce, ref string encryptMsg)
        {
            byte[] key = Key();
            if (key == null) return IllegalAesKey;
            string encrypt;
            try
            {
                byte[] random = new byte[16];
                using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(random);
                byte[] message = Encoding.UTF8.GetBytes(replyMsg);
                byte[] length = BitConverter.GetBytes(IPAddress.HostToNetworkOrder(message.Length));
                byte[] plain = random.Concat(length).Concat(message).Concat(Encoding.UTF8.GetBytes(receiveId ?? "")).ToArray();
                int pad = 32 - plain.Length % 32;
                plain = plain.Concat(Enumerable.Repeat((byte)pad, pad)).ToArray();
                using (Aes aes = CreateAes(key))
                using (ICryptoTransform encryptor = aes.CreateEncryptor())
                    encrypt = Convert.ToBase64String(encryptor.TransformFinalBlock(plain, 0, plain.Length));
            }
            catch (CryptographicException)
            {
                return EncryptAesError;
            }
            string signature = CheckSignatureWeChat.GetSignature(token, timeStamp, nonce, encrypt);
            encryptMsg = new XElement("xml",
                new XElement("Encrypt", new XCData(encrypt)),
                new XElement("MsgSignature", new XCData(signature)),
                new XElement("TimeStamp", timeStamp),
                new XElement("Nonce", new XCData(nonce ?? ""))).ToString(SaveOptions.DisableFormatting);
            return 0;
        }

        private bool SignatureMatches(string signature, string timeStamp, string nonce, string encrypt)
            => signature != null && string.Equals(signature, CheckSignatureWeChat.GetSignature(token, timeStamp, nonce, encrypt), StringComparison.OrdinalIgnoreCase);

        private int Decrypt(string encrypt, ref string message)
        {
            byte[] key = Key();
            if (key == null) return IllegalAesKey;
            byte[] cipher;
            try
            {
                cipher = Convert.FromBase64String(encrypt);
            }
            catch (FormatException)
            {
                return DecodeBase64Error;
            }
            byte[] plain;
            try
            {
                using (Aes aes = CreateAes(key))
                using (ICryptoTransform decryptor = aes.CreateDecryptor())
                    plain = decryptor.TransformFinalBlock(cipher, 0, cipher.Length);
            }
            catch (CryptographicException)
            {
                return DecryptAesError;
            }
            int pad = plain.Length > 0 ? plain[plain.Length - 1] : 0;
            if (pad < 1 || pad > 32 || plain.Length < 20 + pad) return DecryptAesError;
            int length = IPAddress.NetworkToHostOrder(BitConverter.ToInt32(plain, 16));
            if (length < 0 || 20 + length > plain.Length - pad) return DecryptAesError;
            string id = Encoding.UTF8.GetString(plain, 20 + length, plain.Length - pad - 20 - length);
            if (!string.IsNullOrEmpty(receiveId) && id != receiveId) return ValidateReceiveIdError;
            message = Encoding.UTF8.GetString(plain, 20, length);
            return 0;
        }

        private byte[] Key()
        {
            if (encodingAesKey == null || encodingAesKey.Length != 43) return null;
            try
            {
                return Convert.FromBase64String(encodingAesKey + "=");
            }
            catch (FormatException)
            {
                return null;
            }
        }

        private static Aes CreateAes(byte[] key)
        {
            Aes aes = Aes.Create();
            aes.KeySize = 256;
            aes.Key = key;
            aes.IV = key.Take(16).ToArray();
            aes.Mode = CipherMode.CBC;
            aes.Padding = PaddingMode.None;
            return aes;
        }
    }
}

namespace Tencent
{
    public class WXBizMsgCrypt : Senparc.Weixin.Work.Tencent.WXBizMsgCrypt
    {
        public WXBizMsgCrypt(string token, string encodingAESKey, string corpId) : base(token, encodingAESKey, corpId)
        {
        }
    }
}
