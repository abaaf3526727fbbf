/*
 * Value type for one slide: an image URL, a link URL and a title, all set through the constructor.
 */
namespace velleno.Model
{
    /// <summary>幻灯片项</summary>
    public struct SlideItem
    {
        public string ImageUrl;
        public string Url;
        public string Title;

        public SlideItem(string imgUrl, string url, string title)
        {
            this.ImageUrl = imgUrl;
            this.Url = url;
            this.Title = title;
        }
    }
}
