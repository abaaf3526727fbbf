using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace velleno.Model
{
    /// <summary>
    /// History starts as an empty list, so callers can append turns without a null check.
    /// </summary>
    public class AiContext
    {
        public List<AiMessage> History { get; set; } = new List<AiMessage>();

        public string SystemPrompt { get; set; }

        public string Prompt { get; set; }
    }
}
