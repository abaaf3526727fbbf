/*
 * Models a function call read from an AI reply, keeping the arguments as a JSON object and
 * normalizing the name on assignment, and FieldInfo, a compact description of one form field.
 */
using Newtonsoft.Json.Linq;
using System;
using System.ComponentModel.DataAnnotations;

namespace velleno.Model
{
    public class AiFunctionCall
    {
        private string _name;

        public string name
        {
            get => _name;
            set
            {
                // A null or empty name is stored as "unknown", but a whitespace-only name passes
                // this check and ends up as an empty string after trimming.
                if (string.IsNullOrEmpty(value))
                {
                    _name = "unknown";
                    return;
                }
                // Spelling variants collapse to one key: " Send_SMS " and "send-sms" both become
                // "sendsms".
                _name = value.Trim().ToLowerInvariant().Replace("-", "").Replace("_", "");
            }
        }

        public JObject arguments { get; set; }
    }

    public class FieldInfo
    {
        public string name { get; set; }
        public string code { get; set; }
        public string type { get; set; }
        public string subtype { get; set; }
        public string[] options { get; set; }
        public bool? unique { get; set; }

        public FieldInfo(string _name, string _code, string _type, string _subtype, string[] _options, bool isUnique)
        {
            name = _name;
            code = _code;
            type = _type;
            subtype = _subtype;
            // An empty options array is stored as null, the same as no array.
            options = (_options == null || _options.Length == 0) ? null : _options;
            // unique is only ever true or null, never false.
            unique = (isUnique) ? true : (bool?)null;
        }
    }
}
