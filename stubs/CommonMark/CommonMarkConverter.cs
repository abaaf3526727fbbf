// Stand-in for CommonMark.NET's CommonMarkConverter: converts CommonMark Markdown to HTML through Markdig.
namespace CommonMark
{
    public static class CommonMarkConverter
    {
        public static string Convert(string source)
        {
            return source == null ? null : Markdig.Markdown.ToHtml(source, Syntax.Pipeline.CommonMark);
        }
    }
}
