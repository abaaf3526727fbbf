/*
 * How photos show: as a link, as photos, or only the first one.
 */
namespace velleno.Model
{
    public enum PhotoDisplay : int
    {
        Link = 0,
        Photo = 1,
        FirstPhoto = 2,
    }
}
