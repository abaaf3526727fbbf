namespace velleno.Model
{
    /// <summary>
    /// Values are fixed so stored settings keep their meaning.
    /// </summary>
    public enum PhotoDisplay : int
    {
        Link = 0,
        Photo = 1,
        FirstPhoto = 2,
        // 调用方使用的其他名称，与上面的成员同值
        Thumbnail = Photo, All = Photo, Editable = Photo, Normal = Photo, ImageSmall = Photo,
        None = Link, OriForVisit = Link, Icon = Link, Line = Link,
        First = FirstPhoto,
    }
}
