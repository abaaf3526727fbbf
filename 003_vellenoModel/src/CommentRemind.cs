/*
 * Value type that pairs a Templet and a record with a title and a count, all set through one
 * constructor.
 */
namespace velleno.Model
{
    public struct CommentRemind
    {
        public int TempletID { get; set; }
        public int RecordID { get; set; }
        public string Title { get; set; }
        public int Count { get; set; }

        public CommentRemind(int tid, int rid, string title, int count)
        {
            this.TempletID = tid;
            this.RecordID = rid;
            this.Title = title;
            this.Count = count;
        }
    }
}
