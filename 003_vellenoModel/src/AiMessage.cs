/*
 * Defines a chat message as a role and content pair, and AiTalk, which adds an app ID, intent and
 * timestamp to that pair.
 */
using System;

namespace velleno.Model
{
    public class AiMessage
    {
        public string Role { get; set; }

        public string Content { get; set; }
    }

    public class AiTalk
    {
        public string AppId { get; set; }

        public string Role { get; set; }

        public string Content { get; set; }

        public string Intent { get; set; }

        public DateTime Time { get; set; }
    }
}
