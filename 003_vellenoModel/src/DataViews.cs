namespace velleno.Model
{
    /// <summary>
    /// Backed by a byte; values are fixed for stored settings.
    /// </summary>
    public enum DataViews : byte
    {
        Thumbnail = 0,
        Table = 1,
        Overview = 2,
        Detail = 3,
        Chart = 4,
        Report = 5,
    }
}
