/*
 * Holds the title, content and summary of one AI-generated article as plain strings.
 */
using System.ComponentModel.DataAnnotations;

namespace velleno.Model
{
    public class AiArticle
    {
        public string Title { get; set; }

        public string Content { get; set; }

        public string Summary { get; set; }
    }
}
