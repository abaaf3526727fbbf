/*
 * Serializable overview display formats stored as int 0 to 3.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public enum OverViewFormat : int
    {
        Default = 0,
        Link = 1,
        DetailView = 2,
        Custom = 3,
    }
}
