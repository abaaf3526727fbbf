// Stand-in for Senparc.CO2NET (the SDK's common base): the global setting and the registration calls that
// Global.asax makes at start, and the HTTP helper the API stand-ins send their requests through.
using System;
using System.IO;
using System.Net;
using System.Text;
using Newtonsoft.Json;

namespace Senparc.CO2NET
{
    public class SenparcSetting
    {
        public bool IsDebug { get; set; }

        /// <summary>The SDK's global setting; nothing of it is read from the configuration here.</summary>
        public static SenparcSetting BuildFromWebConfig(bool isDebug) => new SenparcSetting { IsDebug = isDebug };
    }
}

namespace Senparc.CO2NET.RegisterServices
{
    public interface IRegisterService
    {
        SenparcSetting SenparcSetting { get; }
    }

    public class RegisterService : IRegisterService
    {
        private RegisterService(SenparcSetting setting)
        {
            SenparcSetting = setting;
        }

        public SenparcSetting SenparcSetting { get; }

        /// <summary>The setting in force since the last start.</summary>
        public static SenparcSetting Global { get; private set; } = new SenparcSetting();

        public static RegisterService Start(SenparcSetting senparcSetting) => new RegisterService(senparcSetting ?? new SenparcSetting());

        /// <summary>
        /// The autoScanExtensionCacheStrategies argument is ignored in this stub, and the call only
        /// copies the setting into Global; in Senparc.CO2NET, true makes the call scan for
        /// extension cache strategies and register them.
        /// </summary>
        public IRegisterService UseSenparcGlobal(bool autoScanExtensionCacheStrategies = false)
        {
            Global = SenparcSetting;
            return this;
        }
    }
}

namespace Senparc.CO2NET.Extensions
{
    internal static class JsonExtensions
    {
        private static readonly JsonSerializerSettings Settings = new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore };

        internal static string ToJson(this object value) => JsonConvert.SerializeObject(value, Settings);
    }
}

namespace Senparc.CO2NET.HttpUtility
{
    using Senparc.CO2NET.Extensions;

    /// <summary>GET and POST requests whose answer is JSON; a failing connection or HTTP status throws.</summary>
    internal static class RequestUtility
    {
        internal static T GetJson<T>(string url, int timeOut = 10000)
        {
            var request = (HttpWebRequest)WebRequest.Create(url);
            request.Method = "GET";
            request.Timeout = timeOut;
            return Read<T>(request);
        }

        internal static T PostJson<T>(string url, object data, int timeOut = 10000)
        {
            var request = (HttpWebRequest)WebRequest.Create(url);
            request.Method = "POST";
            request.Timeout = timeOut;
            request.ContentType = "application/json; charset=utf-8";
            byte[] body = Encoding.UTF8.GetBytes(data.ToJson());
            using (Stream stream = request.GetRequestStream()) stream.Write(body, 0, body.Length);
            return Read<T>(request);
        }

        /// <summary>Uploads one file as the form field "media" (multipart/form-data).</summary>
        internal static T PostFile<T>(string url, string filePath, int timeOut = 10000)
        {
            byte[] file = File.ReadAllBytes(filePath);
            string boundary = "----" + Guid.NewGuid().ToString("N");
            var request = (HttpWebRequest)WebRequest.Create(url);
            request.Method = "POST";
            request.Timeout = timeOut;
            request.ContentType = "multipart/form-data; boundary=" + boundary;
            string head = "--" + boundary + "\r\nContent-Disposition: form-data; name=\"media\"; filename=\"" + Path.GetFileName(filePath) +
                          "\"; filelength=" + file.Length + "\r\nContent-Type: application/octet-stream\r\n\r\n";
            byte[] headBytes = Encoding.UTF8.GetBytes(head), tailBytes = Encoding.UTF8.GetBytes("\r\n--" + boundary + "--\r\n");
            using (Stream stream = request.GetRequestStream())
            {
                stream.Write(headBytes, 0, headBytes.Length);
                stream.Write(file, 0, file.Length);
                stream.Write(tailBytes, 0, tailBytes.Length);
            }
            return Read<T>(request);
        }

        private static T Read<T>(HttpWebRequest request)
        {
            using (var response = (HttpWebResponse)request.GetResponse())
            using (var reader = new StreamReader(response.GetResponseStream(), Encoding.UTF8))
                return JsonConvert.DeserializeObject<T>(reader.ReadToEnd());
        }
    }
}
