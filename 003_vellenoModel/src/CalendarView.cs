/*
 * Calendar zoom levels as int values: day 0, month 1, year 2.
 */
namespace velleno.Model
{
    public enum CalendarView : int
    {
        Day = 0,
        Month = 1,
        Year = 2,
    }
}
