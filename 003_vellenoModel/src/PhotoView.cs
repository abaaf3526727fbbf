/*
 * Sets how pictures appear in lists: a display mode and whether only the first picture is shown.
 */
namespace velleno.Model
{
    /// <summary>图片查看选项</summary>
    [System.Serializable]
    public class PhotoView
    {
        /// <summary>列表中图片展示方式</summary>
        public PhotoDisplay DisplayMode { get; set; }

        /// <summary>列表只显示第一 图片</summary>
        public bool OnlyFirst { get; set; }


        /// <summary>
        /// Defaults to Photo mode and shows every picture.
        /// </summary>
        public PhotoView()
        {
            DisplayMode = PhotoDisplay.Photo;
            OnlyFirst = false;
        }

        /// <summary>
        /// Sets both options in one step.
        /// </summary>
        public PhotoView(PhotoDisplay mode, bool onlyFirst)
        {
            DisplayMode = mode;
            OnlyFirst = onlyFirst;
        }
    }
}
