/*
 * Gathers what one AI request needs: earlier messages, a system prompt, the current prompt and an
 * optional cap on reply tokens.
 */
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace velleno.Model
{
    public class AiContext
    {
        /// <summary>
        /// History starts as an empty list, so messages can be added without a null check.
        /// </summary>
        public List<AiMessage> History { get; set; } = new List<AiMessage>();

        public string SystemPrompt { get; set; }

        public string Prompt { get; set; }

        /// <summary>
        /// 回复的最大 token 数，空时由模型决定
        /// </summary>
        public int? MaxOutputTokens { get; set; }
    }
}
