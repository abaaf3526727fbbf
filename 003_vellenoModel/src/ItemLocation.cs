/*
 * Position of an item in a sequence: first 0, between 1, last 2.
 */
namespace velleno.Model
{
    public enum ItemLocation : int
    {
        First = 0,
        Betwixt = 1,
        Last = 2,
    }
}
