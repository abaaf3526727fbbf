/*
 * Horizontal alignment choices stored as int values 0 to 2.
 */
namespace velleno.Model
{
    public enum Alignment : int
    {
        Left = 0,
        Center = 1,
        Right = 2,
    }
}
