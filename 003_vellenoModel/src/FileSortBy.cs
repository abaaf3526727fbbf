/*
 * Sort keys for file listings, stored as int 0 to 3.
 */
namespace velleno.Model
{
    public enum FileSortBy : int
    {
        Name = 0,
        FileType = 1,
        Size = 2,
        CreateTime = 3,
    }
}
