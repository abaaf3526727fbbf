/*
 * Destination kinds for an internal link: query results, directory or URL.
 */
namespace velleno.Model
{
    public enum InnerLinkTarget : int
    {
        QueryResults = 0,
        Directory = 1,
        Url = 2,
    }
}
