/*
 * Period choices None, Day, Month and Year, stored as int 0 to 3.
 */
namespace velleno.Model
{
    public enum NumberPeriod : int
    {
        None = 0,
        Day = 1,
        Month = 2,
        Year = 3,
    }
}
