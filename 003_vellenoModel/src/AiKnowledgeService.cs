/*
 * Holds a knowledge-service entry: its switch, name, chat app ID, filter, prompt and a list of
 * custom links.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace velleno.Model;

[Serializable]
public class AiKnowledgeServiceLink
{
    public string Text { get; set; } = string.Empty;
    public string Url { get; set; } = string.Empty;
}

[Serializable]
public class AiKnowledgeService
{
    [OnDeserialized]
    internal void OnDeserialized(StreamingContext context)
    {
        // Field initializers do not run when a formatter rebuilds the object, so data without
        // links would leave the list null.
        if (CustomLinks == null) CustomLinks = new List<AiKnowledgeServiceLink>();
    }

    /// <summary>
    /// Takes the first 16 of the 32 hex digits that a new GUID gives in "N" format.
    /// </summary>
    public string ID { get; set; } = Guid.NewGuid().ToString("N").Substring(0, 16);
    public bool Enabled { get; set; } = true;
    public string Name { get; set; } = string.Empty;
    public string ChatAppID { get; set; } = string.Empty;
    public string Filter { get; set; } = string.Empty;
    public string Prompt { get; set; } = string.Empty;
    public List<AiKnowledgeServiceLink> CustomLinks { get; set; } = new List<AiKnowledgeServiceLink>();
}
