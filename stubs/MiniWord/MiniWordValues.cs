// Stand-in for MiniWord's value types MiniWordPicture and MiniWordHyperLink: a picture file or a link put in place of
// a template tag.
namespace MiniSoftware
{
    public class MiniWordPicture
    {
        /// <summary>The picture file (png, jpeg, gif or bmp).</summary>
        public string Path { get; set; }

        /// <summary>Size in pixels; 0 takes the picture's own size, narrowed to the page.</summary>
        public long Width { get; set; }

        public long Height { get; set; }

        public void setData(string path)
        {
            Path = path;
        }
    }

    public class MiniWordHyperLink
    {
        public string Url { get; set; }

        public string Text { get; set; }
    }
}
