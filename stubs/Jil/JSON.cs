// Stand-in for Jil's JSON and Options: serializes and deserializes through Newtonsoft.Json with Jil's defaults
// (enums by name, dates as \/Date(ms)\/ unless ISO 8601 is asked for, nulls kept unless ExcludeNulls).
using System;
using System.IO;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace Jil
{
    /// <summary>
    /// Jil's own DateTimeFormat also has SecondsSinceUnixEpoch, MillisecondsSinceUnixEpoch and
    /// RFC1123; only these two are here.
    /// </summary>
    public enum DateTimeFormat
    {
        MicrosoftStyleMillisecondsSinceUnixEpoch,
        ISO8601
    }

    public sealed class Options
    {
        public static readonly Options Default = new Options();

        /// <summary>Members whose value is null are left out.</summary>
        public static readonly Options ExcludeNulls = new Options(excludeNulls: true);

        /// <summary>
        /// Jil's constructor also takes prettyPrint, jsonp, includeInherited and more; this one
        /// takes only these two.
        /// </summary>
        public Options(bool excludeNulls = false, DateTimeFormat dateFormat = DateTimeFormat.MicrosoftStyleMillisecondsSinceUnixEpoch)
        {
            ExcludeNullsEnabled = excludeNulls;
            DateFormat = dateFormat;
        }

        public bool ExcludeNullsEnabled { get; }

        public DateTimeFormat DateFormat { get; }

        internal JsonSerializer CreateSerializer()
        {
            var settings = new JsonSerializerSettings
            {
                NullValueHandling = ExcludeNullsEnabled ? NullValueHandling.Ignore : NullValueHandling.Include,
                DateFormatHandling = DateFormat == DateTimeFormat.ISO8601 ? DateFormatHandling.IsoDateFormat : DateFormatHandling.MicrosoftDateFormat,
                DateTimeZoneHandling = DateTimeZoneHandling.Utc,
            };
            settings.Converters.Add(new StringEnumConverter());
            return JsonSerializer.Create(settings);
        }
    }

    public static class JSON
    {
        public static string Serialize<T>(T data, Options options = null)
        {
            using (var writer = new StringWriter())
            {
                Serialize(data, writer, options);
                return writer.ToString();
            }
        }

        public static void Serialize<T>(T data, TextWriter output, Options options = null)
        {
            (options ?? Options.Default).CreateSerializer().Serialize(output, data);
        }

        public static T Deserialize<T>(string text, Options options = null)
        {
            return (T)Deserialize(new StringReader(text), typeof(T), options);
        }

        public static object Deserialize(TextReader reader, Type type, Options options = null)
        {
            return (options ?? Options.Default).CreateSerializer().Deserialize(reader, type);
        }
    }
}
