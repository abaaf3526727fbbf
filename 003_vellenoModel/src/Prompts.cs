/*
 * Holds the prompt text for each AI feature. All values are set once through the constructor and
 * are read-only after that.
 */
namespace velleno.Model
{
    public class Prompts
    {
        public string ArticleJson { get; }
        public string Design { get; }

        /// <summary>
        /// WriteArticle and TempletDesign store nothing. They return ArticleJson and Design.
        /// </summary>
        public string WriteArticle { get { return ArticleJson; } }

        public string TempletDesign { get { return Design; } }
        public string WriteHelper { get; }
        public string EditLayouter { get; }
        public string Chat { get; }
        public string KnowledgeBase { get; }

        public Prompts(string articleJson, string design, string writeHelper, string editLayouter, string chat, string knowledgeBase)
        {
            ArticleJson = articleJson;
            Design = design;
            WriteHelper = writeHelper;
            EditLayouter = editLayouter;
            Chat = chat;
            KnowledgeBase = knowledgeBase;
        }
    }
}
