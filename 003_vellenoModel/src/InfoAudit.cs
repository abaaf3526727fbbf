/*
 * Serializable audit settings for articles and comments plus a notify way; a new instance has both
 * audits off and NotifyWay.None.
 */
namespace velleno.Model
{
    [System.Serializable]
    public class InfoAudit
    {
        public bool ArticleAudit { get; set; }
        public bool CommentAudit { get; set; }
        public NotifyWay Notify { get; set; }

        public InfoAudit()
        {
            ArticleAudit = false;
            CommentAudit = false;
            Notify = NotifyWay.None;
        }
    }
}
