// Stand-in for Senparc.NeuChar (the SDK's message layer): message types, the request and response message bases,
// the plain signature check, and the message handler engine that the MP, Work and QY handlers build on. The engine
// reads the posted XML, checks its signature and decrypts it (the safe mode of the callback protocol), turns it into
// a request message, lets the handler answer it, and writes the answer back as XML, encrypted when the request was.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using Senparc.NeuChar.Entities;
using Senparc.NeuChar.Helpers;
using Senparc.NeuChar.MessageHandlers.CheckSignatures;

namespace Senparc.NeuChar
{
    /// <summary>The MsgType of a message posted to the callback.</summary>
    public enum RequestMsgType
    {
        Unknown,
        Text,
        Location,
        Image,
        Voice,
        Video,
        ShortVideo,
        Link,
        Event
    }

    /// <summary>The MsgType of an answer.</summary>
    public enum ResponseMsgType
    {
        Text,
        News
    }

    /// <summary>The query values of a callback request and the app's keys, as the handlers need them.</summary>
    public abstract class EncryptPostModel
    {
        public string Signature { get; set; }

        public string Msg_Signature { get; set; }

        public string Timestamp { get; set; }

        public string Nonce { get; set; }

        public string Token { get; set; }

        public string EncodingAESKey { get; set; }

        /// <summary>The id that encrypted messages end with: the AppId of an official account, the CorpId of WeCom.</summary>
        internal abstract string ReceiveId { get; }
    }
}

namespace Senparc.NeuChar.Entities
{
    public interface IRequestMessageBase
    {
        string ToUserName { get; set; }

        string FromUserName { get; set; }

        DateTime CreateTime { get; set; }

        RequestMsgType MsgType { get; set; }

        long MsgId { get; set; }
    }

    public class RequestMessageBase : IRequestMessageBase
    {
        public string ToUserName { get; set; }

        public string FromUserName { get; set; }

        public DateTime CreateTime { get; set; }

        public RequestMsgType MsgType { get; set; }

        public long MsgId { get; set; }
    }

    public interface IResponseMessageBase
    {
        string ToUserName { get; set; }

        string FromUserName { get; set; }

        DateTime CreateTime { get; set; }

        ResponseMsgType MsgType { get; }
    }

    public abstract class ResponseMessageBase : IResponseMessageBase
    {
        public string ToUserName { get; set; }

        public string FromUserName { get; set; }

        public DateTime CreateTime { get; set; }

        public abstract ResponseMsgType MsgType { get; }

        /// <summary>True for an answer that says nothing (a text answer without content): nothing is sent back.</summary>
        internal virtual bool IsEmpty => false;

        /// <summary>An answer to the request: sent back to its sender, from the account it was sent to.</summary>
        public static T CreateFromRequestMessage<T>(IRequestMessageBase requestMessage) where T : ResponseMessageBase, new()
        {
            return new T
            {
                ToUserName = requestMessage.FromUserName,
                FromUserName = requestMessage.ToUserName,
                CreateTime = DateTime.Now
            };
        }
    }

    /// <summary>One article of a news message.</summary>
    public class MpNewsArticle
    {
        public string title { get; set; }

        public string thumb_media_id { get; set; }

        public string author { get; set; }

        public string content_source_url { get; set; }

        public string content { get; set; }

        public string digest { get; set; }

        public string show_cover_pic { get; set; }
    }
}

namespace Senparc.NeuChar.Helpers
{
    /// <summary>Moves message entities to and from the callback's XML (element names are the property names).</summary>
    internal static class EntityHelper
    {
        private static readonly DateTime Epoch = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);
        private static readonly string[] Head = { "ToUserName", "FromUserName", "CreateTime", "MsgType" };

        internal static RequestMsgType ParseMsgType(string value)
            => Enum.TryParse(value, true, out RequestMsgType type) && Enum.IsDefined(typeof(RequestMsgType), type) ? type : RequestMsgType.Unknown;

        internal static void Fill(object entity, XElement xml)
        {
            foreach (PropertyInfo property in entity.GetType().GetProperties())
            {
                XElement element = xml.Element(property.Name);
                if (element == null || !property.CanWrite) continue;
                string text = element.Value;
                Type type = property.PropertyType;
                object value;
                if (type == typeof(string)) value = text;
                else if (type == typeof(int)) value = int.Parse(text, CultureInfo.InvariantCulture);
                else if (type == typeof(long)) value = long.Parse(text, CultureInfo.InvariantCulture);
                else if (type == typeof(DateTime)) value = Epoch.AddSeconds(long.Parse(text, CultureInfo.InvariantCulture)).ToLocalTime();
                else if (type == typeof(RequestMsgType)) value = ParseMsgType(text);
                else continue;
                property.SetValue(entity, value, null);
            }
        }

        internal static XDocument ToXml(object entity)
        {
            var root = new XElement("xml");
            IEnumerable<PropertyInfo> properties = entity.GetType().GetProperties()
                .OrderBy(p => Array.IndexOf(Head, p.Name) is int i && i >= 0 ? i : Head.Length);
            foreach (PropertyInfo property in properties)
            {
                object value = property.GetValue(entity, null);
                if (value == null) continue;
                switch (value)
                {
                    case string s: root.Add(new XElement(property.Name, new XCData(s))); break;
                    case DateTime time: root.Add(new XElement(property.Name, (long)(time.ToUniversalTime() - Epoch).TotalSeconds)); break;
                    case Enum e: root.Add(new XElement(property.Name, new XCData(e.ToString().ToLowerInvariant()))); break;
                    default: root.Add(new XElement(property.Name, Convert.ToString(value, CultureInfo.InvariantCulture))); break;
                }
            }
            return new XDocument(root);
        }
    }
}

namespace Senparc.NeuChar.MessageHandlers.CheckSignatures
{
    /// <summary>The plain callback signature: SHA1 of token, timestamp and nonce, sorted and joined.</summary>
    public static class CheckSignatureWeChat
    {
        public static bool Check(string signature, string timestamp, string nonce, string token)
        {
            if (signature == null) return false;
            return string.Equals(signature, GetSignature(timestamp, nonce, token), StringComparison.OrdinalIgnoreCase);
        }

        internal static string GetSignature(params string[] parts)
        {
            string[] sorted = parts.Select(p => p ?? "").ToArray();
            Array.Sort(sorted, StringComparer.Ordinal);
            using (SHA1 sha1 = SHA1.Create())
            {
                byte[] hash = sha1.ComputeHash(Encoding.UTF8.GetBytes(string.Concat(sorted)));
                return string.Concat(hash.Select(b => b.ToString("x2")));
            }
        }
    }
}

namespace Senparc.NeuChar.MessageHandlers
{
    /// <summary>
    /// The engine of a callback message handler. RequestMessage stays null when the posted message cannot be read,
    /// its signature does not match or it cannot be decrypted; Execute then refuses to run.
    /// </summary>
    /// <typeparam name="TMC">The message context type (no history of the conversation is kept here).</typeparam>
    public abstract class MessageHandler<TMC, TRequest, TResponse>
        where TMC : class, new()
        where TRequest : class, IRequestMessageBase
        where TResponse : class, IResponseMessageBase
    {
        private readonly EncryptPostModel postModel;
        private bool encrypted;

        protected MessageHandler(Stream inputStream, EncryptPostModel postModel, int maxRecordCount)
            : this(Load(inputStream), postModel, maxRecordCount)
        {
        }

        protected MessageHandler(XDocument requestDocument, EncryptPostModel postModel, int maxRecordCount)
        {
            this.postModel = postModel ?? throw new ArgumentNullException(nameof(postModel));
            MaxRecordCount = maxRecordCount;
            try
            {
                XElement message = Open(requestDocument?.Root);
                if (message != null) RequestMessage = CreateRequestMessage(message);
            }
            catch (Exception e) when (e is XmlException || e is FormatException || e is OverflowException || e is CryptographicException)
            {
                RequestMessage = null;
            }
        }

        public int MaxRecordCount { get; }

        public TRequest RequestMessage { get; private set; }

        public TResponse ResponseMessage { get; set; }

        /// <summary>The answer as the callback expects it; empty when there is nothing to answer.</summary>
        public XDocument FinalResponseDocument
        {
            get
            {
                if (ResponseMessage == null || (ResponseMessage as ResponseMessageBase)?.IsEmpty == true) return new XDocument();
                XDocument plain = EntityHelper.ToXml(ResponseMessage);
                if (!encrypted) return plain;
                string reply = null;
                int code = Crypt().EncryptMsg(plain.Root.ToString(SaveOptions.DisableFormatting), postModel.Timestamp, postModel.Nonce, ref reply);
                if (code != 0) throw new CryptographicException("The answer could not be encrypted (" + code + ").");
                return XDocument.Parse(reply);
            }
        }

        /// <summary>Whether a message may come unencrypted (checked by the plain signature instead).</summary>
        protected virtual bool AcceptsPlainMessages => false;

        public void Execute()
        {
            if (RequestMessage == null) throw new InvalidOperationException("There is no valid request message to answer.");
            ResponseMessage = Answer(RequestMessage);
        }

        public T CreateResponseMessage<T>() where T : ResponseMessageBase, new()
            => ResponseMessageBase.CreateFromRequestMessage<T>(RequestMessage);

        /// <summary>The request message class for a message type (and event name, for events).</summary>
        protected abstract Type RequestMessageType(RequestMsgType msgType, string eventName);

        /// <summary>Calls the handler's method for the request's type.</summary>
        protected abstract TResponse Answer(TRequest requestMessage);

        private static XDocument Load(Stream inputStream)
        {
            if (inputStream == null) return null;
            if (inputStream.CanSeek) inputStream.Seek(0, SeekOrigin.Begin);
            try
            {
                return XDocument.Load(inputStream);
            }
            catch (XmlException)
            {
                return null;
            }
        }

        private Senparc.Weixin.Work.Tencent.WXBizMsgCrypt Crypt()
            => new Senparc.Weixin.Work.Tencent.WXBizMsgCrypt(postModel.Token, postModel.EncodingAESKey, postModel.ReceiveId);

        private XElement Open(XElement root)
        {
            if (root == null) return null;
            if (root.Element("Encrypt") != null && !string.IsNullOrEmpty(postModel.EncodingAESKey))
            {
                string xml = null;
                if (Crypt().DecryptMsg(postModel.Msg_Signature, postModel.Timestamp, postModel.Nonce, root.ToString(SaveOptions.DisableFormatting), ref xml) != 0)
                    return null;
                encrypted = true;
                return XDocument.Parse(xml).Root;
            }
            if (!AcceptsPlainMessages || root.Element("MsgType") == null) return null;
            return CheckSignatureWeChat.Check(postModel.Signature, postModel.Timestamp, postModel.Nonce, postModel.Token) ? root : null;
        }

        private TRequest CreateRequestMessage(XElement message)
        {
            RequestMsgType msgType = EntityHelper.ParseMsgType((string)message.Element("MsgType"));
            Type type = RequestMessageType(msgType, (string)message.Element("Event"));
            object request = Activator.CreateInstance(type);
            EntityHelper.Fill(request, message);
            return (TRequest)request;
        }
    }
}
