/*
 * Converts objects to and from XML text, BinaryFormatter bytes and Newtonsoft JSON, and adds a
 * deep copy and a JObject key lookup. The methods share one convention: a null object gives null
 * output, and empty input text or bytes gives null or default(T). FullClone is BinSerialiaze
 * followed by BinDeserialize. On the JSON side, ToJson and ParseJson share JsonSettings, so text
 * written with withType can be read back with withType. JsonSerialiaze writes $type for
 * JsonDeserialize, which wraps untyped results in a dynamic that converts on cast.
 */
using System;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using System.Xml.Serialization;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace velleno.Utility
{
    /// <summary>
    /// XML, binary and JSON serialization.
    /// </summary>
    public static partial class Util
    {
        /// <summary>
        /// 对象序列化成 XML 文本；null 时为 null。
        /// </summary>
        public static string XmlSerialiaze(object o)
        {
            // The serializer is built for the runtime type, so reading the text back needs that
            // same type.
            if (o == null) return null;
            var xs = new XmlSerializer(o.GetType());
            using (var sw = new StringWriter())
            {
                xs.Serialize(sw, o);
                // StringWriter reports UTF-16, so the XML declaration says utf-16.
                return sw.ToString();
            }
        }

        public static object XmlDeserialize(string xml, Type type)
        {
            // Null or empty text returns null rather than letting XmlSerializer fail on a missing
            // root element.
            if (string.IsNullOrEmpty(xml)) return null;
            using (var sr = new StringReader(xml))
                return new XmlSerializer(type).Deserialize(sr);
        }

        /// <summary>
        /// XML 文本反序列化；空文本时为默认值。
        /// </summary>
        public static T XmlDeserialize<T>(string xml)
        {
            object o = XmlDeserialize(xml, typeof(T));
            // The null check avoids casting null to a value type, so an int target gets 0 for
            // empty text.
            return o == null ? default(T) : (T)o;
        }

        /// <summary>
        /// 对象二进制序列化成字节数组；null 时为 null。
        /// </summary>
        public static byte[] BinSerialiaze(object o)
        {
            if (o == null) return null;
            using (var ms = new MemoryStream())
            {
                new BinaryFormatter().Serialize(ms, o);
                return ms.ToArray();
            }
        }

        /// <summary>
        /// 对象二进制序列化到文件。
        /// </summary>
        public static void BinSerialiaze(object o, string path)
        {
            // FileMode.Create replaces any existing file at path.
            using (var fs = new FileStream(path, FileMode.Create, FileAccess.Write))
                new BinaryFormatter().Serialize(fs, o);
        }

        /// <summary>
        /// 从字节数组（如数据库的二进制列）反序列化；null、DBNull 或空数组时为默认值。
        /// </summary>
        public static T BinDeserialize<T>(object data)
        {
            // Anything that is not a byte array, such as null, DBNull.Value or a string, gives
            // default(T), and so does a zero-length array.
            if (!(data is byte[] bytes) || bytes.Length == 0) return default(T);
            using (var ms = new MemoryStream(bytes))
                return (T)new BinaryFormatter().Deserialize(ms);
        }

        /// <summary>
        /// 深拷贝（二进制序列化往返）。
        /// </summary>
        public static T FullClone<T>(T o)
        {
            if (o == null) return default(T);
            // Every object in the graph must be marked serializable, or Serialize throws
            // SerializationException.
            return (T)BinDeserialize<object>(BinSerialiaze(o));
        }

        /// <summary>
        /// Auto writes $type only where the runtime type differs from the declared type. Ignore
        /// skips a property that would loop back to an object already being written, instead of
        /// throwing.
        /// </summary>
        private static JsonSerializerSettings JsonSettings(bool withType) => new JsonSerializerSettings
        {
            TypeNameHandling = withType ? TypeNameHandling.Auto : TypeNameHandling.None,
            ReferenceLoopHandling = ReferenceLoopHandling.Ignore,
        };

        /// <summary>
        /// 转成 JSON；withType 时附带类型名（$type），以便 ParseJson(json, true) 还原派生类型。
        /// </summary>
        public static string ToJson(object o, bool withType = false) => JsonConvert.SerializeObject(o, JsonSettings(withType));

        /// <summary>
        /// 转成 JSON，略去 null 值。
        /// </summary>
        public static string ToCleanJson(object o) => JsonConvert.SerializeObject(o, new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore, ReferenceLoopHandling = ReferenceLoopHandling.Ignore });

        /// <summary>
        /// 解析 JSON；空文本时为默认值。withType 时按 $type 还原类型。
        /// </summary>
        public static T ParseJson<T>(string json, bool withType = false)
        {
            // Whitespace-only text counts as empty.
            if (string.IsNullOrWhiteSpace(json)) return default(T);
            return JsonConvert.DeserializeObject<T>(json, JsonSettings(withType));
        }

        /// <summary>
        /// 转成带类型名的 JSON，JsonDeserialize(string) 可不指定类型地还原。
        /// </summary>
        public static string JsonSerialiaze(object o) => o == null ? null : JsonConvert.SerializeObject(o, o.GetType().IsArray || o is System.Collections.ICollection ? JsonSettings(false) : new JsonSerializerSettings { TypeNameHandling = TypeNameHandling.Objects });

        /// <summary>
        /// JSON written without its type name (ToJson(o, false)) becomes the type the caller casts it to.
        /// </summary>
        public static dynamic JsonDeserialize(string json)
        {
            if (string.IsNullOrWhiteSpace(json)) return null;
            // An object with $type is built as that type. Without $type, Newtonsoft returns a
            // JObject, a JArray or a primitive.
            object o = JsonConvert.DeserializeObject(json, new JsonSerializerSettings { TypeNameHandling = TypeNameHandling.Objects });
            // Only a bare JObject is wrapped, so a cast such as (Foo)JsonDeserialize(json)
            // converts it through TryConvert. Other results are returned unchanged.
            return o is JObject j ? new UntypedJson(j) : o;
        }

        /// <summary>
        /// Only conversion is overridden. Member access such as d.Name has no override here and
        /// falls back to DynamicObject's default.
        /// </summary>
        private class UntypedJson : System.Dynamic.DynamicObject
        {
            private readonly JObject json;
            public UntypedJson(JObject json) { this.json = json; }
            /// <summary>
            /// ToObject maps the JSON properties onto the cast target type, and this method returns
            /// true in every case.
            /// </summary>
            public override bool TryConvert(System.Dynamic.ConvertBinder binder, out object result) { result = json.ToObject(binder.Type); return true; }
        }

        /// <summary>
        /// Reads with Auto type handling, matching ToJson(o, true).
        /// </summary>
        public static T JsonDeserialize<T>(string json) => ParseJson<T>(json, true);

        /// <summary>
        /// 取 JSON 对象中第一个存在且不为 null 的键的值；都没有时为默认值。
        /// </summary>
        public static T Get<T>(this JObject o, params string[] keys)
        {
            if (o == null || keys == null) return default(T);
            foreach (string key in keys)
            {
                JToken t = o[key];
                // Missing, null and undefined values fall through to the next key: with
                // {"name":null,"title":"x"}, Get<string>(o, "name", "title") gives "x".
                if (t == null || t.Type == JTokenType.Null || t.Type == JTokenType.Undefined) continue;
                // For a string result, an object or array comes back as compact JSON text, so
                // {"a":{"b":1}} with key "a" gives {"b":1}.
                if (typeof(T) == typeof(string) && t.Type != JTokenType.String && (t is JContainer))
                    return (T)(object)t.ToString(Newtonsoft.Json.Formatting.None);
                // Scalars go through ToObject<T>, which can convert a string "5" to int 5.
                return t.ToObject<T>();
            }
            return default(T);
        }
    }
}
