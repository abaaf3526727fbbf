/*
 * Combinable bit flags for what an AI app can do; None (0) sets no bit.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// AI 应用的能力，可以组合
    /// </summary>
    [Flags]
    public enum AiAppCapability
    {
        None = 0,
        Chat = 1,
        Embedding = 2,
        MarkdownConvert = 4,
    }
}
