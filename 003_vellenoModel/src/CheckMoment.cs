/*
 * Bit flags, so Loop, Add and Edit combine; for example, Add|Edit is 6.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    [Flags]
    public enum CheckMoment : int
    {
        None = 0,
        Loop = 1,
        Add = 2,
        Edit = 4,
    }
}
