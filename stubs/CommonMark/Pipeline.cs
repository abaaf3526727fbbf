// Stand-in for CommonMark.NET's CommonMark.Syntax namespace (the site imports it): holds the Markdig pipeline that
// parses plain CommonMark, without Markdig's extensions.
using Markdig;

namespace CommonMark.Syntax
{
    internal static class Pipeline
    {
        internal static readonly MarkdownPipeline CommonMark = new MarkdownPipelineBuilder().Build();
    }
}
