/*
 * Bit flags that combine with |; for example, Report|Detail is 5.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    [Flags]
    public enum Incident : int
    {
        None = 0,
        Report = 1,
        Chart = 2,
        Detail = 4,
    }
}
