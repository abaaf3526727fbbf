/*
 * Defines two table layout choices, stored as plain int values.
 */
namespace velleno.Model
{
    public enum TableStyle
    {
        /// <summary>
        /// Value 0, so an unset TableStyle field reads as BothGrid.
        /// </summary>
        BothGrid,
        HorizontalGrid,
    }
}
